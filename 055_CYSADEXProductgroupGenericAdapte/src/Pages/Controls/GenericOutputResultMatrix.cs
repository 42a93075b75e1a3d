/*
 * Hosts a docked product result matrix view whose view model is built from the matrix selector
 * passed to SetData.
 */
using System.Windows.Forms;
using DevExpress.XtraEditors;
using CYSADEX.Business.Product.ObjectSelectors;
using CYSADEX.Presentation.Product.ViewModels;
using CYSADEX.Presentation.Win.Views;
using CYSADEX.Productgroup.GenericAdapter.Data;

namespace CYSADEX.Productgroup.GenericAdapter.Pages.Controls
{
    /// <summary>The result matrix of the matrix page: the sizes the selector found.</summary>
    public class GenericOutputResultMatrix : XtraUserControl
    {
        private readonly ProductResultMatrixView _view = new ProductResultMatrixView { Dock = DockStyle.Fill };

        public GenericOutputResultMatrix()
        {
            Controls.Add(_view);
        }

        public void SetData(GenericProductData data, IMatrixProductSelector productSelector)
        {
            // A new view model is made on every call, so calling SetData again with another
            // selector switches the matrix to that selector's results.
            _view.SetViewModel(new ProductResultMatrixViewModel(productSelector));
        }
    }
}
