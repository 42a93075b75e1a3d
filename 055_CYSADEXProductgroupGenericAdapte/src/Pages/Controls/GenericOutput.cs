/*
 * Shows the product's property sets of one mode under the "Results" caption in a docked list view,
 * and rebuilds its view model from data.Business on every SetData call; the size methods only read
 * and set the view's minimum size.
 */
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using CYSADEX.Common.Enums;
using CYSADEX.Presentation.Product.ViewModels;
using CYSADEX.Presentation.Win.Views;
using CYSADEX.Productgroup.GenericAdapter.Data;

namespace CYSADEX.Productgroup.GenericAdapter.Pages.Controls
{
    /// <summary>The result side of the default page: the product's property sets of the given mode.</summary>
    public class GenericOutput : XtraUserControl
    {
        private static readonly string CAPTION = "Results";

        private readonly TechnicalPropertySetListView _view = new TechnicalPropertySetListView { Dock = DockStyle.Fill };

        public GenericOutput()
        {
            Controls.Add(_view);
        }

        public void SetData(GenericProductData data, TechnicalPropertyMode mode)
        {
            // False leaves the input filter off, and null gives the view no strategy choice model.
            _view.SetViewModel(new TechnicalPropertySetListViewModel(data.Business, mode, CAPTION, false), null);
        }

        public Size GetMinSize()
        {
            return _view.GetControlSizeMin();
        }

        public void AdaptWidth(Size minSize)
        {
            _view.SetControlSizeMin(minSize);
        }
    }
}
