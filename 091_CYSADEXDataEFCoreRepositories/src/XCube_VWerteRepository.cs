/*
 * Exposes XCube_VWerte rows through its interface: GetAll and Where forward to the base
 * repository, and GetByKey picks one row by its Typ string.
 */
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.EFCore.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class XCube_VWerteRepository : BaseRepository<XCube_VWerte>, IXCube_VWerteRepository
    {
        public XCube_VWerteRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public System.Collections.Generic.IEnumerable<XCube_VWerteLegacy> GetAll()
        {
            return base.GetAll();
        }


        public System.Collections.Generic.IEnumerable<XCube_VWerteLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public XCube_VWerteLegacy GetByKey(string typ)
        {
            // Uses First rather than FirstOrDefault, so under LINQ semantics a Typ with no row
            // raises an exception instead of yielding null.
            return First(x => x.Typ == typ);
        }
    }
}
