/*
 * Reads aerodynamic wizard rows, either all of them or those matching a condition. Each call takes
 * a connection from the base repository and hands it to the model's static GetList.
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
    public class Wizard_AeroDynamicData_FULLRepository : Repository< Wizard_AeroDynamicData_FULLLegacy>, IWizard_AeroDynamicData_FULLRepository
    {
        public override IEnumerable<Wizard_AeroDynamicData_FULLLegacy> GetAll()
        {
            DbConnection conn = CreateConnection();
            return Wizard_AeroDynamicData_FULLLegacy.GetList(conn);
        }

        public override IEnumerable<Wizard_AeroDynamicData_FULLLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return Wizard_AeroDynamicData_FULLLegacy.GetList(whereCondition, conn);
        }
    }
#endregion
}
