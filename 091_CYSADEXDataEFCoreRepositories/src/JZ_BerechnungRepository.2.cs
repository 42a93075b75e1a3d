/*
 * Repository for JZ_Berechnung rows that adds a single lookup of calculation data by variant on
 * top of the base listing and condition queries.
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
    public class JZ_BerechnungRepository : BaseRepository<JZ_Berechnung>, IJZ_BerechnungRepository
    {
        public JZ_BerechnungRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public IEnumerable<JZ_BerechnungLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<JZ_BerechnungLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Matches Variante exactly through FirstOrDefault; a variant with several rows yields just
        /// one of them.
        /// </summary>
        public JZ_BerechnungLegacy GetJZBerechnungData(string variante)
        {
            return FirstOrDefault(x => x.Variante == variante);
        }
    }
}
