/*
 * Repository for order code parts. Listing and filtering pass through to BaseRepository, and
 * GetByKey finds one part by its OrderCodePartID.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class OrderCodePartRepository : BaseRepository<OrderCodePart>, IOrderCodePartRepository
    {
        public OrderCodePartRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<OrderCodePartLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<OrderCodePartLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.OrderCodePartLegacy GetByKey(int orderCodePartID)
        {
            // Matches only on OrderCodePartID. The part's related rows, such as options, are not
            // explicitly included here.
            return First(x => x.OrderCodePartID == orderCodePartID);
        }
    }
}
