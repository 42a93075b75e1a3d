/*
 * Exposes XGrille_Koeffizienten rows through its interface. GetAll and Where forward to the base
 * repository, GetByKey finds a row by XGrilleID, and GetKoeffizientenData matches material and
 * coefficient together.
 */
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.EFCore.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class XGrille_KoeffizientenRepository : BaseRepository<XGrille_Koeffizienten>, IXGrille_KoeffizientenRepository
    {
        public XGrille_KoeffizientenRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public System.Collections.Generic.IEnumerable<XGrille_KoeffizientenLegacy> GetAll()
        {
            return base.GetAll();
        }


        public System.Collections.Generic.IEnumerable<XGrille_KoeffizientenLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public XGrille_KoeffizientenLegacy GetByKey(int xGrilleID)
        {
            // Uses First, so under LINQ semantics an unknown XGrilleID throws rather than
            // returning null.
            return First(x => x.XGrilleID == xGrilleID);
        }

        public XGrille_KoeffizientenLegacy GetKoeffizientenData(string material, int coefficient)
        {
            // Both Material and Koeffizient must match. When no such row exists, the result is the
            // default rather than an exception.
            return FirstOrDefault(f => f.Material == material && f.Koeffizient == coefficient);

        }
    }
}
