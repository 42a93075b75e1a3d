/*
 * Walks the predicate body recursively. Write turns each node into text, and DependsOn decides
 * whether a subtree reads the row. A subtree that does not read the row is compiled, run once and
 * passed to Literal. A NotSupportedException thrown at any depth unwinds to ToSql, which returns
 * null.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Linq.Expressions;

namespace CYSADEX.Data.DataSourceManager
{
    /// <summary>
    /// Writes the condition of a LINQ predicate as SQL text, with the values of captured variables
    /// in place, e.g. x => x.Serie == serie gives (Serie = 'TVR'). The repositories use the text as
    /// the cache key of a query. A predicate with a part it cannot write gives null.
    /// </summary>
    public static class WhereBuilder
    {
        /// <summary>
        /// Only these node types are written as infix operators. Any other binary node, such as
        /// modulo or coalesce, falls to the default branch, where it throws if it reads the row.
        /// </summary>
        private static readonly Dictionary<ExpressionType, string> Operators = new Dictionary<ExpressionType, string>
        {
            { ExpressionType.Equal, "=" }, { ExpressionType.NotEqual, "<>" },
            { ExpressionType.GreaterThan, ">" }, { ExpressionType.GreaterThanOrEqual, ">=" },
            { ExpressionType.LessThan, "<" }, { ExpressionType.LessThanOrEqual, "<=" },
            { ExpressionType.AndAlso, "AND" }, { ExpressionType.OrElse, "OR" },
            { ExpressionType.Add, "+" }, { ExpressionType.Subtract, "-" },
            { ExpressionType.Multiply, "*" }, { ExpressionType.Divide, "/" }
        };

        public static string ToSql<T>(Expression<Func<T, bool>> expression)
        {
            try
            {
                // The lambda's single parameter is taken as the row, and every column reference is
                // checked against it.
                return Write(expression.Body, expression.Parameters[0]);
            }
            catch (NotSupportedException)
            {
                return null;
            }
        }

        private static string Write(Expression e, ParameterExpression row)
        {
            switch (e)
            {
                case BinaryExpression b when Operators.ContainsKey(b.NodeType):
                    var right = Write(b.Right, row);
                    // Right is written first so that a null comparison can become IS NULL. For
                    // example, x.Name == null gives (Name IS NULL), and x.Name != null gives (Name
                    // IS NOT NULL). With null on the left, null == x.Name gives (NULL = Name).
                    if (right == "NULL" && (b.NodeType == ExpressionType.Equal || b.NodeType == ExpressionType.NotEqual))
                        return $"({Write(b.Left, row)} IS {(b.NodeType == ExpressionType.Equal ? "" : "NOT ")}NULL)";
                    return $"({Write(b.Left, row)} {Operators[b.NodeType]} {right})";
                case UnaryExpression u when u.NodeType == ExpressionType.Not:
                    return $"(NOT {Write(u.Operand, row)})";
                // Conversions are dropped, so an int column compared with a long or a nullable
                // value is written as the bare column name.
                case UnaryExpression u when u.NodeType == ExpressionType.Convert:
                    return Write(u.Operand, row);
                // Only a member read directly from the row becomes a column name. In x.A.B the
                // inner expression is x.A, not the parameter, so the node reaches the default
                // branch and throws.
                case MemberExpression m when m.Expression == row:
                    return m.Member.Name;
                // For example, x.Serie.StartsWith(prefix) with prefix "TV" gives (Serie LIKE
                // 'TV%').
                case MethodCallExpression c when c.Object != null && c.Object.Type == typeof(string) && c.Arguments.Count == 1 && DependsOn(c.Object, row):
                    // A null argument concatenates as empty text, so StartsWith with null gives
                    // LIKE '%'.
                    var pattern = Evaluate(c.Arguments[0]) as string;
                    switch (c.Method.Name)
                    {
                        case "StartsWith": return $"({Write(c.Object, row)} LIKE {Literal(pattern + "%")})";
                        case "EndsWith": return $"({Write(c.Object, row)} LIKE {Literal("%" + pattern)})";
                        case "Contains": return $"({Write(c.Object, row)} LIKE {Literal("%" + pattern + "%")})";
                    }
                    // Any other one-argument string method, such as Equals or IndexOf, makes the
                    // whole predicate unsupported.
                    throw new NotSupportedException();
                default:
                    if (DependsOn(e, row))
                        throw new NotSupportedException();
                    // A subtree that does not read the row, such as a captured variable or a
                    // constant, is evaluated now, so the text holds its current value.
                    return Literal(Evaluate(e));
            }
        }

        private static bool DependsOn(Expression e, ParameterExpression row)
        {
            var finder = new ParameterFinder(row);
            finder.Visit(e);
            return finder.Found;
        }

        private static object Evaluate(Expression e)
        {
            // Compiles and runs the subtree on every call, so each captured value in a predicate
            // costs one compilation.
            return Expression.Lambda(e).Compile().DynamicInvoke();
        }

        private static string Literal(object value)
        {
            // bool and DateTime are matched before IConvertible, which both also implement, so
            // true becomes 1 and dates get a fixed format. The invariant culture writes 1.5, never
            // 1,5.
            switch (value)
            {
                case null: return "NULL";
                // Single quotes are doubled, so it's becomes 'it''s'.
                case string s: return "'" + s.Replace("'", "''") + "'";
                case bool b: return b ? "1" : "0";
                case DateTime d: return "'" + d.ToString("yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture) + "'";
                case IConvertible c: return Convert.ToString(c, CultureInfo.InvariantCulture);
                default: throw new NotSupportedException();
            }
        }

        private class ParameterFinder : ExpressionVisitor
        {
            private readonly ParameterExpression _row;
            public bool Found { get; private set; }

            public ParameterFinder(ParameterExpression row) { _row = row; }

            protected override Expression VisitParameter(ParameterExpression node)
            {
                // The |= keeps Found true once any reference to the row has been met.
                Found |= node == _row;
                return node;
            }
        }
    }
}
