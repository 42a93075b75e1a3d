/*
 * Exposes XCube_HeaterCooler_Valve rows through its interface, with GetAll and Where delegating
 * directly to the base repository.
 */
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.EFCore.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class XCube_HeaterCooler_ValveRepository : BaseRepository<XCube_HeaterCooler_Valve>, IXCube_HeaterCooler_ValveRepository
    {
        public XCube_HeaterCooler_ValveRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public System.Collections.Generic.IEnumerable<XCube_HeaterCooler_ValveLegacy> GetAll()
        {
            return base.GetAll();
        }


        public System.Collections.Generic.IEnumerable<XCube_HeaterCooler_ValveLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            // The base qualifier matters here, because an unqualified Where would resolve to this
            // method and recurse.
            return base.Where(conditions);
        }
    }
}
