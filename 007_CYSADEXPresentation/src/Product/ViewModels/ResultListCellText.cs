namespace CYSADEX.Presentation.Product.ViewModels
{
    using CYSADEX.Business.Product.Objects;
    using CYSADEX.Core;

    /// <summary>
    /// Class describing a text.
    /// </summary>
    public class ResultListCellText : ResultCellBase
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ResultListCellText"/> class.
        /// </summary>
        /// <param name="business">The business.</param>
        /// <param name="text">The text.</param>
        public ResultListCellText(IProduct business, string text) : base(business)
        {
            // The text is translated once at construction, so a later language change does not
            // update this cell.
            Value = this.Translate(text);
        }
    }
}
