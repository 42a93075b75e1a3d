using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq.Expressions;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read surface is GetAll and Where only; the implementation forwards both to the base
    /// repository.
    /// </summary>
    public interface IXCube_HeaterCooler_ValveRepository : IRepository<XCube_HeaterCooler_ValveLegacy>
    {
        /// <summary>
        /// Returns all entries
        /// </summary>
        /// <returns></returns>
        IEnumerable<XCube_HeaterCooler_ValveLegacy> GetAll();

        /// <summary>
        /// Restores all data with specified conditions
        /// </summary>
        /// <param name="conditions">conditions to be applied</param>
        IEnumerable<XCube_HeaterCooler_ValveLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions);
    }
}
