using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Data;
using System.Linq;
using System.Runtime.InteropServices;
using System.Security;
using System.Text.RegularExpressions;
using evrilix.ListLabel23.DataProviders.SqlTokenizer;
using Irony.Parsing;

namespace evrilix.ListLabel23.DataProviders
{
    /// <summary>
    /// The DbCommandSetDataProvider allows the access to database tables and supports leveraging the 
    /// query optimization performed by the database server.
    /// </summary>
    /// <summary lang="de">
    /// Der DbCommandSetDataProvider ermöglicht den Zugriff auf Datenbanktabellen und unterstützt das Optimieren der von diesem Zugriff
    /// erzeugten SQL-Abfragen durch den Datenbankserver.
    /// </summary>
#pragma warning disable CA2100 // Review SQL queries for security vulnerabilities
    [DataProviderThreadSafeness(DataProviderThreadSafeness = DataProviderThreadSafeness.Full)]
    public sealed partial class DbCommandSetDataProvider : IDataProvider, ICanHandleUsedIdentifiers, IDisposable, ISupportsLogger
    {
        #region member variables
        /// <summary>
        /// Allowed characters for table, column and schema names: Unicode letters and digits,
        /// space, tab, dot, hyphen, underscore, $, % and &amp;. Quotes, brackets and backticks are
        /// rejected, and the + means an empty string never matches.
        /// </summary>
        private const string REGEX_TABLE_NAME = @"^[\p{L}\p{N} \.\-_\$%&\t]+$";
        private bool _disposed;
        private bool _minimalSelect;
        private ILlLogger _logger;

        #region Parameters with getters + setters

        /// <summary>
        /// Gets or sets a value indicating whether the legacy regex-based SQL tokenizer is used instead of the grammar-based one.
        /// </summary>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool UseLegacyRegexSqlTokenizer { get; set; }

