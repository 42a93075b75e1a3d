/*
 * Reads XCube_HeaterCooler_Dimensions rows through a connection taken from the base repository.
 * GetAll returns every row, and Where passes the caller's condition unchanged to the model's
 * GetList, which filters by it.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Data.Common;


namespace CYSADEX.Data.DataAccess.Implementations
{
    public class XCube_HeaterCooler_DimensionsRepository : Repository<XCube_HeaterCooler_DimensionsLegacy>, IXCube_HeaterCooler_DimensionsRepository
    {
        public override IEnumerable<XCube_HeaterCooler_DimensionsLegacy> GetAll()
        {
            return XCube_HeaterCooler_DimensionsLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<XCube_HeaterCooler_DimensionsLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return XCube_HeaterCooler_DimensionsLegacy.GetList(whereCondition, conn);
        }
    }
}
