/*
 * Repository for order code option references that adds nothing beyond BaseRepository's own
 * members and a constructor that passes on the database context.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.EFCore.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class OrderCodeOptionReferenceRepository : BaseRepository<OrderCodeOptionReference>, IOrderCodeOptionReferenceRepository
    {
        public OrderCodeOptionReferenceRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }
    }
}
