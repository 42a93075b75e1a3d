/*
 * Repository for JZ_Anbauteile rows with the base passthrough queries and a lookup by attachment
 * name.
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
    public class JZ_AnbauteileRepository : BaseRepository<JZ_Anbauteile>, IJZ_AnbauteileRepository
    {
        public JZ_AnbauteileRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public IEnumerable<JZ_AnbauteileLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<JZ_AnbauteileLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Compares attachment with the Anbauteil column through FirstOrDefault, so a name shared
        /// by several rows yields only one of them.
        /// </summary>
        public JZ_AnbauteileLegacy GetByAttachment(string attachment)
        {
            return FirstOrDefault(f => f.Anbauteil == attachment);
        }
    }
}
