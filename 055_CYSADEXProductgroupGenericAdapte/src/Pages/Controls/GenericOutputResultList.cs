/*
 * Hosts a docked product result list view whose view model is built from the list selector passed
 * to SetData.
 */
using System.Windows.Forms;
using DevExpress.XtraEditors;
using CYSADEX.Business.Product.ObjectSelectors;
using CYSADEX.Presentation.Product.ViewModels;
using CYSADEX.Presentation.Win.Views;
using CYSADEX.Productgroup.GenericAdapter.Data;

namespace CYSADEX.Productgroup.GenericAdapter.Pages.Controls
{
    /// <summary>The result list of the list page: the products the selector found.</summary>
    public class GenericOutputResultList : XtraUserControl
    {
        private readonly ProductResultListView _view = new ProductResultListView { Dock = DockStyle.Fill };

        public GenericOutputResultList()
        {
            Controls.Add(_view);
        }

        public void SetData(GenericProductData data, IListProductSelector productSelector)
        {
            // A new view model is made on every call, so calling SetData again with another
            // selector switches the list to that selector's results.
            _view.SetViewModel(new ProductResultListViewModel(productSelector));
        }
    }
}
