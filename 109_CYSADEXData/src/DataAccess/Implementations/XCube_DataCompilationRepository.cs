/*
 * Reads data-compilation rows, either the full table or those matching a where-condition. Each
 * call takes a connection from the base repository and hands it to the model's static GetList.
 */
using System.Collections.Generic;
using System.Data.Common;

using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;

using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataAccess.Implementations
{
    #region Model
    public class XCube_DataCompilationRepository : Repository< XCube_DataCompilationLegacy>, IXCube_DataCompilationRepository
    {
        public override IEnumerable<XCube_DataCompilationLegacy> GetAll()
        {
            DbConnection conn = CreateConnection();
            return XCube_DataCompilationLegacy.GetList(conn);
        }

        public override IEnumerable<XCube_DataCompilationLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return XCube_DataCompilationLegacy.GetList(whereCondition, conn);
        }
    }
#endregion
}
