/*
 * Reads XCube_VWerte rows, all of them, those matching a condition, or one by its string type.
 * Each call takes a connection from the base repository for the model's static loaders.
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
    public class XCube_VWerteRepository : Repository< XCube_VWerteLegacy>, IXCube_VWerteRepository
    {
        public override IEnumerable<XCube_VWerteLegacy> GetAll()
        {
            DbConnection conn = CreateConnection();
            return XCube_VWerteLegacy.GetList(conn);
        }

        public override IEnumerable<XCube_VWerteLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return XCube_VWerteLegacy.GetList(whereCondition, conn);
        }

        /// <summary>
        /// Single-row lookup keyed only by the type string, delegated to the model's GetByKey.
        /// </summary>
        public virtual XCube_VWerteLegacy GetByKey(string typ)
        {
            DbConnection conn = CreateConnection();
            return XCube_VWerteLegacy.GetByKey(typ, conn);
        }
    }
#endregion
}
