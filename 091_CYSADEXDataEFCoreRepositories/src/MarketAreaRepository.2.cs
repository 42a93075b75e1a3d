/*
 * Repository for market area rows. Listing and filtering go to BaseRepository, and GetByKey finds
 * one area by its numeric ID.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class MarketAreaRepository : BaseRepository<MarketArea>, IMarketAreaRepository
    {
        public MarketAreaRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<MarketAreaLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<MarketAreaLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// The marketAreaID argument is compared with the entity's Id column.
        /// </summary>
        public Models.MarketAreaLegacy GetByKey(int marketAreaID)
        {
            return First(x => x.Id == marketAreaID);
        }
    }
}
