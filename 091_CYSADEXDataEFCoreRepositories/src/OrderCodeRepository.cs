/*
 * Reads OrderCode records: GetAll and Where hide the base methods so they return the Legacy type,
 * and two lookups eagerly load related collections. Each lookup runs inside a lock on the shared
 * context, so threads sharing this context do not query it at the same time.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using Microsoft.EntityFrameworkCore;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
	public class OrderCodeRepository : BaseRepository<OrderCode>, IOrderCodeRepository
	{
		public OrderCodeRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

		public new IEnumerable<OrderCodeLegacy> GetAll()
		{
			return base.GetAll();
		}

		public new IEnumerable<OrderCodeLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public OrderCodeLegacy GetByKey(int orderCodeID)
		{
			// First runs inside the lock and throws if no order code has this ID. Options and
			// signatures under the parts are not loaded here.
			lock (dbContext)
			{
				return Query()
						.Include(p => p.OrderCodeParts)
						.Include(r => r.Rules)
						.Include(t => t.TechnicalDataMappings)
						.First(x => x.OrderCodeID == orderCodeID);
			}
		}

		/// <summary>
		/// Among the order codes of the serie, the one with the highest Version wins, so versions
		/// 1, 2 and 3 give 3. It returns null when the serie has none.
		/// </summary>
		public OrderCodeLegacy GetOrdercodeBySerie(int serieId)
		{
			lock (dbContext)
			{
				return Query()
						.Include(p => p.OrderCodeParts)
							.ThenInclude(o => o.Options)
								.ThenInclude(s => s.Signatures)
						.Include(r => r.Rules)
						.Include(t => t.TechnicalDataMappings)
						.Where(oc => oc.SerieID == serieId)
						.OrderByDescending(oc => oc.Version)
						.FirstOrDefault();
			}
		}
	}
}
