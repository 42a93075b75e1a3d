/*
 * Repository for JZ_MaxDifferenzdruck rows that adds one lookup by variant to the base listing and
 * condition queries.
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
    public class JZ_MaxDifferenzdruckRepository : BaseRepository<JZ_MaxDifferenzdruck>, IJZ_MaxDifferenzdruckRepository
    {
        public JZ_MaxDifferenzdruckRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public IEnumerable<JZ_MaxDifferenzdruckLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<JZ_MaxDifferenzdruckLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Exact match on Variante through FirstOrDefault. If several rows share the variant, only
        /// one comes back, and the others cannot be reached through this method.
        /// </summary>
        public JZ_MaxDifferenzdruckLegacy GetJZMaxDifferenzDruckData(string variante)
        {
            return FirstOrDefault(f => f.Variante == variante);
        }
    }
}
