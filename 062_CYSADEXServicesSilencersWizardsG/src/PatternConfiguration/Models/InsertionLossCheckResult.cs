/*
 * Ordered outcomes of an insertion loss check, starting from Unknown.
 */
namespace CYSADEX.Services.SilencersWizards.Generic.PatternConfiguration.Models
{
    public enum InsertionLossCheckResult
    {
        Unknown,

        Low,

        Equal,

        High,
    }
}
