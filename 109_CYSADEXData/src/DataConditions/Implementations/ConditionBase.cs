/*
 * Base for comparisons on a single field. It holds an enum that names the column and a list of
 * values, and turns them into a LINQ expression over an item type. ToExpressionInternal finds the
 * property, builds a typed right-hand constant from the first value, and passes both sides to the
 * subclass's GetConditionExpression. SQL text comes from each subclass's ToQueryInternal.
 * HasValidConditionInternal is true only when the field's enum member name is Valid.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataConditions.Implementations
{
    public abstract class ConditionBase : WhereConditionBase
    {
        /// <summary>
        /// Enum member whose name serves both as the SQL column name and as the key for finding the
        /// matching property.
        /// </summary>
        internal Enum _Field;

        /// <summary>
        /// Values to check
        /// </summary>
        internal List<IConvertible> _Values;

        private ConditionBase()
        {
        }

        public ConditionBase(Enum field, IConvertible value)
        {
            this._Field = field;
            this._Values = new List<IConvertible>();
            // In the single-value form, Value and Values read the same one-element list. A null
            // value is stored as that element.
            this._Values.Add(value);
        }

        public ConditionBase(Enum field, IEnumerable<IConvertible> values)
        {

            this._Field = field;
            // The sequence is copied, so later changes to the caller's collection are not seen.
            this._Values = new List<IConvertible>(values);
        }

        public Enum Field
        {
            get
            {
                return _Field;
            }
        }

        public IConvertible Value
        {
            get
            {
                // Always returns the first stored value, and throws if the list is empty.
                return _Values[0];
            }
        }

        public IEnumerable<IConvertible> Values
        {
            get
            {
                return _Values;
            }
        }

        /// <summary>
        /// Get Condition Expression
        /// </summary>
        /// <param name="left"></param>
        /// <param name="right"></param>
        /// <returns></returns>
        internal abstract Expression GetConditionExpression(Expression left, Expression right);

        /// <summary>
        /// Where string
        /// </summary>
        /// <returns></returns>
        internal abstract override string ToQueryInternal();

        internal override bool UseRawSqlInternal()
        {
            return false;
        }

        internal override bool HasValidConditionInternal()
        {
            // Compares the enum member name with Valid, case-sensitively.
            return this._Field.ToString().Equals("Valid");
        }

        /// <summary>
        /// Get condition property expression
        /// </summary>
        /// <param name="parameter"></param>
        /// <returns></returns>
        private MemberExpression GetPropertyExpression(ParameterExpression parameter, Enum field)
        {
            // A property whose Column attribute name equals the field name wins. Otherwise the
            // first property whose own name matches the field ignoring case is used, so field Id
            // matches property ID.
            var propertyInfo = parameter.Type.GetProperties().Where(x =>
            {
                var columnAttribute = (ColumnAttribute) x.GetCustomAttribute(typeof(ColumnAttribute));
                return columnAttribute != null && !string.IsNullOrWhiteSpace(columnAttribute.Name) && columnAttribute.Name.Equals(field.ToString());
            }).FirstOrDefault() ?? parameter.Type.GetProperties().FirstOrDefault(x => x.Name.Equals(field.ToString(), StringComparison.CurrentCultureIgnoreCase));

            return Expression.Property(parameter, propertyInfo.Name);
        }

        /// <summary>
        /// Expression bulding
        /// </summary>
        /// <typeparam name="T"></typeparam>
        /// <param name="parameter"></param>
        /// <returns></returns>
        internal override Expression ToExpressionInternal<T>(ParameterExpression parameter)
        {
            // A blank field name leaves no property side, and only the null branch below can
            // handle that.
            var propertyExp = string.IsNullOrWhiteSpace(Field.ToString()) ? null : GetPropertyExpression(parameter, Field); ;
            Expression right;
            Expression left = propertyExp;

            // Null, DBNull and the "%" wildcard all turn into a null constant of the property's
            // (nullable) type instead of a typed value.
            if (Value == null || Value is DBNull || Value.ToString().Equals("%"))
            {
                // Picks a type that can hold null. A non-nullable value type such as int is lifted
                // to int?, a nullable or reference type is kept, and object is used when there is
                // no property.
                var nullType = propertyExp == null ? typeof(object) : propertyExp.Type.IsValueType && Nullable.GetUnderlyingType(propertyExp.Type) == null ? typeof(Nullable<>).MakeGenericType(propertyExp.Type) : propertyExp.Type;
                // A comparison with a null constant needs both sides to have the same type, so the
                // property is converted to the lifted type.
                if (propertyExp != null && nullType != propertyExp.Type)
                    left = Expression.Convert(propertyExp, nullType);
                right = Expression.Constant(null, nullType);
            }
            else
            {
                if (propertyExp == null)
                    throw new ArgumentNullException("Property " + Field.ToString() + " not found");

                var propertyType = propertyExp.Type;
                // A value of exactly the property's type is used as it is. Any other value is
                // converted through its string form.
                if (propertyType != Value.GetType())
                {
                    // For example, a decimal property with the int value 5 gives "5", which the
                    // decimal converter parses to 5m. A Guid stored as a string is parsed back to
                    // a Guid.
                    right = Expression.Convert(Expression.Constant(TypeDescriptor.GetConverter(propertyType).ConvertFrom(Value.ToString())), propertyExp.Type);
                }
                else
                {
                    right = Expression.Constant(Value);
                }
            }

            // The subclass chooses the operator that joins the two sides.
            return GetConditionExpression(left, right);
        }
    }
}
