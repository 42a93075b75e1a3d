/*
 * A result cell showing the product's current order code presentation, read once when the cell is
 * constructed.
 */
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Objects;

namespace CYSADEX.Presentation.Product.ViewModels
{
    public class ResultCellOrdercode : ResultCellBase
    {
        public ResultCellOrdercode(IProduct business)
            : base(business)
        {
            this.Value = this.Business.Ordercode.CurrentPresentation;
        }
    }
}
