using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq.Expressions;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Only GetAll and Where; no keyed lookup is offered, so every filter goes through an
    /// IWhereCondition.
    /// </summary>
    public interface IWizard_AeroDynamicData_FULLRepository : IRepository<Wizard_AeroDynamicData_FULLLegacy>
    {
        /// <summary>
        /// Returns all entries
        /// </summary>
        /// <returns></returns>
        IEnumerable<Wizard_AeroDynamicData_FULLLegacy> GetAll();

        /// <summary>
        /// Restores all Wizard_AeroDynamicData_FULL with specified conditions
        /// </summary>
        /// <param name="conditions">conditions to be applied</param>
        IEnumerable<Wizard_AeroDynamicData_FULLLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions);
    }
}
