/*
 * Repository for IteratorKind that adds only a lookup by Id. Unlike the other repositories here,
 * it returns the IteratorKind model itself rather than a Legacy type.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DbHandling;
using CYSADEX.Data.EFCore.Interfaces;
using CYSADEX.Data.Models;
using CYSADEX.Log.Catalog;
using CYSADEX.Log.Catalog.Attributes;


namespace CYSADEX.Data.EFCore.Repositories
{
    public class IteratorKindRepository : BaseRepository<IteratorKind>, IIteratorKindRepository
    {
        public IteratorKindRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public IteratorKind GetByKey(int id)
        {
            return First(x => x.Id == id);
        }
    }
}
