/*
 * Repository for JZ_TechnischeDaten rows, organised by variant, width B and a height band from
 * Hmin to Hmax. It offers an exact key lookup and two queries that return every matching row.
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
    public class JZ_TechnischeDatenRepository : BaseRepository<JZ_TechnischeDaten>, IJZ_TechnischeDatenRepository
    {
        public JZ_TechnischeDatenRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public IEnumerable<JZ_TechnischeDatenLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<JZ_TechnischeDatenLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Exact key: the band limits are compared for equality, so this cannot find a row from a
        /// height that lies inside the band.
        /// </summary>
        public JZ_TechnischeDatenLegacy GetByKey(string variante, int hmin, int hmax, int b)
        {
            return First(x => x.Variante == variante && x.Hmin == hmin && x.Hmax == hmax && x.B == b);
        }

        /// <summary>
        /// Returns all rows of the variant, across every width and band.
        /// </summary>
        public IEnumerable<JZ_TechnischeDatenLegacy> GetJZTechnischeDaten(string variante)
        {
            return Where(x => x.Variante == variante);
        }

        /// <summary>
        /// The width must equal B exactly. If several bands overlap for the same width, each of
        /// them is returned.
        /// </summary>
        public IEnumerable<JZ_TechnischeDatenLegacy> GetJZTechnischeDaten(string variante, int width, int height)
        {
            // The height must lie within the row's band (Hmin to Hmax).
            return Where(x => x.Variante == variante && x.Hmin <= height && x.Hmax >= height && x.B == width);
        }
    }
}
