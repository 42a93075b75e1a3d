/*
 * Exposes XCube_HeaterCooler_Dimensions rows through its interface and adds no logic of its own:
 * GetAll and Where both delegate to the base repository.
 */
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.EFCore.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class XCube_HeaterCooler_DimensionsRepository : BaseRepository<XCube_HeaterCooler_Dimensions>, IXCube_HeaterCooler_DimensionsRepository
    {
        public XCube_HeaterCooler_DimensionsRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public System.Collections.Generic.IEnumerable<XCube_HeaterCooler_DimensionsLegacy> GetAll()
        {
            // Qualified with base because this class's GetAll hides the base one, and an
            // unqualified call would recurse.
            return base.GetAll();
        }


        public System.Collections.Generic.IEnumerable<XCube_HeaterCooler_DimensionsLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