        /// <summary>
        /// returns a value indicating if the parent rows can be queried from the data provider. Set via ListLabel project designer Wizard or in code.
        /// </summary>
        public bool SupportGetParentRow { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether the data provider supports sorting.
        /// </summary>
        public bool SupportSorting { get; set; }

        /// <summary>
        /// Gets a value indicating if the data provider supports counting rows.
        /// </summary>
        public bool SupportGetCount { get; set; }

        /// <summary>
        /// Gets a value indicating whether the method is case sensitive or not.
        /// </summary>
        public bool CaseSensitive { get; set; }

        /// <summary>
        /// Gets a value indicating whether this JOIN will be added to USE FOR PARENT ROW LOOK-UP
        /// </summary>
        public bool UseJoinsForParentRow { get; set; }

        /// <summary>
        /// Gets a value that indicates whether this data provider supports any base table. If false,
        /// the first table returned by GetTables is the base table.
        /// </summary>
        public bool SupportsAnyBaseTable => true;

        /// <summary>
        /// Gets or sets a value indicating whether minimal SQL queries are to be used for this command instance. 
        /// The MinimalSelect property is only allowed to be used with DbCommand queries, which do not contain
        /// user-defined subqueries or joins. Commands to stored procedures are completely unsupported when using this property.
        /// The SELECT statement will not contain all the columns from all tables, but only the one necessary for the requests, resulting
        /// in better database and network performance in the report template.
        /// </summary>
        public bool MinimalSelect
        {
            get { return _minimalSelect; }
            set
            {
                // Setting the value also overwrites the flag on every table already added,
                // including tables for which AddCommand had forced it to false.
                this._minimalSelect = value;

                foreach (var table in _tables)
                {
                    (table as DbCommandWrapper).MinimalSelect = value;
                }
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether the tables in the queries should be prefixed with a schema name. A schema name
        /// can either be extracted from the FROM clause of the provided query predicate (via Irony) or it can be provided with the
        /// tableSchema parameter when adding relations.
        /// </summary>
        public bool PrefixTableNameWithSchema { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether this data provider should use the LL22-style Access SQL syntax. This is a
        /// data-provider internal parameter for internal use only.
        /// </summary>
        internal bool UseMsAccessSqlSyntax { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether to close all commands before the commands connections are closed. Reader is cancelled and reader etc. are closed.
        /// </summary>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool CancelBeforeClose { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether to dispose command when it was added to the data provider.
        /// </summary>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool DisposeCommand { get; set; }

        /// <summary>
        /// Value indicates if the used data columns should be requested once.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ColumnCaching { get; set; }

        #endregion Parameters with getters + setters

        /// <summary>
        /// Gets the List&lt;T&gt; list of tables (actually <see cref="DbCommandWrapper" /> objects).
        /// </summary>
        ReadOnlyCollection<ITable> IDataProvider.Tables => _tables.AsReadOnly();

        /// <summary>
        /// Gets the List&lt;T&gt; list of relations (actually <see cref="DbCommandTableRelation" /> objects).
        /// </summary>
        ReadOnlyCollection<ITableRelation> IDataProvider.Relations => _relations.AsReadOnly();

        /// <summary>
        /// Gets or sets a value indicating whether table, column and schema names are not validated.
        /// </summary>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool DisableIdentifierValidation { get; set; }

        /// <summary>
        /// Falls back to the core debug output logger, so Logger is never null even before
        /// SetLogger is called.
        /// </summary>
        internal ILlLogger Logger => this._logger ?? LoggingHelper.LlCoreDebugOutputLogger;

        /// <summary>
        /// Sets the logger used by this data provider.
        /// </summary>
        /// <param name="logger">The logger to use.</param>
        /// <param name="overrideExisting">True to replace an already assigned logger.</param>
        public void SetLogger(ILlLogger logger, bool overrideExisting)
        {
            // The first logger is always accepted; a later one replaces it only when
            // overrideExisting is true.
            if (_logger == null || overrideExisting)
                _logger = logger;
        }

        #endregion

        #region Constructor (two versions)
        //-----------------------------------------------------------------------------------------------
        /// <summary>
        /// Initializes a new instance of the <see cref="DbCommandSetDataProvider"/> class.
        /// </summary>
        //-----------------------------------------------------------------------------------------------
        public DbCommandSetDataProvider()
        {
            UseJoinsForParentRow = true;
            CaseSensitive = true;
            CancelBeforeClose = true;
            SupportGetCount = true;
            SupportSorting = true;
            // This runs the MinimalSelect setter. _tables is already created by its field
            // initializer, so the loop there sees an empty list.
            MinimalSelect = true;
            ColumnCaching = true;
            SupportGetParentRow = true;
        }
        #endregion

        /// <summary>
        /// Determines the kind of database command from the command type and its connection string.
        /// </summary>
        /// <param name="command">The command to examine.</param>
        /// <returns>The detected command type.</returns>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        internal static DbCommandType GetCommandType(IDbCommand command)
        {
            // The checks run in order and the first match wins, so an SqlCommand type or a native
            // client connection string is reported as SqlCommand before any other test.
            var commandType = DbCommandType.Generic;
            var type = command.GetType();
            // command.Connection must be set. The connection string is upper-cased, so the text
            // matches below ignore case.
            string connectionString = command.Connection.ConnectionString.ToUpperInvariant();

            // Spaces are removed only for the PROVIDER test, so "Provider = SQLNCLI11" still
            // matches.
            if (type == typeof(System.Data.SqlClient.SqlCommand) || connectionString.Contains("SQL SERVER NATIVE CLIENT") || connectionString.Replace(" ", string.Empty).Contains("PROVIDER=SQLNCLI"))
                return DbCommandType.SqlCommand;

            // MySQL is recognised by the connection's full type name, so no reference to its
            // assembly is needed.
            if (command.Connection.GetType().FullName.Equals("MySql.Data.MySqlClient.MySqlConnection"))
                return DbCommandType.MySqlCommand;

            if (connectionString.Contains("MICROSOFT.JET.OLEDB") || connectionString.Contains("MICROSOFT.ACE.OLEDB"))
                return DbCommandType.AccessCommand;

            // These three checks compare only the short type name, so a command type with that
            // name from any namespace matches.
            if (type.Name == "AdomdCommand")
                return DbCommandType.AdomdCommand;

            if (type.Name == "NpgsqlCommand")
                return DbCommandType.PostgresSQLCommand;

            if (type.Name == "OracleCommand")
                return DbCommandType.OracleCommand;

            return commandType;
        }

        #region public methods (AddCommand, AddRelation)
        /// <summary>
        /// Add command for sql command with defined table name
        /// </summary>
        /// <param name="command">Provides the command that gets the data.</param>
        /// <param name="tableName">Provides the totally new name for the table that will be formed from the command.</param>
        /// <param name="identifierDelimiterFormat">
        /// Format string to use for table and column names to separate schema, table and column names and surround them
        /// with delimeters. This will be used for MinimalSelect optimization and for escaping user-defined SQL queries if 
        /// they contain special characters or spaces in names. Usually, this would be "[{0}]" (SQL Server, Access), "{0}" (Oracle) 
        /// or "`{0}`" (MySql). If null, the default is "{0}" so that no special characters are escaped.
        /// </param>
        /// <param name="parameterMarkerFormat">
        /// Parameter marker format specifying how parameters are referenced in the provided query string. This parameter will generally be 
        /// determined automatically by calling adonet functionality, so you are strongly advised not to specify this parameter. Nevertheless,
        /// it is here to provide complete functionality.
        /// </param>
        //-----------------------------------------------------------------------------------------------
        public void AddCommand(IDbCommand command, string tableName, string identifierDelimiterFormat, string parameterMarkerFormat)
        {
            // Logging comes before any validation, so a call that fails below still appears in the
            // log.
            Logger.Info(LogCategory.DataProvider, "AddCommand(Name: '{1}'), MinimalSelect={2}\r\n   --> SQL Template: {0}", command.CommandText, tableName, this.MinimalSelect);

            if (command.Connection == null)
                throw new ArgumentException("The passed IDbCommand cannot be used without a valid IDbConnection assigned.");

            if (string.IsNullOrEmpty(tableName))
                throw new ArgumentNullException(tableName, "Please provide a valid table name.");

            //  remove trailing ';'
            command.CommandText = command.CommandText.TrimEnd(new char[] { ';' });

            // This is a local copy, so turning it off for one table leaves the provider-wide
            // MinimalSelect unchanged.
            var minimalSelect = MinimalSelect;

            // ADOMD commands cannot be read by the SQL tokenizer, so the column-trimming query is
            // turned off for this table only.
            if (GetCommandType(command) == DbCommandType.AdomdCommand)
            {
                minimalSelect = false;
                this.Logger.Warn(LogCategory.DataProvider, "Overriding MinimalSelect to false for this table, AdomdCommands cannot be parsed.");
            }

            var userDefinedAliasses = new Dictionary<string, string>();
            ITokenizedSqlQuery tokenizedSql = null;

            string physicalTableName = tableName, physicalSchema = null;

            // Stored procedures are never tokenized. tokenizedSql stays null, and no schema or
            // physical name is extracted. The table is not entered in TableSchemas or
            // LocalizedTableNames, and a null identifierDelimiterFormat is passed on unchanged.
            if (command.CommandType != CommandType.StoredProcedure)
            {
                // The pattern is built from the format before the "{0}" default below is applied.
                // GetIdentifierPattern treats null, empty and "{0}" alike, so the result is the
                // same.
                var identifierPattern = GetIdentifierPattern(identifierDelimiterFormat);
                tokenizedSql = TokenizeSql(command.CommandText, identifierPattern, tableName);

                if (tokenizedSql.SuccessfullyParsed)
                {
                    // Schema and physical name are read from FROM only when MinimalSelect is
                    // active. Otherwise the physical name stays the given table name and the
                    // schema stays null.
                    if (minimalSelect)
                        ExtractSchemaAndName(tokenizedSql.From, identifierPattern, ref physicalTableName, ref physicalSchema);
                }
                else
                {
                    // A query that parsed only partly is still kept as tokenizedSql, but it never
                    // gets a minimal SELECT.
                    minimalSelect = false;
                    Logger.Warn(LogCategory.DataProvider, "Overriding MinimalSelect to false, SQL cannot be parsed: \n{0}", command.CommandText);
                }

                if (string.IsNullOrEmpty(identifierDelimiterFormat))
                    identifierDelimiterFormat = "{0}";

                // Example: schema "dbo" and table name "Orders" register the table as
                // "dbo.Orders". Lookups and relations must then use that name.
                if (PrefixTableNameWithSchema && !string.IsNullOrEmpty(physicalSchema))
                    tableName = physicalSchema + "." + tableName;

                // Without schema prefixes, one physical table name may map to only one schema.
                // Adding "dbo.Orders" and then "sales.Orders" throws, while adding the same schema
                // again is allowed.
                if (!PrefixTableNameWithSchema)
                {
                    // using schemas is disallowed (for Access), we can therefore work on a 1:1 with physical table name
                    if (TableSchemas.TryGetValue(physicalTableName, out var entry))
                    {
                        if (entry != physicalSchema)
                        {
                            throw new ListLabelIdenticalTableNamesException(physicalTableName);
                        }
                    }
                    else
                    {
                        TableSchemas.Add(physicalTableName, physicalSchema);
                    }
                }

                // Logical table names must be unique, and the comparison is case-sensitive.
                if (LocalizedTableNames.ContainsKey(tableName))
                    throw new ListLabelIdenticalTableNamesException(tableName);
                LocalizedTableNames.Add(tableName, new KeyValuePair<string, string>(physicalSchema, physicalTableName));

                // now extract user defined aliases so that they are suggested in the parent row function in the wizard
                try
                {
                    // A failure here only logs a warning; the table is still registered.
                    tokenizedSql.ExtractUserDefinedAliasesTo(userDefinedAliasses);
                }
                catch (ListLabelException ex)
                {
                    Logger.Warn(LogCategory.DataProvider, "Extracting user defined aliases failed, check the query syntax for command {0}. Message: {1}", command.CommandText, ex.Message);
                }
            }

            // The wrapper gets its own clone of the command. Through CloneCommand it also gets its
            // own connection, unless the database is in memory.
            var wrapper = new DbCommandWrapper(this, CloneCommand(command), tokenizedSql, tableName, identifierDelimiterFormat, DbCommandSetDataProvider.GetCommandType(command), userDefinedAliasses)
            {
                SupportGetParentRow = SupportGetParentRow,
                SupportsSorting = SupportSorting,
                SupportsCount = SupportGetCount,
                MinimalSelect = minimalSelect,
                IsMasterInstance = true
            };

            _tables.Add(wrapper);

            // CommandMap keeps a second, separate clone, so it never shares a command object with
            // the wrapper. Both are disposed in Dispose.
            CommandMap.Add(tableName, CloneCommand(command));

            // This must run before the caller's command is disposed, since it reads that command's
            // connection and may open it.
            PopulateParameterFormatMap(command, parameterMarkerFormat);

            // Only the caller's original command is disposed; the clones stay with this provider.
            if (this.DisposeCommand)
                command.Dispose();
        }

        /// <summary>Add command and data provider name. Using this version the name of the data provider will be the real name of the query.</summary>
        /// <param name="command">Provides the command that gets the data.</param>
        /// <param name="tableName">Provides the totally new name for the table that will be formed from the command.</param>
        //-----------------------------------------------------------------------------------------------
        public void AddCommand(IDbCommand command, string tableName)
        {
            // OleDb connections get bracket delimiters, so Orders becomes [Orders]. All other
            // connections get double quotes, giving "Orders".
            if (command.Connection is System.Data.OleDb.OleDbConnection)
                AddCommand(command, tableName, "[{0}]", null);
            else
                AddCommand(command, tableName, "\"{0}\"", null);
        }

        /// <summary>
        /// Add a relation to the data provider. Both the relations's tables and rows must already exist. The parentColumn/child column must have exactly the same schema/type.
        /// </summary>
        /// <param name="relationName">Provides the databinding name of the relation. This must not be null or exist already in the data provider.</param>
        /// <param name="parentTableName">Provides the name of the parent table for this relation. It must exists as a table in this data provider.</param>
        /// <param name="childTableName">Provides the name of the child table for this relation. It must exists as a table in this data provider.</param>
        /// <param name="parentColumnName">Provides the name of the column in parent table for this relation. The column must exists as a field in this data provider.</param>
        /// <param name="childColumnName">Provides the name of the column in child table for this relation. The column must exists as a field in this data provider.</param>
        /// <exception cref="LL_BadDatabaseStructure_Exception"><paramref name="relationName"/> has already been defined.</exception>
        //-----------------------------------------------------------------------------------------------
        public void AddRelation(string relationName, string parentTableName, string childTableName, string parentColumnName, string childColumnName)
        {
            // Passes no schemas. Tables registered through AddCommand still supply the schema
            // taken from their SQL.
            AddRelation(relationName, parentTableName, childTableName, parentColumnName, childColumnName, null, null);
        }

        // Not a public API
        /// <summary>
        /// Add a relation to the data provider. Both the relations's tables and rows must already exist. The parentColumn/child column must have exactly the same schema/type.
        /// </summary>
        /// <param name="relationName">Provides the databinding name of the relation. This must not be null or exist already in the data provider.</param>
        /// <param name="parentTableName">Provides the name of the parent table for this relation. It must exists as a table in this data provider.</param>
        /// <param name="childTableName">Provides the name of the child table for this relation. It must exists as a table in this data provider.</param>
        /// <param name="parentColumnName">Provides the name of the column in parent table for this relation. The column must exists as a field in this data provider.</param>
        /// <param name="childColumnName">Provides the name of the column in child table for this relation. The column must exists as a field in this data provider.</param>
        /// <param name="parentTableSchema">Provides the schema of the parent table for this relation.</param>
        /// <param name="childTableSchema">Provides the schema of the child table for this relation.</param>
        /// <exception cref="LL_BadDatabaseStructure_Exception"><paramref name="relationName"/> has already been defined.</exception>
        //-----------------------------------------------------------------------------------------------
        [EditorBrowsable(EditorBrowsableState.Never)]
        [Browsable(false)]
        public void AddRelation(string relationName, string parentTableName, string childTableName, string parentColumnName, string childColumnName, string parentTableSchema, string childTableSchema)
        {
            Logger.Info(LogCategory.DataProvider, "AddRelation('{0}': [{1}].{2}.{3} <-> [{4}].{5}.{6})", relationName,
                parentTableSchema, parentTableName, parentColumnName, childTableSchema, childTableName, childColumnName);
            // A null table or column name makes IsMatch throw, but null schemas are allowed.
            if (!DisableIdentifierValidation)
            {
                var regex = new Regex(REGEX_TABLE_NAME, RegexOptions.CultureInvariant);
                if (!regex.IsMatch(parentTableName) || !regex.IsMatch(childTableName) || !regex.IsMatch(parentColumnName) || !regex.IsMatch(childColumnName) ||
                    (parentTableSchema != null && !regex.IsMatch(parentTableSchema)) || (childTableSchema != null && !regex.IsMatch(childTableSchema)))
                {
                    throw new LL_BadDatabaseStructure_Exception("Table, column and schema names must not contain special characters or quotes.");
                }
            }
            // provide a list of existing relation's names.
            int pos = _relations.FindIndex(delegate(ITableRelation rel) { return rel.RelationName == relationName; });
            // Relation names are compared with ordinal, case-sensitive equality.
            if (pos != -1)
            {
                throw new LL_BadDatabaseStructure_Exception("A relation with the name '" + relationName + "' has been defined already. Use a unique name for each relation.");
            }
            var newRow         = new DbCommandTableRelation(relationName, parentTableName, childTableName, parentColumnName, childColumnName);
            newRow.ParentTableSchema = parentTableSchema;
            newRow.ChildTableSchema = childTableSchema;
            // These are defaults, overwritten below when the table name was registered by
            // AddCommand.
            newRow.PhysicalChildTableName = childTableName;
            newRow.PhysicalParentTableName = parentTableName;

            KeyValuePair<string, string> kSchemaTable;
            // For a registered table, the schema and physical name taken from its SQL replace the
            // passed schema. Example: with MinimalSelect on, a table added as "Kunden" from
            // "SELECT * FROM dbo.Customers" gives schema "dbo" and physical name "Customers".
            if (LocalizedTableNames.TryGetValue(childTableName, out kSchemaTable))
            {
                newRow.ChildTableSchema = kSchemaTable.Key;
                newRow.PhysicalChildTableName = kSchemaTable.Value;
            }
            else
            {
                newRow.PhysicalChildTableName = childTableName;
            }

            if (LocalizedTableNames.TryGetValue(parentTableName, out kSchemaTable))
            {
                newRow.ParentTableSchema = kSchemaTable.Key;
                newRow.PhysicalParentTableName = kSchemaTable.Value;
            }
            else
            {
                newRow.PhysicalParentTableName = parentTableName;
            }

            if (PrefixTableNameWithSchema)
            {
                // Throws only when both the passed schema and the registered one are empty.
                if (string.IsNullOrEmpty(parentTableSchema) && string.IsNullOrEmpty(newRow.ParentTableSchema))
                {
                    throw new ListLabelException("Parent table schema must be neither null nor empty");
                }
                // The logical name is built from the passed schema argument, or from the registered
                // schema when none is passed; "dbo" and "Orders" give "dbo.Orders".
                newRow.ParentTableName = (string.IsNullOrEmpty(parentTableSchema) ? newRow.ParentTableSchema : parentTableSchema) + "." + parentTableName;
                if (string.IsNullOrEmpty(childTableSchema) && string.IsNullOrEmpty(newRow.ChildTableSchema))
                {
                    throw new ListLabelException("Child table schema must be neither null nor empty");
                }
                newRow.ChildTableName = (string.IsNullOrEmpty(childTableSchema) ? newRow.ChildTableSchema : childTableSchema) + "." + childTableName;
            }

            _relations.Add(newRow);
        }
        #endregion

        #region IDataProvider Members (GetTable, GetRelation)
        /// <summary>
        /// Returns a cloned instance of the <see cref="T:DataProviders.IDbCommand">ITable</see> object identified by the <paramref name="tableName"/> parameter.
        /// </summary>
        /// <param name="tableName">Name of the table to look for.</param>
        /// <returns>An <see cref="T:DataProviders.IDbCommand">ITable</see> instance.</returns>
        //-----------------------------------------------------------------------------------------------
        ITable IDataProvider.GetTable(string tableName)
        {
            // Matches the logical name with ordinal, case-sensitive comparison, and the first
            // match wins.
            foreach (DbCommandWrapper row in _tables)
            {
                if (row.TableName == tableName)
                {
                    // Each call hands out a fresh clone, so callers never work on the registered
                    // master instance.
                    return (ITable)row.Clone();
                }
            }
            return null;
        }

        /// <summary>
        /// Returns an instance of the <see cref="T:DataProviders.IDbCommand">ITableRelation</see> object identified by the <paramref name="relationName"/> parameter.
        /// </summary>
        /// <param name="relationName">Name of the relation to look for.</param>
        /// <returns>An <see cref="T:DataProviders.IDbCommand">ITableRelation</see> instance.</returns>
        //-----------------------------------------------------------------------------------------------
        ITableRelation IDataProvider.GetRelation(string relationName)
        {
            foreach (DbCommandTableRelation row in _relations)
            {
                if (row.RelationName == relationName)
                {
                    // Unlike GetTable, this returns the stored relation itself, not a copy.
                    return row;
                }
            }
            return null;
        }

        /// <summary>
        /// Returns the master table's own dictionary, or null for an unknown table name.
        /// </summary>
        internal Dictionary<string, string> GetUserDefinedAliases(string tableName)
        {
            foreach (DbCommandWrapper row in _tables)
            {
                if (row.TableName == tableName)
                {
                    return row.UserDefinedAliases;
                }
            }

            return null;
        }

        internal void AddTempTable(DbCommandWrapper table)
        {
            // Uses the same lock as the disposal loop in Dispose, because other threads may add or
            // remove temp tables meanwhile.
            lock (_tempTableLocker)
            {
                _tempTables.Add(table);
            }
        }

        internal void RemoveTempTable(DbCommandWrapper table)
        {
            lock (_tempTableLocker)
            {
                _tempTables.Remove(table);
            }
        }

        internal void LogExecutedCommand(IDbCommand command)
        {
            // Checked first so parameter values are not formatted when debug output is off.
            if (Logger.WantOutput(LogLevels.Debug, LogCategory.DataProvider))
            {
                Logger.Debug(LogCategory.DataProvider, "Executing database command {0}", command.CommandText);
                if (command.Parameters.Count != 0)
                {
                    Logger.Debug(LogCategory.DataProvider, "Parameters:");
                    foreach (System.Data.Common.DbParameter parameter in command.Parameters)
                    {
                        Logger.Debug(LogCategory.DataProvider, "{0} -> {1}", parameter.ParameterName, parameter.Value != null ? parameter.Value.ToString() : "(null)");
                    }
                    Logger.Debug(LogCategory.DataProvider, "-----------");
                }
            }
        }
        #endregion

        #region IDisposable
        /// <summary>
        /// Releases all resources used by this data provider object.
        /// </summary>
        //-----------------------------------------------------------------------------------------------
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        /// <summary>
        ///   Finalizes an instance of the <see cref = "DbCommandSetDataProvider" /> class.
        /// </summary>
        //-----------------------------------------------------------------------------------------------
        ~DbCommandSetDataProvider()
        {
            Dispose(false);
        }

        /// <summary>
        /// Releases the resources used by this data provider.
        /// If the disposing parameter is true, this method may be called directly by a user's code.
        /// Only unmanaged resources may be disposed of when this method is called from the finalizer method.
        /// </summary>
        /// <param name="disposing">True if object is disposing.</param>
        //-----------------------------------------------------------------------------------------------
        private void Dispose(bool disposing)
        {
            if (!_disposed)
            {
                if (disposing)
                {
                    // The clones in CommandMap and those inside the wrappers are separate objects,
                    // so both sets are disposed.
                    foreach (var command in CommandMap.Values)
                    {
                        command.Dispose();
                    }
                    foreach (var table in _tables)
                    {
                        ((DbCommandWrapper)table).Dispose();
                    }

                    lock (_tempTableLocker)
                    {
                        // The loop ends only when each disposed wrapper leaves _tempTables, for
                        // example through RemoveTempTable. The lock is re-entrant, so that call on
                        // this thread does not block.
                        while (_tempTables.Count > 0)
                        {
                            _tempTables[0].Dispose();
                        }
                    }
                }
                // From the finalizer only this flag is set. Managed commands and wrappers are left
                // alone because they may already have been finalized.
                _disposed = true;
            }
        }
        #endregion

        #region parent row sql query generation data structures (_relations, _tables, _tempTables...)

        private List<ITableRelation> _relations = new List<ITableRelation>();
        private List<ITable> _tables = new List<ITable>();
        private List<DbCommandWrapper> _tempTables = new List<DbCommandWrapper>();

        private object _tempTableLocker = new object();

        #endregion

        #region DbCommandSetDataProvider events
        /// <summary>
        /// Event is raised when this data provider instance has already opened a database connection and is about to execute a command.
        /// </summary>
        public event EventHandler<ExecuteDbCommandEventArgs> ExecuteDbCommand;

        /// <summary>
        /// Event is raised when an extended filter result is to be treated by *C* code itself.
        /// </summary>
        public event EventHandler<TranslateFilterSyntaxEventArgs> TranslateFilterSyntax;

        /// <summary>
        /// Raised for etracting the native aggregate function's name from the physical database
        /// </summary>
        internal event EventHandler<GetNativeAggregateFunctionNameEventArgs> GetNativeAggregateFunctionName;

        internal string GetSqlAggregateFunctionName(NativeAggregateFunction function)
        {
            // Copied to a local so that an unsubscribe on another thread between the check and the
            // call cannot leave it null.
            EventHandler<GetNativeAggregateFunctionNameEventArgs> handler = GetNativeAggregateFunctionName;
            // extract using the default .ToString() method if not set
            if (handler == null)
                return function.ToString().ToUpperInvariant();
            var args = new GetNativeAggregateFunctionNameEventArgs(function);
            // Several handlers share one args object, so the last value written to PhysicalName is
            // the one returned.
            handler(this, args);
            return args.PhysicalName;
        }

        #endregion

        #region Internal properties

        internal Dictionary<string, FieldValueConverter> FieldValueConverters;
        /// <summary>
        /// The grammar is built once per process and shared by all instances.
        /// ExecutionAndPublication lets only one thread build it.
        /// </summary>
        private static readonly Lazy<LanguageData> _cachedSqlLanguage = new Lazy<LanguageData>(() => new LanguageData(new SqlGrammar()), System.Threading.LazyThreadSafetyMode.ExecutionAndPublication);

        /// <summary>
        /// Maps a physical table name to its schema. It is filled only while
        /// PrefixTableNameWithSchema is off.
        /// </summary>
        internal Dictionary<string, string> TableSchemas = new Dictionary<string, string>();
        /// table name localized with schema (key: localized, value: schema + physical name)
        internal Dictionary<string, KeyValuePair<string, string>> LocalizedTableNames = new Dictionary<string, KeyValuePair<string, string>>();

        internal readonly Dictionary<string, string> ColumnAliases = new Dictionary<string, string>();

        /// <summary>
        /// Cached relation queries; SetUsedIdentifiers empties both maps.
        /// </summary>
        internal Dictionary<ITableRelation, CachedRelationQuery> SqlChildQueryMap = new Dictionary<ITableRelation, CachedRelationQuery>();
        internal Dictionary<ITableRelation, CachedRelationQuery> SqlParentQueryMap = new Dictionary<ITableRelation, CachedRelationQuery>();

        /// <summary>
        /// Keyed by logical table name. It owns cloned commands, which Dispose releases.
        /// </summary>
        internal Dictionary<string, IDbCommand> CommandMap = new Dictionary<string, IDbCommand>();
        /// <summary>
        /// Holds one parameter marker format per connection type, decided by the first command of
        /// that type.
        /// </summary>
        internal Dictionary<Type, string> ParameterFormatMap = new Dictionary<Type, string>();

        internal readonly Dictionary<string, ITableRow> SchemaRowCache = new Dictionary<string, ITableRow>();
        internal readonly object SchemaRowCacheLock = new object();

        #endregion

        #region public event methods

        /// <summary>
        /// Null, empty or "{0}" give ([^.]+), one match per dot-separated part. "[{0}]" gives
        /// \[(.+?)] and "`{0}`" gives `(.+?)`. The lazy group keeps "[dbo].[Orders]" as two matches
        /// instead of one.
        /// </summary>
        internal static string GetIdentifierPattern(string identifierDelimiterFormat)
        {
            string identifierPattern;
            // nothing to do
            if (string.IsNullOrEmpty(identifierDelimiterFormat) || identifierDelimiterFormat == "{0}")
            {
                identifierPattern = @"([^.]+)";
            }
            else
            {
                // The placeholder is swapped in before Regex.Escape, which would otherwise escape
                // the brace of "{0}". It contains only letters, so it survives escaping unchanged.
                const string PLACEHOLDER = "pLaceHoldeR";
                identifierPattern = identifierDelimiterFormat.Replace("{0}", PLACEHOLDER);
                identifierPattern = Regex.Escape(identifierPattern);
                identifierPattern = identifierPattern.Replace(PLACEHOLDER, @"(.+?)");
            }

            return identifierPattern;
        }

        internal void OnExecuteDbCommand(ref IDbCommand command)
        {
            EventHandler<ExecuteDbCommandEventArgs> handler = this.ExecuteDbCommand;
            if (handler != null)
            {
                var e = new ExecuteDbCommandEventArgs(command);
                handler(this, e);
                // A handler may replace the command; the caller then executes the replacement.
                command = e.Command;
            }
        }

        internal bool OnTranslateFilterSyntax(LlExpressionPart part, int argumentCount, ref object name, object[] arguments, ref object result)
        {
            EventHandler<TranslateFilterSyntaxEventArgs> handler = this.TranslateFilterSyntax;
            if (handler != null)
            {
                var e = new TranslateFilterSyntaxEventArgs(part, argumentCount, name, arguments, result);
                handler(this, e);
                // Name and result are written back even when the handler leaves Handled false.
                name = e.Name;
                result = e.Result;
                return e.Handled;
            }
            return false; //no handler, not handled
        }

        /// <summary>
        /// This function is called to indicate that the given identifiers are going to be used in filter or sorting expressions.
        /// </summary>
        /// <param name="identifiers">The identifiers that are going to be used.</param>
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void SetUsedIdentifiers(ReadOnlyCollection<string> identifiers)
        {
            // Any new set of used identifiers discards every cached child and parent query so they
            // are rebuilt. The identifiers themselves are not read here.
            SqlChildQueryMap.Clear();
            SqlParentQueryMap.Clear();
        }
        #endregion
    }
}
