/*
 * Wizard that keeps one data object and one panel for its whole life. GetDefaultDataObject marks
 * that data dirty and returns it, and GetWizardPage builds the panel on first use and binds it to
 * the same data.
 */
using CYSADEX.Core.Model.Positions;
using CYSADEX.Core.UI.Forms;
using CYSADEX.Productgroup.Product.Wizards.Model.Interfaces;
using CYSADEX.Core.Forms;
using CYSADEX.Core.Services.UI;
using CYSADEX.Core.UI;
using CYSADEX.Productgroup.Product.Wizards.Panel;
using System;
using System.Windows.Forms;
using x=CYSADEX.Productgroup.Product.Wizards.Model;
namespace CYSADEX.Productgroup.Product.Wizards
{
    public class ProductWizard : Wizard
    {
        /// <summary>
        /// Created once per wizard, so every GetDefaultDataObject call returns this same instance
        /// and callers share its state.
        /// </summary>
        x.ProductWizardData _ProductWizardData = new x.ProductWizardData();
        private ProductWizardPanel _panel;

        private bool disposedValue;

        protected void Dispose(bool disposing)
        {
            if (!disposedValue)
            {
            }
            disposedValue = true;
        }

        public override void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        public override IWizardData GetDefaultDataObject(IProductData productData = null)
        {
            _ProductWizardData.IsDirty = true;
            return _ProductWizardData;
        }

        /// <inheritdoc />
        public override Control GetWizardPage(IWizardData dataObject)
        {
            // The panel is built once and reused on later calls.
            if (_panel == null)
            {
                _panel = new ProductWizardPanel();
            }

            // Hiding the panel and suspending layout while its data is set means it reappears only
            // after the new values are in place.
            _panel.Visible = false;
            _panel.SuspendLayout();
            // Binds the wizard's own data object, not the dataObject argument.
            _panel.WizardData = _ProductWizardData;
            _panel.ResumeLayout();
            _panel.Visible = true;

            return _panel;

        }
    }
}
