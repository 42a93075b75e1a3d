using System;
using System.Linq.Expressions;

namespace CYSADEX.Data.DataConditions.Implementations
{
    /// <summary>
    /// Stores a null value; the right operand is the null constant of the property's type.
    /// </summary>
    public class NullCondition : ConditionBase
    {
        public NullCondition(Enum field) : base(field, (IConvertible)null) {}

        internal override Expression GetConditionExpression(Expression left, Expression right)
        {
            return Expression.Equal(left, right);
        }

        internal override string ToQueryInternal()
        {
            return $"[{Field.ToString()}] IS NULL ";
        }
    }
}
