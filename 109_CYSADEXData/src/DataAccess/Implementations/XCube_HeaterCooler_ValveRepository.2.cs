/*
 * Reads XCube_HeaterCooler_Valve rows through a connection taken from the base repository. GetAll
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

    public class XCube_HeaterCooler_ValveRepository :
        Repository<XCube_HeaterCooler_ValveLegacy>, IXCube_HeaterCooler_ValveRepository
    {
        public override IEnumerable<XCube_HeaterCooler_ValveLegacy> GetAll()
        {
            return XCube_HeaterCooler_ValveLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<XCube_HeaterCooler_ValveLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return XCube_HeaterCooler_ValveLegacy.GetList(whereCondition, conn);
        }
    }
}
