using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq.Expressions;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Only GetAll and Where; filtering by any column has to be expressed as an IWhereCondition.
    /// </summary>
    public interface IXCube_DataCompilationRepository : IRepository<XCube_DataCompilationLegacy>
    {
        /// <summary>
        /// Returns all entries
        /// </summary>
        /// <returns></returns>
        IEnumerable<XCube_DataCompilationLegacy> GetAll();

        /// <summary>
        /// Restores all data with specified conditions
        /// </summary>
        /// <param name="conditions">conditions to be applied</param>
        IEnumerable<XCube_DataCompilationLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions);
    }
}
