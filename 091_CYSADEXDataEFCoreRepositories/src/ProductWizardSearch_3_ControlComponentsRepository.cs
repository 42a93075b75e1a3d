/*
 * Serves ProductWizardSearch_3_ControlComponents rows from CysadexCoreDbContext. GetAll and Where
 * hand straight off to BaseRepository, and GetByKey narrows to one row by Id through First, so all
 * filtering and fetching runs in the base helpers.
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

    public class ProductWizardSearch_3_ControlComponentsRepository : BaseRepository<ProductWizardSearch_3_ControlComponents>, IProductWizardSearch_3_ControlComponentsRepository
    {
		
        public ProductWizardSearch_3_ControlComponentsRepository(CysadexCoreDbContext dbContext)
			:base(dbContext)
		{
		}

        public IEnumerable<ProductWizardSearch_3_ControlComponentsLegacy> GetAll()
        {
            return base.GetAll();
		}

        public IEnumerable<ProductWizardSearch_3_ControlComponentsLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public ProductWizardSearch_3_ControlComponentsLegacy GetByKey(int id)
        {
			// The match is on Id alone. What happens when no row has that id is decided by First,
			// not here.
			return this.First(x => x.Id == id);
        }
    }
}
