/*
 * Repository for rows that map series to market areas. Listing and filtering go to BaseRepository,
 * and GetByKey finds a mapping by its pair of IDs.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class MarketAreaMappingRepository : BaseRepository<MarketAreaMapping>, IMarketAreaMappingRepository
    {
        public MarketAreaMappingRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<MarketAreaMappingLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<MarketAreaMappingLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Both IDs must match. For example, the pair (3, 7) finds only the row whose SerieID is 3
        /// and whose MarketAreaID is 7.
        /// </summary>
        public Models.MarketAreaMappingLegacy GetByKey(int serieID, int marketAreaID)
        {
            return First(x => x.SerieID == serieID && x.MarketAreaID == marketAreaID);
        }
    }
}
