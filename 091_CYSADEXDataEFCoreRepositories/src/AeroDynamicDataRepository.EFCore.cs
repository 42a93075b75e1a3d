/*
 * Repository for AeroDynamicData returned as AeroDynamicDataLegacy. GetAll and Where forward to
 * the base class, and GetByKey finds a row by validity flag, serie and market area.
 */
using System.Collections.Generic;
using CYSADEX.Data;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.EFCore;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class AeroDynamicDataRepository : BaseRepository<AeroDynamicData>, IAeroDynamicDataRepository
    {
        public AeroDynamicDataRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public new IEnumerable<AeroDynamicDataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<AeroDynamicDataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// All three values must match exactly. With duplicates, the inherited First chooses the
        /// row returned.
        /// </summary>
        public AeroDynamicDataLegacy GetByKey(bool valid, string serie, string marketArea)
        {
            return First(x => 
                x.Valid == valid && 
                x.Serie == serie &&
                x.MarketArea == marketArea);
        }
    }
}
