/*
 * Repository for ADDExt_AeroDynamicData rows over CysadexCoreDbContext, with results typed as
 * ADDExt_AeroDynamicDataLegacy. GetAll and Where only forward to the inherited versions, and
 * GetByKey adds a lookup by a three-part key.
 */
using System.Collections.Generic;
using CYSADEX.Data;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class ADDExt_AeroDynamicDataRepository : BaseRepository<ADDExt_AeroDynamicData>, IADDExt_AeroDynamicDataRepository
    {
        public ADDExt_AeroDynamicDataRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public new IEnumerable<ADDExt_AeroDynamicDataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<ADDExt_AeroDynamicDataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Valid, Serie and MarketArea must all match. If several rows match, the inherited First
        /// decides which one is returned.
        /// </summary>
        public ADDExt_AeroDynamicDataLegacy GetByKey(bool valid, string serie, string marketArea)
        {
            return First(x =>
                x.Valid == valid &&
                x.Serie == serie &&
                x.MarketArea == marketArea);
        }
    }
}
