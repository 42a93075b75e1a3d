using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using CYSADEX.Common.Enums;
using CYSADEX.Presentation.Product.ViewModels;
using CYSADEX.Presentation.Win.Views;
using CYSADEX.Productgroup.GenericAdapter.Data;

namespace CYSADEX.Productgroup.GenericAdapter.Pages.Controls
{
    /// <summary>
    /// The input side of the generic pages: the product's property sets of the given mode, with the
    /// strategy selector above them.
    /// </summary>
    public class GenericInput : XtraUserControl
    {
        private static readonly string CAPTION = "Input";

        private readonly TechnicalPropertySetListView _view = new TechnicalPropertySetListView { Dock = DockStyle.Fill };

        public GenericInput()
        {
            Controls.Add(_view);
        }

        /// <summary>The view takes ownership of the view models and disposes the previous ones.</summary>
        public void SetData(GenericProductData data, TechnicalPropertyMode mode, bool handleInputFilter = false)
        {
            _view.SetViewModel(new TechnicalPropertySetListViewModel(data.Business, mode, CAPTION, handleInputFilter),
                               new StrategyChoiceViewModel(data.Business));
        }

        public Size GetMinSize()
        {
            return _view.GetControlSizeMin();
        }

        public void SetCurrentMinSize(Size minSize)
        {
            _view.SetControlSizeMin(minSize);
        }

        public void AdaptWidth(Size minSize)
        {
            _view.SetControlSizeMin(minSize);
        }
    }
}
