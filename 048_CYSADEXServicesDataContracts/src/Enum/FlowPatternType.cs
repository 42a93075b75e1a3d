/*
 * Plain enum of flow pattern kinds. None is 0, which makes it the default value.
 */
namespace CYSADEX.Services.DataContracts.Enum
{
    public enum FlowPatternType
    {
        None,
        ADT,
        CB,
        WMD,
    }
}
