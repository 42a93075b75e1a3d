using System;
using System.Data;

#pragma warning disable 1591

namespace evrilix.ListLabel23.DataProviders
{
    /// <summary>
    /// References event arguments for resolving downstream labeling provider-specified filter expression syntax
    /// related events.
    /// </summary>
    public sealed class TranslateFilterSyntaxEventArgs : EventArgs
    {
        /// <summary>
        /// Keeps callers on the full constructor.
        /// </summary>
        private TranslateFilterSyntaxEventArgs()
        {
            
        }

        /// <summary>
        /// Provides the kind of expression part this event is related to.
        /// </summary>
        public LlExpressionPart Part { get; private set; }

        /// <summary>
        /// Provides the count of arguments available here if the current expression part object is of type
        /// <see cref="LlExpressionPart.Function"/> or <see cref="LlExpressionPart.Operator"/>.
        /// </summary>
        public int ArgumentCount { get; private set; }

        /// <summary>
        /// Provides name parameter that is provided if the current expression part
        /// is of type <see cref="LlExpressionPart.Placeholder"/> or <see cref="LlExpressionPart.CaseParameter"/>,
        /// otherwise <c>null</c>.
        /// </summary>
        public object Name { get; private set; }

        /// <summary>
        /// Provides a list of arguments to the expression part.
        /// </summary>
        public object[] Arguments { get; private set; }

        /// <summary>
        /// Gets or sets the target provider-specific expression for the current source filter expression.
        /// </summary>
        public object Result { get; set; }

        /// <summary>
        /// Flag that is set to <c>true</c> when these event arguments have been handled.
        /// Must be set to <c>false</c> otherwise.
        /// </summary>
        public bool Handled { get; set; }

        /// <summary>
        /// Constructor for <see cref="TranslateFilterSyntaxEventArgs"/>
        /// </summary>
        /// <param name="part">Expression part</param>
        /// <param name="argumentCount">Count of arguments</param>
        /// <param name="name">Name parameter</param>
        /// <param name="arguments">Arguments</param>
        /// <param name="result">Target provider-specific expression for the current source filter expression</param>
        public TranslateFilterSyntaxEventArgs(LlExpressionPart part, int argumentCount, object name, object[] arguments, object result)
        {
            Arguments = arguments;
            ArgumentCount = argumentCount;
            Name = name;
            Part = part;
            Result = result;
            // Starts as unhandled. A handler sets it together with Result.
            Handled = false;
        }
    }

    /// <summary>
    /// Provides event arguments for the <see cref="DbConnectionDataProvider.AddDbCommand">AddDbCommand</see> event.
    /// </summary>
    public class AddDbCommandEventArgs : EventArgs
    {
        /// <summary>
        /// Gets the name of table where the data from this command will be added to.
        /// </summary>
        public string TableName { get; private set; }

        /// <summary>
        /// Gets the underlying command.
        /// </summary>
        public IDbCommand DbCommand { get; private set; }

        /// <summary>
        /// Creates a new instance of this class.
        /// </summary>
        /// <param name="dbCommand">The underlying command being added.</param>
        /// <param name="tableName">The table where the data from this command will be added to.</param>
        public AddDbCommandEventArgs(IDbCommand dbCommand, string tableName)
        {
            DbCommand = dbCommand;
            TableName = tableName;
        }
    }

    /// <summary>
    /// Provides event arguments for the <see cref="DbConnectionDataProvider.ExecuteDbCommand">ExecuteDbCommand</see> event.
    /// </summary>
    public sealed class ExecuteDbCommandEventArgs : EventArgs
    {
        /// <summary>
        /// Gets or sets the command being executed.
        /// </summary>
        public IDbCommand Command { get; set; }

        /// <summary>
        /// Instances are built only with a command, though handlers may still replace Command
        /// through its setter.
        /// </summary>
        private ExecuteDbCommandEventArgs()
        {
        }

        /// <summary>
        /// Creates a new instance of this class.
        /// </summary>
        /// <param name="command">The command being executed.</param>
        public ExecuteDbCommandEventArgs(IDbCommand command)
        {
            Command = command;
        }
    }

    /// <summary>
    /// Carries an aggregate function to its database-specific name. PhysicalName stays null until a
    /// handler sets it.
    /// </summary>
    internal sealed class GetNativeAggregateFunctionNameEventArgs : EventArgs
    {
        public NativeAggregateFunction AggregateFunction { get; private set; }

        public string PhysicalName { get; set; }

        public GetNativeAggregateFunctionNameEventArgs(NativeAggregateFunction aggregateFunction)
        {
            AggregateFunction = aggregateFunction;
        }
    }

    /// <summary>
    /// Provides event arguments for the <see cref="DbConnectionDataProvider.DefineTable">DefineTable</see> event.
    /// </summary>
    public sealed class DefineTableEventArgs : EventArgs
    {
        /// <summary>
        /// Set to <c>true</c> to keep the table or relation out of the metadata.
        /// </summary>
        public bool Suppress { get; set; }

        /// <summary>
        /// Gets the name of the table about to be added.
        /// </summary>
        public string TableName { get; private set; }

        /// <summary>
        /// Gets the schema of the table about to be added.
        /// </summary>
        public string TableSchema { get; private set; }

        /// <summary>
        /// Creates a new instance of this class.
        /// </summary>
        /// <param name="tableName">The table name.</param>
        /// <param name="tableSchema">The table schema.</param>
        public DefineTableEventArgs(string tableName, string tableSchema)
        {
            // TableName may already carry the schema prefix, for example "dbo.Orders" with
            // TableSchema "dbo". Suppress starts false.
            TableName = tableName;
            TableSchema = tableSchema;
        }
    }
}
