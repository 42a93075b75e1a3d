/*
 * Serves ProductWizardSelectionCriteria rows from CysadexCoreDbContext. GetAll and the
 * condition-based Where pass straight to BaseRepository, and GetByKey picks a single row by its
 * integer Id through First.
 */
using System.Collections.Generic;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    using System.Linq;
    using System.Linq.Expressions;
 
    using CYSADEX.Data.DataAccess.Interfaces;
    using CYSADEX.Data.DataConditions.Interfaces;

    public class ProductWizardSelectionCriteriaRepository : BaseRepository<ProductWizardSelectionCriteria>, IProductWizardSelectionCriteriaRepository
    {
		
        public ProductWizardSelectionCriteriaRepository(CysadexCoreDbContext dbContext)
			:base(dbContext)
		{
		}

        public IEnumerable<ProductWizardSelectionCriteriaLegacy> GetAll()
        {
            return base.GetAll();
		}

        public IEnumerable<ProductWizardSelectionCriteriaLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public ProductWizardSelectionCriteriaLegacy GetByKey(int id)
        {
			// Only Id is compared. The no-match outcome is whatever First does.
			return this.First(x => x.Id == id);
        }
    }
}
