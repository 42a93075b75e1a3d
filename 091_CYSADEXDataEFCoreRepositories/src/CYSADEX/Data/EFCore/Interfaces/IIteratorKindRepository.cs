/*
 * Extends the generic and data-loader repository contracts with an IteratorKind lookup by integer
 * key.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Interfaces
{
    public interface IIteratorKindRepository : IRepository<IteratorKind>, IDataLoaderRepository
    {
        IteratorKind GetByKey(int id);
    }
}
