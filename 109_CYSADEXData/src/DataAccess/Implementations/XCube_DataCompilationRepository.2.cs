/*
 * Reads XCube_DataCompilation rows through a connection taken from the base repository. GetAll
 * returns every row, and Where passes the caller's condition unchanged to the model's GetList.
 */
namespace CYSADEX.Data.DataAccess.Implementations
{
    using System.Collections.Generic;
    using System.Data.Common;
    using DataConditions.Implementations;
    using DataConditions.Interfaces;
    using Interfaces;
    using Models;

    public class XCube_DataCompilationRepository :
        Repository<XCube_DataCompilationLegacy>, IXCube_DataCompilationRepository
    {
        public override IEnumerable<XCube_DataCompilationLegacy> GetAll()
        {
            return XCube_DataCompilationLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<XCube_DataCompilationLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return XCube_DataCompilationLegacy.GetList(whereCondition, conn);
        }
    }
}
