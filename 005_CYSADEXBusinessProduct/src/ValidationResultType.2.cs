/*
 * Severity levels rise from None at 0 to Critical at 3.
 */
namespace CYSADEX.Business.Product
{
    public enum ValidationResultType : int
    {
        None = 0,
        Information = 1,
        Warning = 2,
        Critical = 3
    }
}
