/*
 * Answers series questions over AccessoryGroupDefinitionSerie rows from the base repository's
 * Query(), and also returns that query unchanged for callers to build on.
 */
using CYSADEX.Data.EFCore.Repositories;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;
    
namespace CYSADEX.Data.EFCore
{
    public class AccessoryGroupDefinitionSerieRepository : BaseRepository<AccessoryGroupDefinitionSerie>, IAccessoryGroupDefinitionSerieRepository
    {
        public AccessoryGroupDefinitionSerieRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public bool IsSerieRegistered(int serieId)
        {
            return Query().Any(agds => agds.SeriesId == serieId);
        }

        public IEnumerable<int> GetAllRegisteredSeries()
        {
            // Distinct turns a series id found in several rows into one id; AsEnumerable defers
            // running the query until the result is enumerated.
            return Query().Select(agds => agds.SeriesId).Distinct().AsEnumerable();
        }

        public IQueryable<AccessoryGroupDefinitionSerie> QueryAll()
        {
            return Query();
        }
    }
}
