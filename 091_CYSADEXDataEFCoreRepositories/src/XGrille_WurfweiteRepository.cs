/*
 * Exposes XGrille_Wurfweite rows through its interface, forwarding GetAll and Where to the base
 * repository and looking up one row by its L and H pair.
 */
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.EFCore.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class XGrille_WurfweiteRepository : BaseRepository<XGrille_Wurfweite>, IXGrille_WurfweiteRepository
    {
        public XGrille_WurfweiteRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public System.Collections.Generic.IEnumerable<XGrille_WurfweiteLegacy> GetAll()
        {
            return base.GetAll();
        }


        public System.Collections.Generic.IEnumerable<XGrille_WurfweiteLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public XGrille_WurfweiteLegacy GetWurfseiteData(int l, int h)
        {
            // Matches on L and H together and returns the first such row, or the default. No
            // ordering is applied, so duplicate pairs are not resolved by this code.
            return FirstOrDefault(f => f.L == l && f.H == h);

        }
    }
}
