/*
 * Repository for order code option rows keyed by a numeric Id. Listing and filtering pass through
 * to BaseRepository, and GetByKey finds a single row.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class OrdercodeOptionsRepository : BaseRepository<OrdercodeOptions>, IOrdercodeOptionsRepository
    {
        public OrdercodeOptionsRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<OrdercodeOptionsLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<OrdercodeOptionsLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.OrdercodeOptionsLegacy GetByKey(int iD)
        {
            // The iD argument is compared with the entity's Id column through the base class's
            // First.
            return First(x => x.Id == iD);
        }
    }
}
