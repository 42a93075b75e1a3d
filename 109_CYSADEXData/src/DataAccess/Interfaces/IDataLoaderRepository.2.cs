/*
 * Untyped loading contract that each repository interface here also carries: GetCondition and
 * GetSpecialFilter build IWhereCondition objects, and SingleWhere returns one object for a
 * condition.
 */
using CYSADEX.Data.DataConditions.Interfaces;
using System;
using System.Linq.Expressions;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IDataLoaderRepository
    {
        object SingleWhere(IWhereCondition conditions);

        IWhereCondition GetCondition(string fieldName, IConvertible value);

        IWhereCondition GetSpecialFilter();
    }
}
