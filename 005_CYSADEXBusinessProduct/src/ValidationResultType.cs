/*
 * Levels of validation results, from None up to Critical, with other names as aliases.
 */
namespace CYSADEX.Business.Product
{
    /// <summary>
    /// Underlying values rise from None 0 to Critical 3, so comparisons such as type &gt;= Warning
    /// order results by level. Correct and Valid are None, Ok is Information, and Error and
    /// Infeasible are both Critical.
    /// </summary>
    public enum ValidationResultType
    {
        None,
        Information,
        Warning,
        Critical,
        // names the result cells use
        Correct = None,
        Ok = Information,
        Error = Critical,
        Infeasible = Critical,
        Valid = None,
    }
}
