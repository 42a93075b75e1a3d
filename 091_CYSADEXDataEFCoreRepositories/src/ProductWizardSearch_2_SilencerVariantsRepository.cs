/*
 * Reads ProductWizardSearch_2_SilencerVariants records through the base repository. GetAll and
 * Where hide the base methods to return the Legacy type, and GetByKey finds one row by its Id.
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
	public class ProductWizardSearch_2_SilencerVariantsRepository : BaseRepository<ProductWizardSearch_2_SilencerVariants>, IProductWizardSearch_2_SilencerVariantsRepository
	{
		public ProductWizardSearch_2_SilencerVariantsRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

		public new IEnumerable<ProductWizardSearch_2_SilencerVariantsLegacy> GetAll()
		{
			return base.GetAll();
		}

		public new IEnumerable<ProductWizardSearch_2_SilencerVariantsLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public ProductWizardSearch_2_SilencerVariantsLegacy GetByKey(int id)
		{
			return First(x => x.Id == id);
		}
	}
}
