/*
 * Serves WG_Berechnung rows through IWG_BerechnungRepository: GetAll and Where pass straight
 * through to the base repository, and one lookup picks a single row by its Variante value.
 */
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.EFCore.Interfaces;
using CYSADEX.Data.EFCore.Repositories;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class WG_BerechnungRepository : BaseRepository<WG_Berechnung>, IWG_BerechnungRepository
    {
        public WG_BerechnungRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public System.Collections.Generic.IEnumerable<WG_BerechnungLegacy> GetAll()
        {
            // The base qualifier is required, because an unqualified GetAll() would bind to this
            // method and recurse without end.
            return base.GetAll();
        }


        public System.Collections.Generic.IEnumerable<WG_BerechnungLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }


        /// <summary>
        /// Liefert die Berechnungs-Daten für eine Variante
        /// </summary>
        /// <param name="variante"></param>
        /// <returns></returns>
        public WG_BerechnungLegacy GetWGBerechnungData(string variante)
        {
            // Returns the first row whose Variante equals the argument, or the default when none
            // matches. No ordering is applied, so if several rows share a Variante, this code does
            // not fix which one comes back.
            return FirstOrDefault(f => f.Variante == variante);

        }
    }
}
