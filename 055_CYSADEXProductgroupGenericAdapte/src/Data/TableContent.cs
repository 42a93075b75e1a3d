namespace CYSADEX.Productgroup.GenericAdapter.Data
{
    /// <summary>
    /// The value of the OrderCodePart column of the options table: a common option row holds 0,
    /// as in the rows of the product data base class.
    /// </summary>
    public enum TableContent
    {
        Common = 0
    }
}
