using System;
using System.Data.Common;
using System.Globalization;
using System.Linq.Expressions;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataConditions.Implementations
{
    public class NotEqualCondition : ConditionBase
    {
        public NotEqualCondition(Enum field, IConvertible value) : base(field, value)
        {
        }

        /// <summary>
        /// Guids are compared as strings, matching EqualCondition.
        /// </summary>
        public NotEqualCondition(Enum field, Guid value) : this(field, value.ToString())
        {
        }

        internal override Expression GetConditionExpression(Expression left, Expression right)
        {
            return Expression.NotEqual(left, right);
        }

        internal override string ToQueryInternal()
        {
            string result;

            // A null value renders IS NOT NULL, so not-equal-to-null means "has a value".
            if (Value == null || Value.GetTypeCode() == TypeCode.DBNull)
            {
                result = $"[{Field.ToString()}] IS NOT NULL";
            }
            else if (Value.GetTypeCode() == TypeCode.Boolean)
            {
                // Booleans become a quoted 1 or 0, as in EqualCondition.
                result = $"[{Field.ToString()}] <> '{Convert.ToInt32(Value, CultureInfo.InvariantCulture)}'";
            }
            else if (Value.GetTypeCode() == TypeCode.Char || Value.GetTypeCode() == TypeCode.String)
            {
                result = $"[{Field.ToString()}] <> '{Value.ToString(CultureInfo.InvariantCulture).Replace("'", "''")}'";
            }
            else if (Value.GetTypeCode() == TypeCode.DateTime)
            {
                result = $"[{Field.ToString()}] <> '{Value.ToDateTime(CultureInfo.InvariantCulture).ToString("yyyy-MM-ddTHH:mm:ss.fff", CultureInfo.InvariantCulture)}'";
            }
            else
            {
                // Numeric values go through ToDecimal with invariant culture.
                result = $"[{Field.ToString()}] <> {Value.ToDecimal(CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)}";
            }
            return result;
        }
    }
}
