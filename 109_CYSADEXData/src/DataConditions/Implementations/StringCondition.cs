/*
 * Carries a literal SQL fragment as its value and marks itself as needing raw SQL. It offers no
 * LINQ form.
 */
using System;
using System.Data.Common;
using System.Linq.Expressions;

namespace CYSADEX.Data.DataConditions.Implementations
{
    public class StringCondition : ConditionBase
    {
        public StringCondition(Enum field, IConvertible value) : base(field, value)
        {
            // A DBNull value is rejected.
            if (Value.GetType() == typeof(DBNull))
                throw new ArgumentException("value");
        }

        internal override Expression GetConditionExpression(Expression left, Expression right)
        {
            throw new NotImplementedException();
        }

        internal override bool UseRawSqlInternal()
        {
            // Always true, so any AND or OR group that contains this condition also reports raw
            // SQL.
            return true;
        }

        internal override string ToQueryInternal()
        {
            // The text is passed through unchanged. A value that is not a string renders as empty.
            return Value.GetType() == typeof(string) ? Value.ToString() : "";
        }
    }
}
