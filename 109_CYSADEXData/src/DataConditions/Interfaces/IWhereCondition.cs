/*
 * Models a filter that renders either as query text through ToQuery or as an expression built over
 * a supplied parameter; IRepository.Where takes one.
 */
using System.Linq.Expressions;

namespace CYSADEX.Data.DataConditions.Interfaces
{
    public interface IWhereCondition
    {
        bool UseRawSql();
        bool HasValidCondition();
        string ToQuery();
        Expression ToExpression<T>(ParameterExpression parameter);
    }
}
