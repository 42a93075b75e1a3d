/*
 * Repository for order code options. Listing and filtering pass through to BaseRepository, and
 * GetByKey finds one option by its numeric OrderCodeOptionID.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class OrderCodeOptionRepository : BaseRepository<OrderCodeOption>, IOrderCodeOptionRepository
    {
        public OrderCodeOptionRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<OrderCodeOptionLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<OrderCodeOptionLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.OrderCodeOptionLegacy GetByKey(int orderCodeOptionID)
        {
            // Compares the argument with OrderCodeOptionID, not a column named Id, and no related
            // data is loaded with the row.
            return First(x => x.OrderCodeOptionID == orderCodeOptionID);
        }
    }
}
