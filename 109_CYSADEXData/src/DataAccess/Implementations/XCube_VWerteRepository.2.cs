/*
 * Reads XCube_VWerte rows through a connection from the base repository: all rows, rows matching a
 * condition, or one row by its string key.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Data.Common;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class XCube_VWerteRepository : Repository<XCube_VWerteLegacy>, IXCube_VWerteRepository
    {
        public override IEnumerable<XCube_VWerteLegacy> GetAll()
        {
            return XCube_VWerteLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<XCube_VWerteLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return XCube_VWerteLegacy.GetList(whereCondition, conn);
        }

        /// <summary>
        /// Gets a new connection and passes the key to the model's GetByKey. Being virtual, a
        /// subclass can replace this lookup.
        /// </summary>
        public virtual XCube_VWerteLegacy GetByKey(string typ)
        {
            DbConnection conn = CreateConnection();
            return XCube_VWerteLegacy.GetByKey(typ, conn);
        }
    }
}
