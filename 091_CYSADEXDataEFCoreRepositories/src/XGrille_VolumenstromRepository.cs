/*
 * Exposes XGrille_Volumenstrom rows through its interface, forwarding GetAll and Where to the base
 * repository and looking up one row by its L and H values.
 */
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.EFCore.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class XGrille_VolumenstromRepository : BaseRepository<XGrille_Volumenstrom>, IXGrille_VolumenstromRepository
    {
        public XGrille_VolumenstromRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public System.Collections.Generic.IEnumerable<XGrille_VolumenstromLegacy> GetAll()
        {
            return base.GetAll();
        }


        public System.Collections.Generic.IEnumerable<XGrille_VolumenstromLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public XGrille_VolumenstromLegacy GetVolumenstromData(int l, int h)
        {
            // Both values must match. For example, l = 600 and h = 300 find only a row with
            // exactly those two values, and any other input yields the default.
            return FirstOrDefault(f => f.L == l && f.H == h);

        }
    }
}
