/*
 * Exposes XCube_DataCompilation rows through IXCube_DataCompilationRepository, forwarding GetAll
 * and Where to the base repository unchanged.
 */
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.EFCore.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class XCube_DataCompilationRepository : BaseRepository<XCube_DataCompilation>, IXCube_DataCompilationRepository
    {
        public XCube_DataCompilationRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public System.Collections.Generic.IEnumerable<XCube_DataCompilationLegacy> GetAll()
        {
            return base.GetAll();
        }


        public System.Collections.Generic.IEnumerable<XCube_DataCompilationLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            // Passes the condition object straight to the base. The base qualifier is needed so
            // the call does not resolve back to this method.
            return base.Where(conditions);
        }
    }
}
