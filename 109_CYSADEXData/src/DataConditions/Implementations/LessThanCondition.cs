/*
 * Less-than test on one field, optionally inclusive. It mirrors GreaterThanCondition with < and <=
 * in both SQL and the LINQ expression.
 */
using System;
using System.Globalization;
using System.Linq.Expressions;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataConditions.Implementations
{
    public class LessThanCondition : ConditionBase
    {
        private bool _IncludeEquals;

        public LessThanCondition(Enum field, IConvertible value) : base(field, value)
        {
            // The value has already been stored by the base constructor. Null and DBNull are
            // rejected because a bound is required.
            if (Value == null)
                throw new ArgumentNullException("value");
            if (Value.GetTypeCode() == TypeCode.DBNull)
                throw new ArgumentException("value");
        }

        public LessThanCondition(Enum field, IConvertible value, bool includeEquals) : this(field, value)
        {
            // False by default, which gives a strict comparison. Only the three-argument
            // constructor can turn on the inclusive form.
            _IncludeEquals = includeEquals;
        }

        internal override Expression GetConditionExpression(Expression left, Expression right)
        {
            // The flag chooses between LessThan and LessThanOrEqual.
            return !_IncludeEquals ? Expression.LessThan(left, right) : Expression.LessThanOrEqual(left, right);
        }

        internal override string ToQueryInternal()
        {
            string result;
            // The same flag decides the SQL operator, for example "<=" when it is true.
            var compareCondition = _IncludeEquals ? "<=" : "<";

            // Character and string values are quoted, with embedded single quotes doubled.
            if (Value.GetTypeCode() == TypeCode.Char || Value.GetTypeCode() == TypeCode.String)
            {
                result = $"[{Field.ToString()}] {compareCondition} '{Value.ToString(CultureInfo.InvariantCulture).Replace("'", "''")}'";
            }
            else if (Value.GetTypeCode() == TypeCode.DateTime)
            {
                // Dates are quoted in an unambiguous ISO 8601 form independent of locale.
                result = $"[{Field.ToString()}] {compareCondition} '{Value.ToDateTime(CultureInfo.InvariantCulture).ToString("yyyy-MM-ddTHH:mm:ss.fff", CultureInfo.InvariantCulture)}'";
            }
            else
            {
                // Numbers and other convertible values go through decimal, so 2.50 renders
                // invariantly as 2.50. Values that cannot convert to decimal throw.
                result = $"[{Field.ToString()}] {compareCondition} {Value.ToDecimal(CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)}";
            }
            return result;
        }
    }
}
