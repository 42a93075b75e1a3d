/*
 * Reads heater/cooler dimension rows, all or filtered by a where-condition. Each call obtains a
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
    public class XCube_HeaterCooler_DimensionsRepository : Repository< XCube_HeaterCooler_DimensionsLegacy>, IXCube_HeaterCooler_DimensionsRepository
    {
        public override IEnumerable<XCube_HeaterCooler_DimensionsLegacy> GetAll()
        {
            DbConnection conn = CreateConnection();
            return XCube_HeaterCooler_DimensionsLegacy.GetList(conn);
        }

        public override IEnumerable<XCube_HeaterCooler_DimensionsLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return XCube_HeaterCooler_DimensionsLegacy.GetList(whereCondition, conn);
        }
    }
#endregion
}
