/*
 * Base for logical operators over a list of child conditions. ToExpressionInternal folds the
 * children's expression trees in order through the subclass's GetExpression. The raw-SQL and
 * valid-condition flags are true when any child reports them.
 */
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.DataConditions.Implementations
{
    public abstract class OperatorBase : WhereConditionBase
    {
        /// <summary>
        /// One list, shared by the public Condition property and the internal Conditions property.
        /// </summary>
        private List<WhereConditionBase> _conditions;

        /// <summary>
        /// List of conditions
        /// </summary>
        public List<WhereConditionBase> Condition
        {
            get { return this._conditions; }
            set { this._conditions = value; }
        }

        private OperatorBase()
        {
        }

        public OperatorBase(List<IWhereCondition> conditions)
        {
            // Each child is cast with "as", so an IWhereCondition that is not a WhereConditionBase
            // is stored as a null entry.
            this._conditions = new List<WhereConditionBase>(conditions.Select(condition => condition as WhereConditionBase));
        }

        public OperatorBase(params IWhereCondition[] conditions)
        {
            this._conditions = new List<WhereConditionBase>(conditions.Select(condition => condition as WhereConditionBase));
        }

        /// <summary>
        /// List of conditions
        /// </summary>
        internal List<WhereConditionBase> Conditions
        {
            get { return this._conditions; }
        }

        internal override Expression ToExpressionInternal<T>(ParameterExpression parameter)
        {
            // Starts as null, so the first child's expression becomes the seed. With no children
            // the result stays null.
            Expression expression = null;

            foreach (var condition in this._conditions)
                expression = GetExpression(expression, condition.ToExpression<T>(parameter));

            return expression;
        }

        /// <summary>
        /// Get Conditions Expression Expression
        /// </summary>
        /// <param name="left"></param>
        /// <param name="right"></param>
        /// <returns></returns>
        internal abstract Expression GetExpression(Expression left, Expression right);

        internal override bool UseRawSqlInternal()
        {
            // A single child that needs raw SQL is enough to make the whole group need it.
            return this._conditions.Any(x => x.UseRawSql());
        }

        internal override bool HasValidConditionInternal()
        {
            // True if any child, at any nesting depth, has a field named Valid.
            return this._conditions.Any(x => x.HasValidCondition());
        }
    }
}
