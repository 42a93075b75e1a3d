/*
 * Repository for JZ_Drehmoment rows, which hold values per variant, width B and a height band from
 * Hmin to Hmax.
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
    public class JZ_DrehmomentRepository : BaseRepository<JZ_Drehmoment>, IJZ_DrehmomentRepository
    {
        public JZ_DrehmomentRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public IEnumerable<JZ_DrehmomentLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<JZ_DrehmomentLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Exact key lookup: the band limits must equal the stored Hmin and Hmax, not merely
        /// enclose a height.
        /// </summary>
        public JZ_DrehmomentLegacy GetByKey(string variante, int hmin, int hmax, int b)
        {
            return First(x => x.Variante == variante && x.Hmin == hmin && x.Hmax == hmax && x.B == b);
        }

        /// <summary>
        /// Band lookup with inclusive limits: for a row with Hmin 200 and Hmax 400, heights 200
        /// through 400 match. The width must equal B.
        /// </summary>
        public JZ_DrehmomentLegacy GetDrehmomentDaten(string Variante, int Width, int Heigth)
        {
            return FirstOrDefault(f => f.Variante == Variante && f.B == Width && f.Hmin <= Heigth && Heigth <= f.Hmax);
        }
    }
}
