// Stand-in for List & Label 23 (evrilix.ListLabel23): the optional table contracts (advanced
// filtering, table options) and the attributes by which a table tells the engine how to use it.
using System;

namespace evrilix.ListLabel23.DataProviders
{
    /// <summary>A table that takes a filter in its own syntax, translated from the engine's expressions.</summary>
    public interface IAdvancedFiltering
    {
        void ApplyAdvancedFilter(string filter, object[] parameters);
        object TranslateFilterSyntax(LlExpressionPart part, ref object name, int argumentCount, object[] arguments);
    }

    public enum TableOption
    {
        QueryIsDistinct
    }

    /// <summary>A table that takes options for its next query.</summary>
    public interface ISupportTableOptions
    {
        bool SetOption(TableOption option, object value);
        bool GetOption(TableOption option, ref object value);
    }

    /// <summary>When the engine reads a table's schema row.</summary>
    [Flags]
    public enum SchemaRowUsageMode
    {
        None = 0,
        Design = 1,
        Print = 2
    }

    [AttributeUsage(AttributeTargets.Class, Inherited = false)]
    public sealed class SchemaRowUsageModeAttribute : Attribute
    {
        public SchemaRowUsageModeAttribute(SchemaRowUsageMode mode)
        {
            Mode = mode;
        }

        public SchemaRowUsageMode Mode { get; }
    }

    /// <summary>The table takes its used identifiers only when it is queried.</summary>
    [AttributeUsage(AttributeTargets.Class, Inherited = false)]
    public sealed class TableSetUsedIdentifierDelayedModeAttribute : Attribute
    {
    }
}
