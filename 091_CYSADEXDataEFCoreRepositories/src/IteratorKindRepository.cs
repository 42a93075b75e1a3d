/*
 * Exposes IteratorKind rows through the inherited base repository, adding one lookup that returns
 * the first row whose Id matches.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.EFCore.Interfaces;

namespace CYSADEX.Data.EFCore.Repositories
{
	public partial class IteratorKindRepository : BaseRepository<IteratorKind>, IIteratorKindRepository
	{
		public IteratorKindRepository(CysadexCoreDbContext dbContext) : base(dbContext)
		{
		}

		public IteratorKind GetByKey(int id)
		{
			return First(x => x.Id == id);
		}
	}
}
