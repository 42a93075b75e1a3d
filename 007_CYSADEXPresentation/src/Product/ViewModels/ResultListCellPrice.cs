namespace CYSADEX.Presentation.Product.ViewModels
{
    using CYSADEX.Business.Product.Objects;
    using CYSADEX.Core;
    using CYSADEX.Core.ProductData;

    /// <summary>
    /// Class describing a price.
    /// </summary>
    public class ResultListCellPrice : ResultCellBase
    {
        private IPrice _price;

        /// <summary>
        /// Initializes a new instance of the <see cref="ResultListCellPrice"/> class.
        /// </summary>
        /// <param name="product">The product.</param>
        /// <param name="price">The price.</param>
        public ResultListCellPrice(IProduct product, IPrice price): base(product)
        {
            this.SetPrice(price);
        }

        /// <summary>
        /// Gets the price key.
        /// </summary>
        /// <value>
        /// The key.
        /// </value>
        public PriceKey Key => new PriceKey(this.Business.Ordercode);

        /// <summary>
        /// Sets the price.
        /// </summary>
        /// <param name="price">The price.</param>
        public void SetPrice(IPrice price)
        {
            // Any price whose order code text differs from the current unmodified order code is
            // replaced by an empty Price, so a price from a previous configuration is never shown.
            this._price = (price == null || price.OrdercodeText != this.Business.Ordercode.CurrentPresentationUnmodified) ? new Price() : price;
            // Shown including VAT, excluding handling costs, with a quantity argument of 1.
            this.Value = _price.GetPriceDisplayString(PriceType.IncludingVAT_ExcludingHandlingCosts,
                PriceModification.Normal,
                false,
                1,
                false);
        }
    }
}
