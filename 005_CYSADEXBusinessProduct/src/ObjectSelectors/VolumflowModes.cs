namespace CYSADEX.Business.Product.ObjectSelectors
{
    /// <summary>
    /// None is the first member, so a default value means none.
    /// </summary>
    public enum VolumflowModes
    {
        none,
        constant,
        constant2P,
        constant3P,
        variable,
        pressure,
        special,
        // names the result list uses, after the ranges each mode shows
        Undefined = none,
        Const = constant,
        CompactV1V2 = constant2P,
        CompactV1V3 = constant3P,
        MinAndMax = variable,
        CompactMaster = pressure,
        WarmAndCold = special
    }
}
