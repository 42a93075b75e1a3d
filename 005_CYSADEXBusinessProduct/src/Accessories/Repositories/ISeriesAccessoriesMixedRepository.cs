using System.Collections.Generic;

namespace CYSADEX.Business.Product.Accessories.Repositories
{
    /// <summary>
    /// Repository for accessory group definitions mixed from data and code.
    /// </summary>
    public interface ISeriesAccessoriesMixedRepository
    {
        /// <summary>
        /// Determines whether [exists definition for series] [the specified series id].
        /// </summary>
        /// <param name="seriesId">The series id.</param>
        /// <returns>
        ///   <c>true</c> if [exists definition for series] [the specified series id]; otherwise, <c>false</c>.
        /// </returns>
        bool ExistsDefinitionForSeries(int seriesId);

        /// <summary>
        /// Gets the accessory group definitions for series.
        /// </summary>
        /// <param name="seriesId">The series identifier.</param>
        /// <returns>The result of getting all of the <see cref="AccessoryGroupDefinition"/> for the passed series id.</returns>
        IEnumerable<AccessoryGroupDefinition> GetAccessoryGroupDefinitionsBySeries(int seriesId);
    }
}
