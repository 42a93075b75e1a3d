/*
 * Passes the db context to the base repository, which supplies every query for
 * OrderCodeOptionReference rows; nothing else is added.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.EFCore.Interfaces;

namespace CYSADEX.Data.EFCore.Repositories
{
	public partial class OrderCodeOptionReferenceRepository : BaseRepository<OrderCodeOptionReference>, IOrderCodeOptionReferenceRepository
	{
		public OrderCodeOptionReferenceRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}
	}
}
