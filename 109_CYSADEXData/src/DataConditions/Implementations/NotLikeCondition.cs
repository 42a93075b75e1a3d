/*
 * Negated pattern match. It reuses LikeCondition's validation and LINQ mapping, wraps the result
 * in Not, and supplies its own NOT LIKE SQL formats.
 */
using System;
using System.Data.Common;
using System.Globalization;
using System.Linq.Expressions;

namespace CYSADEX.Data.DataConditions.Implementations
{
    public class NotLikeCondition : LikeCondition
    {
        /// <summary>
        /// Holds its own copy of the placeholder because the base field is private.
        /// </summary>
        private readonly LikePlaceholder _NotPlaceholder;

        public NotLikeCondition(Enum field, string value, LikePlaceholder placeholder) : base(field, value, placeholder)
        {
            _NotPlaceholder = placeholder;
        }

        internal override string ToQueryInternal()
        {
            // Calls this class's own private format method, which hides the base method of the
            // same name.
            return string.Format(GetPlaceholderFormat(_NotPlaceholder), Field.ToString(), Value.ToString(CultureInfo.InvariantCulture).Replace("'", "''"));
        }

        internal override Expression GetConditionExpression(Expression left, Expression right)
        {
            // Negates the base result. For the value "%" the base gives a self-comparison that is
            // always true, so this matches nothing.
            return Expression.Not(base.GetConditionExpression(left, right));
        }

        /// <summary>
        /// Mirrors the base formats with NOT added. For example, Right with "ab" gives "Name NOT
        /// LIKE 'ab%'".
        /// </summary>
        private string GetPlaceholderFormat(LikePlaceholder placeholder)
        {
            switch (placeholder)
            {
                case LikePlaceholder.None:
                    return "{0} NOT LIKE '{1}'";
                case LikePlaceholder.Left:
                    return "{0} NOT  LIKE '%{1}'";
                case LikePlaceholder.Right:
                    return "{0} NOT LIKE '{1}%'";
                case LikePlaceholder.Both:
                    return "{0}  NOT LIKE '%{1}%'";
                default:
                    throw new NotImplementedException(string.Format("Unsupported enum value {0}.{1}.", typeof(LikeCondition).Name, Enum.GetName(typeof(LikeCondition), placeholder)));
            }
        }
    }
}
