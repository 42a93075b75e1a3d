using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq.Expressions;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Offers no keyed lookup; callers select rows only through GetAll or an IWhereCondition passed
    /// to Where.
    /// </summary>
    public interface IXCube_HeaterCooler_DimensionsRepository : IRepository<XCube_HeaterCooler_DimensionsLegacy>
    {
        /// <summary>
        /// Returns all entries
        /// </summary>
        /// <returns></returns>
        IEnumerable<XCube_HeaterCooler_DimensionsLegacy> GetAll();

        /// <summary>
        /// Restores all data with specified conditions
        /// </summary>
        /// <param name="conditions">conditions to be applied</param>
        IEnumerable<XCube_HeaterCooler_DimensionsLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions);
    }
}
