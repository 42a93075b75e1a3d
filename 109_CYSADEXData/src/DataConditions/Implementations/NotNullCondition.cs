using System;
using System.Linq.Expressions;

namespace CYSADEX.Data.DataConditions.Implementations
{
    /// <summary>
    /// Stores a null value; the right operand is the null constant of the property's type.
    /// </summary>
    public class NotNullCondition : ConditionBase
    {
        public NotNullCondition(Enum field) : base(field, (IConvertible)null) {}

        internal override Expression GetConditionExpression(Expression left, Expression right)
        {
            return Expression.NotEqual(left, right);
        }

        internal override string ToQueryInternal()
        {
            return $"[{Field.ToString()}] IS NOT NULL ";
        }
    }
}
