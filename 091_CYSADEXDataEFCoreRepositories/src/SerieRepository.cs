/*
 * Serves Serie rows from CysadexCoreDbContext. It offers plugin-based listing and a market-area
 * check. GetSorted, GetDistinctPlugins and GetByPlugin shape plain queries over the series.
 * ExistsInMarketArea joins the series with node descriptions, market-area mappings and market
 * areas to decide whether a series is offered in a named area.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    using System.Collections.Generic;
    using System.Linq;
    using System.Linq.Expressions;
 
    using CYSADEX.Data.DataAccess.Interfaces;
    using CYSADEX.Data.DataConditions.Interfaces;

    public class SerieRepository : BaseRepository<Serie>, ISerieRepository
    {
		
        public SerieRepository(CysadexCoreDbContext dbContext)
			:base(dbContext)
		{
		}

        public IEnumerable<SerieLegacy> GetAll()
        {
            return base.GetAll();
		}

        public IEnumerable<SerieLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public SerieLegacy GetByKey(int serieID)
        {
			return this.First(x => x.SerieID == serieID);
        }

        public IEnumerable<SerieLegacy> GetSorted()
        {
            // Series without a plugin name are dropped. The rest sort by plugin name, then by
            // alias within one plugin.
            return this.Where(x => !string.IsNullOrEmpty(x.PlugInName)).OrderBy(i => i.PlugInName).ThenBy(i => i.SerieAlias);
        }

        public IEnumerable<string> GetDistinctPlugins()
        {
            // Unlike GetSorted, nothing is filtered here. A null or empty PlugInName can appear
            // once among the results.
            return this.GetAll().Select(i => i.PlugInName).Distinct();
        }

        public IEnumerable<SerieLegacy> GetByPlugin(string pluginName)
        {
            // This is an exact == match, so a null pluginName matches only series whose PlugInName
            // is null.
            return this.Where(i => i.PlugInName == pluginName);
        }

        public bool ExistsInMarketArea(int seriesId, string marketArea)
        {
            // This is a left join of the series to node descriptions, where SerieText equals the
            // description's Serie. A series with no description survives with nd null. A series
            // whose descriptions are all OnlyTest is removed. For example, one test-only
            // description means no rows and a false result.
            var query = dbContext.Repository<Serie>().Where(s => s.SerieID == seriesId)
                .GroupJoin(dbContext.Repository<NodeDescription>(),
                    serie => serie.SerieText,
                    nodeDescription => nodeDescription.Serie,
                    (serie, nds) => new
                    {
                        serie,
                        nds
                        
                    }).SelectMany(x => x.nds.DefaultIfEmpty(),
                        (x, nd) => new { x.serie, nd })
                .Where(x => x.nd == null || x.nd.OnlyTest == false);

            // This is an inner join, so a series with no MarketAreaMapping row produces nothing
            // and the method returns false.
            var areaJoin = query.Join(dbContext.Query<MarketAreaMapping>(),
                x => x.serie.SerieID,
                map => map.SerieID,
                (x, map) => new
                {
                   x.serie.SerieID,
                    x.nd,
                    map
                });

            // Each mapping's MarketAreaID is resolved to its MarketArea, so the name can be
            // compared below.
            var areaNameJoin = areaJoin.Join(dbContext.Query<MarketArea>(),
                x => x.map.MarketAreaID,
                ma => ma.Id,
                (x, ma) => new
                {
                    x.SerieID,
                    MarketArea = ma
                });

            // The result is true if any remaining row's area Name equals marketArea exactly. For
            // example, series 5 mapped to two areas is true for either name and false for any
            // other.
            return areaNameJoin.Any(x => x.MarketArea.Name == marketArea);
        }

    }
}
