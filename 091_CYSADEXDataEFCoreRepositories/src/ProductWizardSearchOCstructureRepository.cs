/*
 * Reads ProductWizardSearchOCstructure records through the base repository. GetAll and Where hide
 * the base methods to return the Legacy type, and GetByKey finds one row by Id.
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
	public class ProductWizardSearchOCstructureRepository : BaseRepository<ProductWizardSearchOCstructure>, IProductWizardSearchOCstructureRepository
	{
		public ProductWizardSearchOCstructureRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

		public new IEnumerable<ProductWizardSearchOCstructureLegacy> GetAll()
		{
			return base.GetAll();
		}

		public new IEnumerable<ProductWizardSearchOCstructureLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public ProductWizardSearchOCstructureLegacy GetByKey(int id)
		{
			return First(x => x.Id == id);
		}
	}
}
