using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq.Expressions;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// GetByKey matches on Typ using First rather than FirstOrDefault, so unlike the other lookups
    /// an unknown typ does not yield null.
    /// </summary>
    public interface IXCube_VWerteRepository : IRepository<XCube_VWerteLegacy>
    {
        /// <summary>
        /// Returns all entries
        /// </summary>
        /// <returns></returns>
        IEnumerable<XCube_VWerteLegacy> GetAll();

        /// <summary>
        /// Returns a single entry with specified key
        /// </summary>
        /// <param name="typ">The type to be returned</param>
        XCube_VWerteLegacy GetByKey(string typ);

        /// <summary>
        /// Restores all data with specified conditions
        /// </summary>
        /// <param name="conditions">conditions to be applied</param>
        IEnumerable<XCube_VWerteLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions);
    }
}
