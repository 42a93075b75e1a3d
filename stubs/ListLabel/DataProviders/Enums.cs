// Stand-in for List & Label 23 (evrilix.ListLabel23): enumerations and attributes of the
// data-provider layer (filter expression parts, aggregate functions, command kinds, thread safety).
using System;

namespace evrilix.ListLabel23
{
    /// <summary>Kind of a part of a filter expression that a provider translates.</summary>
    public enum LlExpressionPart
    {
        Unknown, Boolean, Number, Text, Date, Field, Function, Operator, Placeholder, CaseParameter,
        VariableRow, DataItemRow, ExpressionRow, SummaryVariableRow,
        UnaryOperatorSign, UnaryOperatorNegation,
        BinaryOperatorAdd, BinaryOperatorSubtract, BinaryOperatorMultiply, BinaryOperatorDivide, BinaryOperatorModulo,
        RelationXor, RelationOr, RelationAnd, RelationEqual, RelationNotEqual,
        RelationLessThan, RelationLessThanOrEqual, RelationGreaterThan, RelationGreaterThanOrEqual
    }
}

namespace evrilix.ListLabel23.DataProviders
{
    /// <summary>Aggregate functions a SQL provider computes on the database; the name upper-cased is the SQL function.</summary>
    public enum NativeAggregateFunction
    {
        Sum,
        Count,
        Min,
        Max,
        Avg
    }

    /// <summary>Kind of database a command belongs to.</summary>
    public enum DbCommandType
    {
        Generic,
        SqlCommand,
        MySqlCommand,
        AccessCommand,
        AdomdCommand,
        PostgresSQLCommand,
        OracleCommand
    }

    /// <summary>How far a provider may be used from several threads.</summary>
    public enum DataProviderThreadSafeness
    {
        None,
        Partial,
        Full
    }

    [AttributeUsage(AttributeTargets.Class, Inherited = false)]
    public sealed class DataProviderThreadSafenessAttribute : Attribute
    {
        public DataProviderThreadSafeness DataProviderThreadSafeness { get; set; }
    }
}
