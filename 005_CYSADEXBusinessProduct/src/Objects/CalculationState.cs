/*
 * Enumerations that control calculation: CalculationState switches calculation on or off for a
 * product, and CalculationMode chooses between formula calculation and solver calculation.
 */
namespace CYSADEX.Business.Product.Objects
{
    /// <summary>
    /// Only four distinct values exist, Activated 0, ActivatedOnlyDependentItems 1,
    /// ActivatedWithoutSolvers 2 and Deactivated 3. Every other name is an alias of Activated or
    /// Deactivated, so a comparison such as state == CalculationState.Done is true exactly when
    /// state is Activated, and Calculating equals Off. Because names share values, ToString on a
    /// stored value may return any name with that value, and a switch cannot list two names with
    /// the same value as separate cases.
    /// </summary>
    public enum CalculationState
    {
        Activated,
        ActivatedOnlyDependentItems,
        ActivatedWithoutSolvers,
        Deactivated,
        Active = Activated,
        Modified = Deactivated,
        WaitForBulk = Deactivated,
        Converting = Deactivated,
        WithoutDataBasedFunctionality = Deactivated,
        BeforeChange = Deactivated,
        IdleCalculation = Deactivated,
        TECHNICALPROPERTYLOADED = Deactivated,
        UserInterfaceBlocked = Deactivated,
        Disabled = Deactivated,
        stop = Deactivated,
        Off = Deactivated,
        NoCalculation = Deactivated,
        None = Deactivated,
        Automatic = Activated,
        CalculateImmediately = Activated,
        Project = Activated,
        Never = Activated,
        Clear = Activated,
        Initial = Activated,
        NONE = Activated,
        Done = Activated,
        go = Activated,
        TechnicalProperties = Activated,
        Calculation = Activated,
        Calculating = Deactivated,
        Pending = Activated,
        Initializing = Deactivated,
        Initialized = Activated,
        Finished = Activated,
        Calculated = Activated,
    }

    /// <summary>
    /// How a product is calculated: its formulas only, or with its solvers (the wizards).
    /// </summary>
    public enum CalculationMode
    {
        Calculation,
        SolverCalculation,
    }
}
