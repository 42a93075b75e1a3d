/*
 * Base read contract for most repositories here: every row of T, or only rows that match an
 * IWhereCondition.
 */
using CYSADEX.Data.DataConditions.Interfaces;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IRepository<T> : IDataLoaderRepository
    {
        IEnumerable<T> GetAll();
        IEnumerable<T> Where(IWhereCondition conditions);
    }
}
