using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Repository interface for series accessories operations.
    /// </summary>
    public interface ISeriesAccessoriesRepository
    {
        /// <summary>
        /// Checks if a definition exists in the AccessoryGroupDefinition table for the given SeriesID.
        /// </summary>
        /// <param name="seriesId">The series ID to check for.</param>
        /// <returns>True if the series ID exists in AccessoryGroupDefinition, false otherwise.</returns>
        bool ExistsDefinitionForSeries(int seriesId);

        /// <summary>
        /// Gets all AccessoryGroupDefinitions related to a SeriesID.
        /// </summary>
        /// <param name="seriesId">The series ID to query for.</param>
        /// <returns>A collection of AccessoryGroupDefinition entities matching the series ID.</returns>
        IEnumerable<AccessoryGroupDefinition> GetAccessoryGroupDefinitionsBySeries(int seriesId);
    }
}
