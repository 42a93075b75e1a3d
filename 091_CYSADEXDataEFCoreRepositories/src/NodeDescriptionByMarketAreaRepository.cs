using CYSADEX.Data.Models;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Collections.Generic;
using System;
using System.Linq.Expressions;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
	public partial class NodeDescriptionByMarketAreaRepository : BaseRepository<NodeDescriptionByMarketArea>, INodeDescriptionByMarketAreaRepository
	{
		public NodeDescriptionByMarketAreaRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}

		/// <summary>
		/// Returns all items in the associated database table (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{NodeDescriptionLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<NodeDescriptionLegacy> GetAll()
		{
			// Routes through the predicate overload so that OnlyWeb is filled from the series
			// table even when nothing is filtered out.
			return GetAll(_ => true);
		}

		/// <summary>
		/// Returnes all items in the associated database table that match a specified <see cref="Expression{Func{NodeDescriptionByMarketArea, bool}}"/> (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{NodeDescriptionLegacy}"/> that can be enumerated over all fetched items.</returns>
		public IEnumerable<NodeDescriptionLegacy> GetAll(Expression<Func<NodeDescriptionByMarketArea, bool>> predicate)
		{
			// Loaded before the nodes. ToDictionary throws on a duplicate or null SerieText, and
			// its keys compare case-sensitively.
			var onlyWebForSerie = dbContext.Query<Serie>().ToDictionary(k => k.SerieText, v => v.OnlyWeb);

			// The predicate is compiled and run in memory after the whole table has been fetched,
			// not translated into SQL. ToList makes the OnlyWeb changes below stay on the returned
			// objects.
			var nodes = base.GetAll().Where(predicate.Compile()).ToList();
			nodes.ForEach(n => {
				// Nodes without a series keep their own OnlyWeb.
				if (string.IsNullOrWhiteSpace(n.Serie)) {
					return;
				}
				
				// A series missing from the series table also leaves OnlyWeb unchanged.
				if (onlyWebForSerie.TryGetValue(n.Serie, out bool onlyWeb)) {
					n.OnlyWeb = onlyWeb;
				}
			});

			return nodes;
		}

		/// <summary>
		/// Returns all the items that match the given <see cref="IWhereCondition"/>s (converted to their legacy models).
		/// </summary>
		/// <returns>An <see cref="IEnumerable{NodeDescriptionLegacy}"/> that can be enumerated over all fetched items.</returns>
		public new IEnumerable<NodeDescriptionLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public IEnumerable<NodeDescriptionLegacy> GetValidProducts(string marketArea)
		{
			// INT rows are included for every market area alongside the requested one; nodes
			// without a series are dropped, and the result is ordered by SortOrder.
			return GetAll(x => !string.IsNullOrWhiteSpace(x.Serie)
				&& (x.MarketArea == "INT" || x.MarketArea == marketArea))
				.OrderBy(x => x.SortOrder).ToList();	
		}

		public IEnumerable<NodeDescriptionLegacy> GetAllByMarketArea(string marketArea)
		{
			// Same INT rule as above, but nodes without a series are kept.
			return GetAll(x => x.MarketArea == "INT" || x.MarketArea == marketArea)
				.OrderBy(x => x.SortOrder).ToList();
		}
	}
}
