/*
 * Keeps one target property id per pairing of series and strategy. Set finds the row for the pair
 * or creates it, then stores the target. Get and GetBySerie read the rows back, and HasIterator
 * reports whether a pair has a non-empty target. SetTargetPropertyForStrategy calls no save
 * itself.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    using System;
    using System.Linq;
    using System.Linq.Expressions;
 
    using CYSADEX.Data.DataAccess.Interfaces;
    using CYSADEX.Data.DataConditions.Interfaces;
    using CYSADEX.Data.EFCore.Interfaces;

    public class ReplicationSettingRepository : BaseRepository<ReplicationSetting>, IReplicationSettingRepository
    {		
        public ReplicationSettingRepository(CysadexCoreDbContext dbContext)
			:base(dbContext)
		{
		}

        public ReplicationSetting SetTargetPropertyForStrategy(int serieId, Guid strategyId, Guid targetPropertyId)
        {
            // This is the same lookup as GetTargetPropertyForStrategy, so reading and writing
            // agree on which row belongs to a pair.
            ReplicationSetting setting = this.FirstOrDefault(rs => rs.StrategyId == strategyId && rs.SeriesId == serieId);
            if (setting == null)
            {
                // A new entity only gets the pair fields set here. The target is assigned below on
                // both paths, so an existing row's other fields stay untouched.
                setting = this.CreateEntity();
                setting.SeriesId = serieId;
                setting.StrategyId = strategyId;
            }

            // An existing row's target is overwritten. Passing Guid.Empty makes HasIterator return
            // false for that pair afterwards.
            setting.TargetPropertyId = targetPropertyId;
            return setting;
        }

        public ReplicationSetting GetTargetPropertyForStrategy(int serieId, Guid strategyId)
        {
            // Returns the whole setting, or null when the pair has none. Callers read
            // TargetPropertyId from it.
            return this.FirstOrDefault(rs => rs.StrategyId == strategyId && rs.SeriesId == serieId);
        }

        public ReplicationSetting GetBySerie(int serieId)
        {
            // This ignores the strategy. If a series has settings for several strategies, which
            // one comes back is up to FirstOrDefault.
            return this.FirstOrDefault(kv => kv.SeriesId == serieId);
        }

        public bool HasIterator(int serieId, Guid strategyId)
        {
            // This is true only when a row for the pair exists and its target is not Guid.Empty. A
            // row created by Set with Guid.Empty still counts as false.
            return this.Any(x => x.SeriesId == serieId && x.StrategyId == strategyId && x.TargetPropertyId != Guid.Empty);
        }
    }
}
