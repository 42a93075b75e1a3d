/*
 * Repository for order codes that loads whole order code graphs with Entity Framework Core Include
 * calls. Both lookups lock on the shared dbContext while the query runs, since a DbContext must
 * not be used by two threads at once. One lookup finds an order code by ID, and the other finds
 * the newest version for a series.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using Microsoft.EntityFrameworkCore;
using System;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class OrderCodeRepository : BaseRepository<OrderCode>, IOrderCodeRepository
    {
        public OrderCodeRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<OrderCodeLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<OrderCodeLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.OrderCodeLegacy GetByKey(int orderCodeID)
        {
            // Other code that locks the same context object waits here, so this query never
            // overlaps with theirs on the context.
            lock (dbContext)
            {
                // Loads parts, rules and technical data mappings with the order code, but not the
                // parts' options. Queryable.First throws InvalidOperationException when no order
                // code has that ID.
                return Query().Include(p => p.OrderCodeParts).Include(r => r.Rules).Include(t => t.TechnicalDataMappings).First(x => x.OrderCodeID == orderCodeID);
            }
        }

        public OrderCodeLegacy GetOrdercodeBySerie(int serieId)
        {
            lock (dbContext)
            {
                // Loads parts with their options and signatures, plus rules and mappings, sorts by
                // Version descending and takes the first row for the series. If series 5 has
                // versions 1, 3 and 2, version 3 is returned. If the series has no order code, the
                // result is null.
                return Query().Include(p => p.OrderCodeParts).ThenInclude(o => o.Options).ThenInclude(s => s.Signatures).Include(r => r.Rules).Include(t => t.TechnicalDataMappings).OrderByDescending(oc => oc.Version).FirstOrDefault(oc => oc.SerieID == serieId);
            }
        }
    }
}
