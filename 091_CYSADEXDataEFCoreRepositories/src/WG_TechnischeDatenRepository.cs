/*
 * Serves WG_TechnischeDaten rows through IWG_TechnischeDatenRepository: GetAll and Where forward
 * to the base repository unchanged, and GetWGBerechnungdata picks one row by its Variante value.
 */
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.EFCore.Interfaces;
using CYSADEX.Data.EFCore.Repositories;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class WG_TechnischeDatenRepository : BaseRepository<WG_TechnischeDaten>, IWG_TechnischeDatenRepository
    {
        public WG_TechnischeDatenRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public System.Collections.Generic.IEnumerable<WG_TechnischeDatenLegacy> GetAll()
        {
            // The base qualifier keeps this call off the method itself, which would otherwise call
            // itself and recurse.
            return base.GetAll();
        }


        public System.Collections.Generic.IEnumerable<WG_TechnischeDatenLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }


        /// <summary>
        /// Liefert die technischen Daten für eine Variante
        /// </summary>
        /// <param name="variante"></param>
        /// <returns></returns>
        public WG_TechnischeDatenLegacy GetWGBerechnungdata(string variante)
        {
            // Returns the first row with a matching Variante, or the default when no row matches.
            return FirstOrDefault(f => f.Variante == variante);

        }
    }
}
