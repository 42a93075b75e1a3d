/*
 * Pattern match on a string field. The placeholder says where the SQL % wildcard goes, and the
 * LINQ form maps that to equality, EndsWith, StartsWith or Contains.
 */
using System;
using System.Data.Common;
using System.Globalization;
using System.Linq.Expressions;
using System.Reflection;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataConditions.Implementations
{
    public class LikeCondition : ConditionBase
    {
        /// <summary>
        /// Chooses the wildcard position. None means an exact match.
        /// </summary>
        private LikePlaceholder _Placeholder;

        public LikeCondition(Enum field, string value, LikePlaceholder placeholder = LikePlaceholder.None) : base(field, value)
        {
            // A null or DBNull pattern is rejected before the placeholder is stored.
            if (Value == null)
                throw new ArgumentNullException("value");
            if (Value.GetTypeCode() == TypeCode.DBNull)
                throw new ArgumentException("value");

            this._Placeholder = placeholder;
        }

        internal override Expression GetConditionExpression(Expression left, Expression right)
        {
            // A bare "%" matches everything, so it compares the property with itself.
            // ConditionBase has already turned the right side into a null constant for this value.
            if (Value.Equals("%"))
                return Expression.Equal(left, left);

            switch (_Placeholder)
            {
                case LikePlaceholder.None:
                    return Expression.Equal(left, right);
                // A leading wildcard, as in '%ab', means the text must end with the value.
                case LikePlaceholder.Left:
                    return Expression.Call(left, typeof(string).GetMethod("EndsWith", new Type[] { typeof(string) }), right);
                // A trailing wildcard, as in 'ab%', means the text must start with the value.
                case LikePlaceholder.Right:
                    return Expression.Call(left, typeof(string).GetMethod("StartsWith", new Type[] { typeof(string) }), right);
                case LikePlaceholder.Both:
                    return Expression.Call(left, typeof(string).GetMethod("Contains", new Type[] { typeof(string) }), right);
                default:
                    throw new ArgumentOutOfRangeException();
            }
        }

        internal override string ToQueryInternal()
        {
            // The field is not bracketed here, unlike the other conditions. Name with "ab" and
            // Right gives "Name LIKE 'ab%'".
            return string.Format(GetPlaceholderFormat(_Placeholder), Field.ToString(), Value.ToString(CultureInfo.InvariantCulture).Replace("'", "''"));
        }

        /// <summary>
        /// Private, so NotLikeCondition defines its own version rather than overriding this one.
        /// </summary>
        private string GetPlaceholderFormat(LikePlaceholder placeholder)
        {
            switch (placeholder)
            {
                case LikePlaceholder.None:
                    return "{0} LIKE '{1}'";
                case LikePlaceholder.Left:
                    return "{0} LIKE '%{1}'";
                case LikePlaceholder.Right:
                    return "{0} LIKE '{1}%'";
                case LikePlaceholder.Both:
                    return "{0} LIKE '%{1}%'";
                default:
                    throw new NotImplementedException(string.Format("Unsupported enum value {0}.{1}.", typeof(LikeCondition).Name, Enum.GetName(typeof(LikeCondition), placeholder)));
            }
        }
    }
}
