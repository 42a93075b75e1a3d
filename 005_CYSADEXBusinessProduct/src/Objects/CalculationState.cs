namespace CYSADEX.Business.Product.Objects
{
    /// <summary>
    /// Activated is 0, so it is the default value.
    /// </summary>
    public enum CalculationState
    {
        Activated,
        ActivatedOnlyDependentItems,
        ActivatedWithoutSolvers,
        Deactivated,
        Active = Activated,
        Modified = Deactivated,
    }
}
