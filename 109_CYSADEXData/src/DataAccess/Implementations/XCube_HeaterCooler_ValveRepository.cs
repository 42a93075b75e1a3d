/*
 * Reads heater/cooler valve rows, unfiltered or restricted by a where-condition. Each call takes a
 * connection from the base repository and passes it to the model's static GetList.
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
    public class XCube_HeaterCooler_ValveRepository : Repository< XCube_HeaterCooler_ValveLegacy>, IXCube_HeaterCooler_ValveRepository
    {
        public override IEnumerable<XCube_HeaterCooler_ValveLegacy> GetAll()
        {
            DbConnection conn = CreateConnection();
            return XCube_HeaterCooler_ValveLegacy.GetList(conn);
        }

        public override IEnumerable<XCube_HeaterCooler_ValveLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return XCube_HeaterCooler_ValveLegacy.GetList(whereCondition, conn);
        }
    }
#endregion
}
