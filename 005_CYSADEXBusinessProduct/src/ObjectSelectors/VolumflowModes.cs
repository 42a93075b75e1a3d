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
        special
    }
}
