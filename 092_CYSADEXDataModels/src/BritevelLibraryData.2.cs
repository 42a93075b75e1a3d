namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Adds nothing over BritevelLibraryDataLegacy and carries no table mapping.
    /// </summary>
    public class BritevelLibraryData : BritevelLibraryDataLegacy
    {
    }
}
