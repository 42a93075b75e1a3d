/*
 * Greater-than test on one field, optionally inclusive. It renders as SQL with > or >= and as the
 * matching LINQ comparison.
 */
using System;
using System.Globalization;
using System.Linq.Expressions;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataConditions.Implementations
{
    public class GreaterThanCondition : ConditionBase
    {
        private bool _IncludeEquals;

        public GreaterThanCondition(Enum field, IConvertible value) : base(field, value)
        {
            // Runs after the base constructor has stored the value, and refuses null and DBNull
            // because both outputs need a real value to compare against.
            if (Value == null)
                throw new ArgumentNullException("value");
            if (Value.GetTypeCode() == TypeCode.DBNull)
                throw new ArgumentException("value");
        }

        public GreaterThanCondition(Enum field, IConvertible value, bool includeEquals) : this(field, value)
        {
            // Set after the chained constructor has validated the value. The two-argument form
            // leaves it false, which makes the test strict.
            _IncludeEquals = includeEquals;
        }

        internal override Expression GetConditionExpression(Expression left, Expression right)
        {
            // The flag chooses between the strict and the inclusive node.
            return !_IncludeEquals ? Expression.GreaterThan(left, right) : Expression.GreaterThanOrEqual(left, right);
        }

        internal override string ToQueryInternal()
        {
            string result;
            // The same flag picks the SQL operator text.
            var compareCondition = _IncludeEquals ? ">=" : ">";
            if (Value.GetTypeCode() == TypeCode.Char || Value.GetTypeCode() == TypeCode.String)
            {
                result = string.Format("[{0}] {1} '{2}'", Field.ToString(), compareCondition, Value.ToString(CultureInfo.InvariantCulture).Replace("'", "''"));
            }
            else if (Value.GetTypeCode() == TypeCode.DateTime)
            {
                result = string.Format("[{0}] {1} '{2}'", Field.ToString(), compareCondition, Value.ToDateTime(CultureInfo.InvariantCulture).ToString("yyyy-MM-ddTHH:mm:ss.fff", CultureInfo.InvariantCulture));
            }
            else
            {
                // Every other type is converted to decimal and formatted invariantly, so int 3
                // gives [Field] > 3. A value that cannot convert to decimal throws here.
                result = string.Format(CultureInfo.InvariantCulture, "[{0}] {1} {2}", Field.ToString(), compareCondition, Value.ToDecimal(CultureInfo.InvariantCulture));
            }
            return result;
        }
    }
}
