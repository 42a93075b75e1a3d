/*
 * Joins child conditions with logical AND: as SQL text wrapped in parentheses, and as a LINQ
 * expression tree built by the fold loop in OperatorBase.
 */
using System.Collections.Generic;
using System.Data;
using System.Linq;
using System.Data.Common;
using System.Linq.Expressions;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataConditions.Implementations
{
	public class AndCondition : OperatorBase
	{
		public AndCondition(List<IWhereCondition> conditions) : base(conditions)
		{

		}

		public AndCondition(params IWhereCondition[] conditions) : base(conditions)
		{
		}

		internal override string ToQueryInternal()
		{
			// Children are rendered without the WHERE prefix, so conditions a and b give "(a AND
			// b)".
			return string.Format("({0})", string.Join(" AND ", Conditions.Select(c => c.ToQueryInternal())));
		}

		internal override Expression GetExpression(Expression left, Expression right)
		{
			// A null left means this is the first child, which becomes the starting value of the
			// fold.
			return left == null ? right : Expression.AndAlso(left, right);
		}
	}
}
