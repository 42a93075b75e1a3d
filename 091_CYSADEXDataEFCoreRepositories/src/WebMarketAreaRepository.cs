/*
 * Repository for market area rows that exposes BaseRepository's generic queries and a lookup by
 * Id.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class WebMarketAreaRepository : BaseRepository<WebMarketArea>, IWebMarketAreaRepository
    {
        public WebMarketAreaRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        #region overrides

        public new IEnumerable<WebMarketAreaLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<WebMarketAreaLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Matches marketAreaID against the Id property through BaseRepository's First.
        /// </summary>
        public WebMarketAreaLegacy GetByKey(int marketAreaID)
        {
            return First(x => x.Id == marketAreaID);
        }
        #endregion //overrides
    }
}
