/*
 * Membership test on one field against a fixed list of values. It renders a SQL "in" list and a
 * LINQ call to Contains on the stored list. Guid values are stored as strings.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;
using System.Globalization;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataConditions.Implementations
{
    public class InCondition : ConditionBase
    {
        public InCondition(Enum field, IEnumerable<Guid> values) : this(field, values.Select(v => v.ToString()))
        {
        }

        public InCondition(Enum field, IEnumerable<IConvertible> values) : base(field, values)
        {
            // Validation runs after the base constructor has copied the values.
            if (values == null) throw new ArgumentNullException("values");
            // An empty list is rejected because "in ()" would not be valid SQL.
            if (values.Count() == 0) throw new ArgumentException("values");
            // No element may be null or DBNull.
            if (values.Any(v => v == null || v.GetType() == typeof(DBNull))) throw new ArgumentNullException("values item");
            // Every element must have the same runtime type as the first, so mixing int and long
            // fails.
            if (!values.All(v => v.GetType() == values.First().GetType())) throw new ArgumentException("values types");
        }

        internal override Expression GetConditionExpression(Expression left, Expression right)
        {
            // Calls Contains on the stored list with the property as the argument. The right-hand
            // constant built from the first value is ignored.
            return Expression.Call(Expression.Constant(Values, Values.GetType()), "Contains", new Type[] { }, left);
        }

        internal override string ToQueryInternal()
        {
            var list = new List<string>();

            foreach (var value in Values)
            {
                // Strings and chars are quoted with single quotes doubled. Every other value is
                // converted to decimal.
                if (value.GetTypeCode() == TypeCode.Char || value.GetTypeCode() == TypeCode.String)
                {
                    list.Add(string.Format("'{0}'", value.ToString(CultureInfo.InvariantCulture).Replace("'", "''")));
                }
                else
                {
                    list.Add(string.Format(CultureInfo.InvariantCulture, "{0}", value.ToDecimal(CultureInfo.InvariantCulture)));
                }
            }
            // For example, ints 1, 2 and 3 on field Id give "[Id] in (1,2,3)".
            return string.Format("[{0}] in ({1})", Field.ToString(), string.Join(",", list));
        }
    }
}
