/*
 * Reads ProductWizardSearch_1_Types records through the base repository. GetAll and Where hide the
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
	public class ProductWizardSearch_1_TypesRepository : BaseRepository<ProductWizardSearch_1_Types>, IProductWizardSearch_1_TypesRepository
	{
		public ProductWizardSearch_1_TypesRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

		public new IEnumerable<ProductWizardSearch_1_TypesLegacy> GetAll()
		{
			return base.GetAll();
		}

		public new IEnumerable<ProductWizardSearch_1_TypesLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public ProductWizardSearch_1_TypesLegacy GetByKey(int id)
		{
			return First(x => x.Id == id);
		}
	}
}
