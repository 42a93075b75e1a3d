using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
	public partial class LabControlWizardResults_Repository : BaseRepository<LabControlWizardResults>, ILabControlWizardResults_Repository
	{
		public LabControlWizardResults_Repository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}

		/// <summary>
		/// Returns all items in the associated database table (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{LabControlWizardResultsLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<LabControlWizardResultsLegacy> GetAll()
		{
			// The new modifier hides the base GetAll, so only calls typed as this class reach this
			// member; calls through a base reference run the base one.
			return base.GetAll();
		}

		/// <summary>
		/// Returns all the items that match the given <see cref="IWhereCondition"/>s (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{LabControlWizardResultsLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<LabControlWizardResultsLegacy> Where(IWhereCondition conditions)
		{
			// Hidden with new in the same way as GetAll above.
			return base.Where(conditions);
		}
	}
}
