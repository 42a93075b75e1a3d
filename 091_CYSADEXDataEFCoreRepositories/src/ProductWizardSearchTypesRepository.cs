/*
 * Reads ProductWizardSearchTypes records through the base repository. GetAll and Where hide the
 * base methods to return the Legacy type, and GetByKey finds one row by Id.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using Microsoft.EntityFrameworkCore;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
	public class ProductWizardSearchTypesRepository : BaseRepository<ProductWizardSearchTypes>, IProductWizardSearchTypesRepository
	{
		public ProductWizardSearchTypesRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

		public new IEnumerable<ProductWizardSearchTypesLegacy> GetAll()
		{
			return base.GetAll();
		}

		public new IEnumerable<ProductWizardSearchTypesLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public ProductWizardSearchTypesLegacy GetByKey(int id)
		{
			return First(x => x.Id == id);
		}
	}
}
