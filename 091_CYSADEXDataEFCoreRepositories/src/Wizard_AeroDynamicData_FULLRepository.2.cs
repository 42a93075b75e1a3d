/*
 * Reads Wizard_AeroDynamicData_FULL rows through the base repository and adds no lookup of its
 * own. Its two members only hide the base GetAll and Where so that results are typed as the Legacy
 * model. Filtering comes entirely from the IWhereCondition passed in.
 */
namespace CYSADEX.Data.EFCore.Repositories
{
    using CYSADEX.Data.DataAccess.Interfaces;
    using CYSADEX.Data.DataConditions.Implementations;
    using CYSADEX.Data.DataConditions.Interfaces;
    using global::System;
    using global::System.Collections.Generic;
    using global::System.ComponentModel.DataAnnotations.Schema;
    using global::System.Linq;
    using Models = CYSADEX.Data.Models;
    using Wizard_AeroDynamicData_FULLLegacy = Models.Wizard_AeroDynamicData_FULLLegacy;

    public class Wizard_AeroDynamicData_FULLRepository : BaseRepository<Models.Wizard_AeroDynamicData_FULL>, IWizard_AeroDynamicData_FULLRepository
    {
        public Wizard_AeroDynamicData_FULLRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<Wizard_AeroDynamicData_FULLLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<Wizard_AeroDynamicData_FULLLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
