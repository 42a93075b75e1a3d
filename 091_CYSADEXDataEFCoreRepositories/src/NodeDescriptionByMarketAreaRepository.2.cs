/*
 * Repository for node descriptions scoped by market area. Its queries return the rows for the
 * "INT" area together with the requested area, sorted by SortOrder and loaded into a list before
 * returning.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class NodeDescriptionByMarketAreaRepository : BaseRepository<NodeDescriptionByMarketArea>, INodeDescriptionByMarketAreaRepository
    {
        public NodeDescriptionByMarketAreaRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<NodeDescriptionLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<NodeDescriptionLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Keeps rows whose Serie has non-whitespace text and whose area is "INT" or the given one.
        /// For example, "DE" returns both "INT" and "DE" rows mixed and ordered by SortOrder, while
        /// a blank Serie drops a row from either area.
        /// </summary>
        public IEnumerable<NodeDescriptionLegacy> GetValidProducts(string marketArea)
        {
            return Where(x =>
                    !string.IsNullOrWhiteSpace(x.Serie) &&
                    (x.MarketArea == "INT" || x.MarketArea == marketArea)).OrderBy(x => x.SortOrder).ToList();
        }

        /// <summary>
        /// Same area rule as GetValidProducts but without the Serie check, so rows with an empty
        /// Serie are included. ToList runs the query before returning.
        /// </summary>
        public IEnumerable<NodeDescriptionLegacy> GetAllByMarketArea(string marketArea)
        {
            return Where(
               x => x.MarketArea == "INT" || x.MarketArea == marketArea).OrderBy(x => x.SortOrder).ToList();
        }
    }
}
