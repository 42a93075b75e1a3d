/*
 * Repository for KNozzles rows, offering the base listing and condition queries and a lookup by a
 * five-part key.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DbHandling;
using CYSADEX.Data.Models;
using CYSADEX.Log.Catalog;
using CYSADEX.Log.Catalog.Attributes;


namespace CYSADEX.Data.EFCore.Repositories
{
    public class KNozzlesRepository: BaseRepository<KNozzles>, IKNozzlesRepository
    {
        public KNozzlesRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public IEnumerable<KNozzlesLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<KNozzlesLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Serie, MarketArea, Valid, VH and the Long flag must all match. bLong is compared with
        /// the Long column, and the base First performs the search.
        /// </summary>
        public KNozzlesLegacy GetByKey(string serie, string marketArea, bool valid, string vH, bool bLong)
        {
            return First(x => x.Serie == serie && x.MarketArea == marketArea && x.Valid == valid && x.VH == vH && x.Long == bLong);
        }
    }
}
