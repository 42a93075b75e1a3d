/*
 * Exposes Wizard_AeroDynamicData_FULL rows through IWizard_AeroDynamicData_FULLRepository by
 * forwarding GetAll and Where to the base repository without further filtering.
 */
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.EFCore.Interfaces;
using CYSADEX.Data.EFCore.Repositories;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class Wizard_AeroDynamicData_FULLRepository : BaseRepository<Wizard_AeroDynamicData_FULL>, IWizard_AeroDynamicData_FULLRepository
    {
        public Wizard_AeroDynamicData_FULLRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public System.Collections.Generic.IEnumerable<Wizard_AeroDynamicData_FULLLegacy> GetAll()
        {
            // Without the base qualifier, this call would bind to this same method and recurse
            // until the stack overflows.
            return base.GetAll();
        }


        public System.Collections.Generic.IEnumerable<Wizard_AeroDynamicData_FULLLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
