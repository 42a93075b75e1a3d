/*
 * Repository for lab control wizard results that offers only the base class's full listing and
 * condition filtering, typed as the legacy result model, with no key lookup.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class LabControlWizardResults_Repository : BaseRepository<LabControlWizardResults>, ILabControlWizardResults_Repository
    {
        public LabControlWizardResults_Repository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<LabControlWizardResultsLegacy> GetAll()
        {
            return base.GetAll();
        }

        /// <summary>
        /// The condition object goes to the base class unchanged, so how it becomes a query is
        /// decided in BaseRepository.
        /// </summary>
        public IEnumerable<LabControlWizardResultsLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }
    }
}
