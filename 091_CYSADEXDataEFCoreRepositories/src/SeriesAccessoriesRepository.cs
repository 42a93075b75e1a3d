/*
 * Loads a series' accessory group definitions in the order of the join rows' Number, each carrying
 * its accessory definitions sorted by their own Number. The list is stored in the context's
 * CacheManager under a key built from the series id. Building an instance preheats that cache for
 * every registered series, unless a static flag shared by all instances says this is already done.
 * ExistsDefinitionForSeries answers from the cache alone, so its key must stay identical to the
 * one the loader builds.
 */
using CYSADEX.Core.Caching;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using JetBrains.Annotations;
using Microsoft.EntityFrameworkCore;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class SeriesAccessoriesRepository : BaseRepository<AccessoryGroupDefinition>, ISeriesAccessoriesRepository
    {
        /// <summary>
        /// Set only after every series has loaded, so a failed query leaves it false and the next
        /// construction tries again.
        /// </summary>
        private static bool _cachePreheated;

        private readonly IAccessoryGroupDefinitionSerieRepository _agdsRepository;

        public void CachePreheat()
        {
            if (_cachePreheated)
            {
                return;
            }

            _agdsRepository.GetAllRegisteredSeries().ToList().ForEach(i =>
            {        
                GetAccessoryGroupDefinitionsBySeries(i);
            });
            _cachePreheated = true;
        }

        public SeriesAccessoriesRepository(CysadexCoreDbContext ctx, IAccessoryGroupDefinitionSerieRepository agdsRepository) : base(ctx)
        {
            _agdsRepository = agdsRepository;
            // Must run after _agdsRepository is assigned, since the preheat reads it.
            CachePreheat();
        }

        [PublicAPI]
        public bool ExistsDefinitionForSeries(int seriesId)
        {
            var cacheKey = $"{nameof(SeriesAccessoriesRepository)}.{nameof(GetAccessoryGroupDefinitionsBySeries)}({seriesId})";

            // Checks the cache, not the database. A series counts once its key, e.g.
            // "SeriesAccessoriesRepository.GetAccessoryGroupDefinitionsBySeries(42)", has been
            // added, which also happens when its query found nothing.
            return dbContext.CacheManager.Contains(cacheKey);
        }

        public IEnumerable<AccessoryGroupDefinition> GetAccessoryGroupDefinitionsBySeries(int seriesId)
        {
            var cacheKey = $"{nameof(SeriesAccessoriesRepository)}.{nameof(GetAccessoryGroupDefinitionsBySeries)}({seriesId})";

            if (dbContext.CacheManager.GetData(cacheKey) is IEnumerable<AccessoryGroupDefinition> result)
            {
                return result;
            }

            var query =
                dbContext.Query<AccessoryGroupDefinitionSerie>()
                    .Where(agds => agds.SeriesId == seriesId)
                    .Join(
                        TrackingQuery(),
                        agds => agds.AccessoryGroupDefinitionId,
                        agd => agd.Id,
                        (agds, agd) =>
                            new
                            {
                                Join = agds,
                                Group = agd
                            })
                    .OrderBy(x => x.Join.Number)
                    .Select(x => x.Group)
                    .Include(agd => agd.AccessoryDefinitions)
                        .ThenInclude(agdad => agdad.AccessoryDefinition);
            var accessoryGroupDefinitionsBySeries = query.AsNoTracking().ToList();
            // Sorts in memory after loading. Comparison maps a null Number to int.MinValue, so
            // Numbers 3, null, 1 end up as null, 1, 3.
            accessoryGroupDefinitionsBySeries.ForEach(agd => agd.AccessoryDefinitions.Sort(Comparison));

            dbContext.CacheManager.Add(cacheKey, accessoryGroupDefinitionsBySeries);
            return accessoryGroupDefinitionsBySeries;
        }

        private int Comparison(AccessoryGroupDefinitionAccessoryDefinition x, AccessoryGroupDefinitionAccessoryDefinition y)
        {
            return (x.Number ?? int.MinValue).CompareTo(y.Number ?? int.MinValue);
        }
    }
}
