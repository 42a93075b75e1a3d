namespace DorsaTor
{
    /// <summary>
    /// Public interface, so any change to this signature breaks every implementer and caller.
    /// </summary>
    public interface ICalculationFans
    {
        /// <summary>
        /// Select the best fan for the criteria set
        /// </summary>
        /// <param name="criteria">A criteria object populated with the search data</param>
        /// <returns>A result object that may be easilly visualized by the client users</returns>
        ResultFan CalculateFan(CriteriaCalculation criteria);
    }
}
