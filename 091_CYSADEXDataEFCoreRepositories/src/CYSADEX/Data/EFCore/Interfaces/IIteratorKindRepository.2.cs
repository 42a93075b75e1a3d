/*
 * Declares a repository of IteratorKind records that adds lookup by an integer key.
 */
namespace CYSADEX.Data.EFCore.Interfaces
{
    using DataAccess.Interfaces;
    using Models;

    public interface IIteratorKindRepository : IRepository<IteratorKind>
    {
        IteratorKind GetByKey(int id);
    }
}
