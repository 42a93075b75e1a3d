/*
 * Common base for every where condition. Its public members wrap internal abstract ones, so
 * callers outside the assembly can build queries and expressions but only subclasses inside it can
 * implement them.
 */
using System.Linq.Expressions;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataConditions.Implementations
{
    public abstract class WhereConditionBase : IWhereCondition
    {
        internal abstract bool UseRawSqlInternal();

        internal abstract bool HasValidConditionInternal();
        /// <summary>
        /// Parameterized Where string
        /// </summary>
        /// <returns></returns>
        internal abstract string ToQueryInternal();

        internal abstract Expression ToExpressionInternal<T>(ParameterExpression parameter);

        public bool HasValidCondition()
        {
            return HasValidConditionInternal();
        }

        /// <summary>
        /// Parameterized Where string
        /// </summary>
        /// <returns></returns>
        public string ToQuery()
        {
            // Only the top-level call adds the WHERE keyword. Nested conditions call
            // ToQueryInternal, so for example EqualCondition on field Id with 5 gives " WHERE [Id]
            // = 5".
            return $" WHERE {ToQueryInternal()}";
        }

        public bool UseRawSql()
        {
            return UseRawSqlInternal();
        }

        public Expression ToExpression<T>(ParameterExpression parameter)
        {
            // The parameter is the lambda parameter for an item of type T. Its type decides which
            // properties the conditions can reach.
            return this.ToExpressionInternal<T>(parameter);
        }

    }

}
