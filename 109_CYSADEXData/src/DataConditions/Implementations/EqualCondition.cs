/*
 * Tests one field for equality, both as a SQL comparison with an inline literal and as
 * Expression.Equal. A Guid argument is stored as its string form, and ConditionBase parses it back
 * to the property's type.
 */
using System;
using System.Data.Common;
using System.Globalization;
using System.Linq.Expressions;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataConditions.Implementations
{
    public class EqualCondition : ConditionBase
    {
        public EqualCondition(Enum field, IConvertible value) : base(field, value)
        {            
        }

        public EqualCondition(Enum field, Guid value) : this(field, value.ToString())
        {
        }

        internal override Expression GetConditionExpression(Expression left, Expression right)
        {
            return Expression.Equal(left, right);
        }


        internal override string ToQueryInternal()
        {
            string result;

            // Null or DBNull renders as an "is null" test instead of "= null".
            if (Value == null || Value.GetTypeCode() == TypeCode.DBNull)
            {
                result = $"[{Field}] is null";
            }
            else if (Value.GetTypeCode() == TypeCode.Boolean)
            {
                // Booleans become a quoted 1 or 0, so true gives [Field] = '1'.
                result = $"[{Field}] = '{Convert.ToInt32(Value, CultureInfo.InvariantCulture)}'";
            }
            else if (Value.GetTypeCode() == TypeCode.Char || Value.GetTypeCode() == TypeCode.String)
            {
                // Single quotes are doubled, so the value it's renders as 'it''s'.
                result = $"[{Field}] = '{Value.ToString(CultureInfo.InvariantCulture).Replace("'", "''")}'";
            }
            else if (Value.GetTypeCode() == TypeCode.DateTime)
            {
                // Dates use a fixed ISO form with milliseconds, the same under every culture.
                result = $"[{Field}] = '{Convert.ToDateTime(Value, CultureInfo.InvariantCulture).ToString("yyyy-MM-ddTHH:mm:ss.fff", CultureInfo.InvariantCulture)}'";
            }
            else
            {
                // Other values use invariant formatting, so 1.5 never renders as 1,5.
                result = $"[{Field}] = {Value.ToString(CultureInfo.InvariantCulture)}";
            }
            return result;
        }
    }
}
