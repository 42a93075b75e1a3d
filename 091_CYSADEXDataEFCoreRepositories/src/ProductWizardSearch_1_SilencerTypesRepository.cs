/*
 * Reads ProductWizardSearch_1_SilencerTypes records through the base repository. GetAll and Where
 * hide the base methods to return the Legacy type.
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
	public class ProductWizardSearch_1_SilencerTypesRepository : BaseRepository<ProductWizardSearch_1_SilencerTypes>, IProductWizardSearch_1_SilencerTypesRepository
	{
		public ProductWizardSearch_1_SilencerTypesRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

		public new IEnumerable<ProductWizardSearch_1_SilencerTypesLegacy> GetAll()
		{
			return base.GetAll();
		}

		public new IEnumerable<ProductWizardSearch_1_SilencerTypesLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		/// <summary>
		/// Implemented explicitly, so GetByKey can only be called through an
		/// IProductWizardSearch_1_SilencerTypesRepository reference, not on the class itself.
		/// </summary>
		ProductWizardSearch_1_SilencerTypesLegacy IProductWizardSearch_1_SilencerTypesRepository.GetByKey(int id)
		{
			return First(x => x.Id == id);
		}
	}
}
