/*
 * Joins child conditions with logical OR, rendered as parenthesised SQL and folded into OrElse
 * nodes by OperatorBase.
 */
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataConditions.Implementations
{
    public class OrCondition : OperatorBase
    {
        public OrCondition(List<IWhereCondition> conditions) : base(conditions)
        {

        }
        public OrCondition(params IWhereCondition[] conditions) : base(conditions)
        {
        }

        internal override string ToQueryInternal()
        {
            // Conditions a and b give "(a OR b)". An empty list gives "()".
            return string.Format("({0})", string.Join(" OR ", Conditions.Select(c => c.ToQueryInternal())));
        }

        internal override Expression GetExpression(Expression left, Expression right)
        {
            // With a null left, the first child becomes the seed. After that, each child is joined
            // to the result so far with OrElse.
            return left == null ? right : Expression.OrElse(left, right);
        }
    }
}
