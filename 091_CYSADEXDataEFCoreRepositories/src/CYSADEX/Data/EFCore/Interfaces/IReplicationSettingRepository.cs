using System;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Interfaces
{
    /// <summary>
    /// Repository interface for defining replication settings (strategy and target property) for a specific productline (serie).
    /// </summary>
    /// <remarks>
    /// This interface is used to set the right setting to be able to replicate from one property to another.
    /// It allows find the related setting for a given strategy and serie, and to set or get
    /// the target property id (destination) in such a way that the replication process can be correctly configured.
    /// </remarks>
    public interface IReplicationSettingRepository : IUpdatableRepository<ReplicationSetting>, IRepository<ReplicationSetting>, IDataLoaderRepository
    {
        /// <summary>
        /// Marks the setting for the given serie and strategy as target: sets the TargetProperty for that serie/strategy to the provided property id.
        /// </summary>
        /// <param name="serieId">Serie id.</param>
        /// <param name="strategyId">Strategy id.</param>
        /// <param name="targetPropertyId">Target property id.</param>
        /// <returns>The updated setting if found, otherwise null.</returns>
        ReplicationSetting SetTargetPropertyForStrategy(int serieId, Guid strategyId, Guid targetPropertyId);

        /// <summary>
        /// Gets the target property for a given serie and strategy, see <see cref="SetTargetPropertyForStrategy(int, Guid, Guid)"/> to set the target property for a given serie and strategy.
        /// </summary>
        /// <param name="serieId">Serie id.</param>
        /// <param name="strategyId">Strategy id.</param>
        /// <returns>The setting for specified serie and strategy id, or null If no configuration exists for the provided parameters.</returns>
        ReplicationSetting GetTargetPropertyForStrategy(int serieId, Guid strategyId);

        /// <summary>
        /// Retrieves the replication setting configuration for the specified serie id.
        /// </summary>
        /// <param name="serieId">
        /// The serie identifier used as a filter. Must be a valid configured number; 
        /// see <see cref="CYSADEX.Shared.Data.Constants.ProductIteratorConstants.K2150_DefaultIteratorDescriptionId"/> to resolve an invalid serie id.
        /// </param>
        /// <returns>
        /// The <see cref="ReplicationSetting"/> containing the found series data for the requested serie.
        /// </returns>
        ReplicationSetting GetBySerie(int serieId);

        /// <summary>
        /// Return bool indicating whether a setting exists for the given serie and strategy.
        /// </summary>
        /// <param name="serieId">Serie id.</param>
        /// <param name="strategyId">Iterator Strategy id.</param>
        /// <returns>True if a setting exists; otherwise false.</returns>
        bool HasIterator(int serieId, Guid strategyId);
    }
}
