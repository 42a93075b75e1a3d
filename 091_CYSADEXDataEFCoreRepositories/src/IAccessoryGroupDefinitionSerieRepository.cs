using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

/// <summary>
/// Declared outside any namespace, so it is visible without a using directive; combines the generic
/// repository with IDataLoaderRepository and adds series-registration queries.
/// </summary>
public interface IAccessoryGroupDefinitionSerieRepository : IRepository<AccessoryGroupDefinitionSerie>, IDataLoaderRepository
{
    /// <summary>
    /// Checks if a specific series ID is already registered in the AccessoryGroupDefinitionSeries table.
    /// </summary>
    /// <param name="serieId">The series ID to check.</param>
    /// <returns>True if the series ID is registered, otherwise false.</returns>
    bool IsSerieRegistered(int serieId);

    /// <summary>
    /// Gets all series IDs that are already registered in the AccessoryGroupDefinitionSeries table.
    /// </summary>
    /// <returns></returns>
    IEnumerable<int> GetAllRegisteredSeries();

    /// <summary>
    /// Exposes a queryable source for all records.
    /// </summary>
    /// <returns></returns>
    IQueryable<AccessoryGroupDefinitionSerie> QueryAll();
}
