/*
 * Read-write repository contract: besides the IRepository reads it creates, attaches, adds,
 * updates and removes entities of T, while SaveChanges is a separate call with no arguments.
 */
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IUpdatableRepository<T>: IRepository<T>, IDataLoaderRepository
    {
        T CreateEntity();
        void AttachEntity(T entity);
        void RemoveRange(IEnumerable<T> range);
        /// <summary>
        /// Unlike RemoveRange, this returns a sequence of T to the caller.
        /// </summary>
        IEnumerable<T> AddRange(IEnumerable<T> range);
        void Update(T entity);
        void SaveChanges();
    }
}
