/*
 * Reads Wizard_AeroDynamicData_FULL rows through a connection taken from the base repository.
 * GetAll returns every row, and Where passes the caller's condition unchanged to the model's
 * GetList.
 */
namespace CYSADEX.Data.DataAccess.Implementations
{
    using System.Collections.Generic;
    using System.Data.Common;
    using DataConditions.Implementations;
    using DataConditions.Interfaces;
    using Interfaces;
    using Models;

    public class Wizard_AeroDynamicData_FULLRepository :
        Repository<Wizard_AeroDynamicData_FULLLegacy>, IWizard_AeroDynamicData_FULLRepository
    {
        public override IEnumerable<Wizard_AeroDynamicData_FULLLegacy> GetAll()
        {
            return Wizard_AeroDynamicData_FULLLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<Wizard_AeroDynamicData_FULLLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection conn = CreateConnection();
            return Wizard_AeroDynamicData_FULLLegacy.GetList(whereCondition, conn);
        }
    }
}
