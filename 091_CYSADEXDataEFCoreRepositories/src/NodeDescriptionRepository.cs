using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Collections.Generic;
using System.Linq;
using System.Data;

namespace CYSADEX.Data.EFCore.Repositories
{
	public partial class NodeDescriptionRepository : BaseRepository<NodeDescription>, INodeDescriptionRepository
	{
		public NodeDescriptionRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}

		/// <summary>
		/// Returns all items in the associated database table (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{NodeDescriptionLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<NodeDescriptionLegacy> GetAll()
		{
			return base.GetAll();
		}

		/// <summary>
		/// Returns all the items that match the given <see cref="IWhereCondition"/>s (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{NodeDescriptionLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<NodeDescriptionLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public NodeDescriptionLegacy GetByKey(string name)
		{
			return First(x => x.Name == name);
		}

		public NodeDescriptionLegacy GetByName(string name)
		{
			// Unlike GetByKey, a missing name is reported as a DataException naming the node, not
			// as a null result.
			var nodes = FirstOrDefault(x => x.Name == name);

			if (nodes == null) { throw new DataException(string.Format("No NodeDescription named {0} exists.", name)); }
			else
			{
				return nodes;
			}
		}

		public IEnumerable<NodeDescriptionLegacy> GetValidProducts()
		{
			// Nodes whose Serie is null, empty or whitespace are excluded; the rest are ordered by
			// SortOrder and materialised once.
			return Where(x => !string.IsNullOrWhiteSpace(x.Serie)).OrderBy(x => x.SortOrder).ToList();
		}
	}
}
