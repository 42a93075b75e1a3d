/*
 * Keeps ReplicationSetting rows keyed by series and strategy, each holding the TargetPropertyId
 * chosen for that strategy. The methods create, update and query those rows.
 */
using System;
using CYSADEX.Data.EFCore.Interfaces;
using CYSADEX.Data.Models;
using Microsoft.EntityFrameworkCore;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class ReplicationSettingRepository : BaseRepository<ReplicationSetting>, IReplicationSettingRepository
    {
        public ReplicationSettingRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Finds the setting for serieId and strategyId, or creates one with those keys when none
        /// exists. It then sets TargetPropertyId and returns the setting, without saving anything.
        /// </summary>
        public ReplicationSetting SetTargetPropertyForStrategy(int serieId, Guid strategyId, Guid targetPropertyId)
        {
            ReplicationSetting setting = FirstOrDefault(rs => rs.StrategyId == strategyId && rs.SeriesId == serieId);

            if (setting == null)
            {
                setting = CreateEntity();
                setting.SeriesId = serieId;
                setting.StrategyId = strategyId;
            }

            setting.TargetPropertyId = targetPropertyId;
            return setting;
        }

        public ReplicationSetting GetTargetPropertyForStrategy(int serieId, Guid strategyId)
        {
            return FirstOrDefault(rs => rs.StrategyId == strategyId && rs.SeriesId == serieId);
        }

        /// <summary>
        /// Matches on series only. If one series has settings for several strategies, it returns
        /// just one of them.
        /// </summary>
        public ReplicationSetting GetBySerie(int serieId)
        {
            return FirstOrDefault(kv => kv.SeriesId == serieId);
        }

        /// <summary>
        /// Returns true only when a matching row has a TargetPropertyId other than Guid.Empty.
        /// </summary>
        public bool HasIterator(int serieId, Guid strategyId)
        {
            return Any(x => x.SeriesId == serieId && x.StrategyId == strategyId && x.TargetPropertyId != Guid.Empty);
        }
    }
}
