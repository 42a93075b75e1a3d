/*
 * Declares an updatable repository of ReplicationSetting records keyed by serie id and strategy
 * Guid, with getters, a setter for the target property and an existence check.
 */
namespace CYSADEX.Data.EFCore.Interfaces
{
    using System;
    using DataAccess.Interfaces;
    using Models;

    public interface IReplicationSettingRepository : IUpdatableRepository<ReplicationSetting>
    {
        ReplicationSetting SetTargetPropertyForStrategy(int serieId, Guid strategyId, Guid targetPropertyId);

        ReplicationSetting GetTargetPropertyForStrategy(int serieId, Guid strategyId);

        ReplicationSetting GetBySerie(int serieId);

        bool HasIterator(int serieId, Guid strategyId);
    }
}
