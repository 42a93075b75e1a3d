using System;
using System.Linq.Expressions;

namespace CYSADEX.Data.DataConditions.Implementations
{
    /// <summary>
    /// Stores a null value; the right operand is ignored and always compared against null.
    /// </summary>
    public class NotNullCondition : ConditionBase
    {
        public NotNullCondition(Enum field) : base(field, (IConvertible)null) {}

        internal override Expression GetConditionExpression(Expression left, Expression right)
        {
            // Compares with an object-typed null, so the property type must be comparable with
            // object.
            return Expression.NotEqual(left, Expression.Constant(null, typeof (object)));
        }

        internal override string ToQueryInternal()
        {
            return $"[{Field.ToString()}] IS NOT NULL ";
        }
    }
}
