using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Text.RegularExpressions;
using evrilix.ListLabel23.DataProviders.SqlTokenizer;

namespace evrilix.ListLabel23.DataProviders
{
    public sealed partial class DbCommandSetDataProvider
    {
        /// <summary>
        /// Extracts the schema and table name from a FROM query clause. Supports Access, SQL Server, 
        /// Oracle and MySqls delimiting (],`'" characters, e.g. `schema.table` or `schema`.`table` etc.
        /// </summary>
        /// <param name="fromToken">The FROM part of the user-provided query.</param>
        /// <param name="physicalTableName">Responds the name of the table source in the FROM clause.</param>
        /// <param name="physicalSchema">Responds the name of the schema of the table source.</param>
        /// <param name="identifierPattern">
        /// Regular expression pattern to match the end of the 
        /// table source name in the FROM clause and correctly find possible preceding schema names. A value of @"([\w]+)" must
        /// not contain special characters for schema or table names. A value of "[{0}]"]" will instead find bracket-delimited identifiers.
        /// </param>
        private void ExtractSchemaAndName(string fromToken, string identifierPattern, ref string physicalTableName, ref string physicalSchema)
        {
            // Validation is switched off for this call alone when the FROM clause has an
            // unexpected number of parts.
            var shouldValidate = !DisableIdentifierValidation;
            // Trimmed so that surrounding whitespace does not end up in a name matched by the
            // default ([^.]+) pattern.
            fromToken = fromToken.Trim();

            // for " AS " syntax we need to extract the new table name
            int pos = fromToken.LastIndexOf(" AS ", StringComparison.OrdinalIgnoreCase);
            // The last " AS " wins; it matches regardless of case and needs a space on both sides.
            // The text after it is parsed again, so "dbo.Orders AS o" recurses on "o", which
            // becomes the physical table name.
            if (pos != -1)
            {
                ExtractSchemaAndName(fromToken.Substring(pos + " AS ".Length), identifierPattern, ref physicalTableName, ref physicalSchema);
            }
            else
            {
                var matches = Regex.Matches(fromToken, identifierPattern);

                // using naming delimiters, the table name must not contain spaces and the value can be taken from the end of token clause
                if (matches.Count == 0)
                {
                    // No delimited identifier matched, so the token is split on dots instead.
                    // Under the "[{0}]" pattern, "dbo.Orders" gives schema "dbo" and table
                    // "Orders".
                    var tokens = fromToken.Split('.');
                    if (tokens.Length == 1)
                    {
                        physicalTableName = tokens[0];
                    }
                    else if (tokens.Length == 2)
                    {
                        physicalSchema = tokens[0];
                        physicalTableName = tokens[1];
                    }
                    else
                    {
                        // With three or more parts, such as "db.dbo.Orders", both values keep what
                        // they had and validation is skipped.
                        Logger.Warn(LogCategory.DataProvider, "Could not extract schema and name from the query's FROM clause. Try setting MinimalSelect to false when using user-defined SQL queries.");
                        Logger.Warn(LogCategory.DataProvider, "     FROM was: " + fromToken);
                        shouldValidate = false;
                    }
                }
                else if (matches.Count == 1)
                {
                    // $1 is the text inside the delimiters, e.g. "Orders" from "[Orders]".
                    physicalTableName = matches[0].Result("$1");
                }
                else if (matches.Count == 2)
                {
                    // Example: "[dbo].[Orders]" gives schema "dbo" and table "Orders".
                    physicalSchema = matches[0].Result("$1");
                    physicalTableName = matches[1].Result("$1");
                }
                else
                {
                    Logger.Warn(LogCategory.DataProvider, "Could not extract schema and name from the query's FROM clause. Try setting MinimalSelect to false when using user-defined SQL queries.");
                    Logger.Warn(LogCategory.DataProvider, "     FROM was: " + fromToken);
                    shouldValidate = false;
                }
            }

            if (shouldValidate)
            {
                var regex = new Regex(REGEX_TABLE_NAME, RegexOptions.CultureInvariant);
                // Null or empty values are not checked, so a missing schema is accepted.
                if ((!string.IsNullOrEmpty(physicalTableName) && !regex.IsMatch(physicalTableName)) ||
                    (!string.IsNullOrEmpty(physicalSchema) && !regex.IsMatch(physicalSchema)))
                {
                    Logger.Error(LogCategory.DataProvider, "Could not extract table schema/name. FROM clause was: {0}", fromToken);
                    Logger.Error(LogCategory.DataProvider, "PhysicalTableName: {0}", physicalTableName);
                    Logger.Error(LogCategory.DataProvider, "PhysicalSchema: {0}", physicalSchema);
                    throw new LL_BadDatabaseStructure_Exception("The table or schema name could not be extracted. This can be caused by unknown formats of table names, e.g. when using [Table] or `Table`. Use the identifierDelimiterFormat parameter to specify the name format.");
                }
            }


        }

        /// <summary>
        /// Tokenizes the provided SQL query to seperate e.g. SELECT, FROM, WHERE ... clauses
        /// </summary>
        /// <param name="query">The SQL query to tokenize.</param>
        /// <param name="identifierPattern">The regular expression pattern matching identifiers.</param>
        /// <param name="tableName">The name of the table the query belongs to.</param>
        /// <returns>The tokenized query.</returns>
        private ITokenizedSqlQuery TokenizeSql(string query, string identifierPattern, string tableName)
        {
            try
            {
                ITokenizedSqlQuery tokenizedQuery = null;

                // by default, we use Irony for tokenizing the SQL query; in some use cases, the legacy regex-based tokenizer is faster / the use expects it
                if (!this.UseLegacyRegexSqlTokenizer)
                {
                    Logger.Debug(LogCategory.DataProvider, "Parsing SQL for '{0}' by grammar", tableName);
                    // The cached grammar is shared; each call builds only its own parser.
                    var parser = new SqlGrammarTokenizer(query, _cachedSqlLanguage.Value);
                    tokenizedQuery = parser.GetTokenizedQuery();
#pragma warning disable CA1508 // Avoid dead conditional code
                    // A null result means the grammar tokenizer failed, so the regex tokenizer
                    // below is tried instead.
                    if (tokenizedQuery != null)
#pragma warning restore CA1508
                        return tokenizedQuery;

                    // if the SqlGrammarTokenizer failed partially or it was unable to parse *something*, we use the legacy regex-based tokenizer

                    Logger.Warn(LogCategory.DataProvider, "Fallback to SqlRegexTokenizer because of parser errors:");
                    foreach (var entry in parser.ParseErrors)
                        Logger.Warn(LogCategory.DataProvider, "   -> " + entry.Message + " (" + entry.Location.ToUiString() + ")");
                }


                // if the user explicitly overrode the regex tokenizer or the SQL couldn't be parsed by Irony, we use the legacy regex-based tokenizer
                Logger.Debug(LogCategory.DataProvider, "Parsing SQL for '{1}' by regex (identifier patter: {0})", identifierPattern, tableName);
                var parser2 = new SqlRegexTokenizer(query, identifierPattern);
                tokenizedQuery = parser2.GetTokenizedQuery();
                if (tokenizedQuery != null)
                {
                    // A partial result is returned too; AddCommand then turns off MinimalSelect
                    // for that table.
                    if (!tokenizedQuery.SuccessfullyParsed)
                        Logger.Warn(LogCategory.DataProvider, "SqlRegexTokenizer cannot parse the query, now using partial results.");

                    return tokenizedQuery;
                }
                else
                {
                    string message = "SQL parsing (RegexTokenizer) failed with errors: ";
                    foreach (var entry in parser2.ParseErrors)
                        message += entry + ". ";

                    throw new LL_BadDatabaseStructure_Exception(message);
                }

            }
            catch (ListLabelException)
            {
                // A ListLabelException passes through unchanged. Any other exception is logged and
                // wrapped, keeping the original as the inner exception.
                throw;
            }
            catch (Exception ex)
            {
                Logger.Error(LogCategory.DataProvider, "Error while parsing the query:" + ex.ToString());
                throw new ListLabelException("Error while parsing the query: " + ex.Message, ex);
            }
        }

        private void PopulateParameterFormatMap(IDbCommand command, string parameterMarkerFormat)
        {
            // Keyed by connection type, so only the first command of each type sets the format. A
            // later parameterMarkerFormat for that type is ignored.
            if (!ParameterFormatMap.ContainsKey(command.Connection.GetType()))
            {
                if (string.IsNullOrEmpty(parameterMarkerFormat))
                {
                    // SqlClient always gets "@{0}" here, so no connection has to be opened.
                    if (command.GetType() == typeof(System.Data.SqlClient.SqlCommand))
                    {
                        ParameterFormatMap.Add(command.Connection.GetType(), "@{0}");
                        return;
                    }

                    // Opens the caller's connection to read the provider's DataSourceInformation.
                    // For a connection that is not a DbConnection nothing is stored, so the next
                    // call tries again.
                    if (command.Connection is DbConnection conn)
                    {
                        DbCommandSetDataProviderHelper.SafeOpen(conn);
                        DataTable schema;
                        try
                        {
                            schema = conn.GetSchema("DataSourceInformation");
                            DataProviderHelper.LogDataTableStructure(Logger, schema);
                        }
                        finally
                        {
                            // don't close in-memory databases since the database get's lost afterwards...
                            if (!IsInMemoryDatabase(conn))
                                conn.Close();
                        }

                        // The format is read from the first row of the DataSourceInformation
                        // table.
                        string paramFormat = schema.Rows[0]["ParameterMarkerFormat"].ToString();
                        ParameterFormatMap.Add(command.Connection.GetType(), paramFormat);
                    }
                }
                else
                    ParameterFormatMap.Add(command.Connection.GetType(), parameterMarkerFormat);
            }
        }

        /// <summary>
        /// Reopen the command so that it's own connection is opened at least again; no queries are executed at all.
        /// </summary>
        [System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Security", "CA2100:Review SQL queries for security vulnerabilities")]
        internal IDbCommand CloneCommand(IDbCommand command)
        {
            IDbCommand clone = null;
            if (command is ICloneable cloneableCommand)
            {
                // A clone can keep the same connection object. In that case it gets its own
                // connection, so the clone and the caller's command never share one.
                clone = cloneableCommand.Clone() as IDbCommand;
                if (command.Connection == clone.Connection)
                    clone.Connection = CloneConnection(command.Connection);
            }
            else
            {
                Logger.Debug(LogCategory.DataProvider, "Command does not implement ICloneable, try my best to clone it myself.");

                // Only the text, parameter names and values, timeout and command type are copied
                // here.
                clone = command.Connection.CreateCommand();
                clone.CommandText = command.CommandText;
                foreach (IDbDataParameter parameter in command.Parameters)
                {
                    var prm = clone.CreateParameter();
                    prm.ParameterName = parameter.ParameterName;
                    prm.Value = parameter.Value;
                    clone.Parameters.Add(prm);
                }
                clone.CommandTimeout = command.CommandTimeout;
                clone.CommandType = command.CommandType;
                clone.Connection = CloneConnection(command.Connection);
            }
            return clone;
        }

        internal IDbConnection CloneConnection(IDbConnection connection)
        {
            // An in-memory database exists only inside its open connection, so the same connection
            // is shared instead of cloned.
            if (IsInMemoryDatabase(connection))
                return connection;

            // first clone it if we can
            if (connection is ICloneable cloneableConnection)
            {
                var conn = cloneableConnection.Clone() as IDbConnection;
                // Clones are handed back closed, even if the source connection was open.
                if (conn.State != ConnectionState.Closed)
                    conn.Close();
                return conn;
            }

            // cloning the connection failed, create a new instance
            return CreateConnectionFromConnectionString(connection.ConnectionString, connection);
        }

        /// <summary>
        /// Tries these in order: the provider keyword in the connection string, a new instance via
        /// the parameterless constructor, the Npgsql factory, then a configured connection string
        /// with identical text. If all of them fail, it throws.
        /// </summary>
        private IDbConnection CreateConnectionFromConnectionString(string connectionString, IDbConnection connection)
        {
            // try to find a "provider" connection string entry we can use for resolution of the actual data provider factory
            if (connectionString.ToUpperInvariant().Contains("PROVIDER"))
            {
                var sb = new DbConnectionStringBuilder { ConnectionString = connectionString };
                if (sb.ContainsKey("provider"))
                {
                    // An unregistered provider name gives null here, and the next way is tried.
                    var conn = CreateConnectionByProviderFactory(sb["provider"].ToString(), connectionString);
                    if (conn != null)
                        return conn;
                }
            }

            // create a new instance
            try
            {
                var newConnection = (IDbConnection)Activator.CreateInstance(connection.GetType());
                newConnection.ConnectionString = connectionString;
                return newConnection;
            }
            catch (Exception ex)
            {
                Logger.Warn(LogCategory.DataProvider, "Could not clone the connection by activating a new type instance: {0} ({1})", ex.Message, ex.GetType().Name);
            }

            // special case for PostgreSQL
            if (connection.GetType().FullName == "Npgsql.NpgsqlConnection")
            {
                var conn = CreateConnectionByProviderFactory("Npgsql", connectionString);
                if (conn != null)
                    return conn;
            }

            // use machine.config for custom db provider (since we don't know the name of the providery factory via IDbConnection...)
            foreach (System.Configuration.ConnectionStringSettings entry in System.Configuration.ConfigurationManager.ConnectionStrings)
            {
                // Only the first exactly equal connection string is tried; if its factory is
                // missing, the search stops.
                if (entry.ConnectionString == connectionString)
                {
                    var conn = CreateConnectionByProviderFactory((string)entry.ProviderName, connectionString);
                    if (conn != null)
                        return conn;
                    else
                        break;
                }
            }

            // sadly, we cannot configure provider types as there can be many instances by a provider which cannot be resolved by the type/namespace name: Odbc, Jet vs ACE, PostgreSQL, Devart etc.

            throw new ListLabelException("Provider type does not support cloning connections and the connection is not available via the DbProviderFactories. The associated IDbConnection type must implement ICloneable or the provider must be properly registered with ADO.NET.");
        }

        private IDbConnection CreateConnectionByProviderFactory(string providerName, string connectionString)
        {
            try
            {
                // GetFactory throws ArgumentException for an invariant name that is not
                // registered. That case returns null so callers can try the next way.
                var conn = System.Data.Common.DbProviderFactories.GetFactory(providerName).CreateConnection();
                conn.ConnectionString = connectionString;
                return conn;
            }
            catch (ArgumentException)
            {
                // provider not registered
                return null;
            }
        }

        private static readonly object _lockObject = new object();
        /// <summary>
        /// The cache is static, so the result for a connection string is shared by all providers.
        /// The first connection seen with that string decides it.
        /// </summary>
        private static Dictionary<string, bool> _inMemoryDatabaseCache = new Dictionary<string, bool>();

        internal bool IsInMemoryDatabase(IDbConnection connection)
        {
            var cs = connection.ConnectionString;
            bool cacheHit;

            // The lock is needed because the cache is static and shared across instances.
            lock (_lockObject)
            {
                if (!_inMemoryDatabaseCache.TryGetValue(cs, out cacheHit))
                {
                    // Connections whose full type name contains the given text always count as
                    // in-memory. Otherwise the connection string must start with "Data
                    // Source=:memory:", with matching case.
                    if (connection.GetType().FullName.Contains("RSSBus"))
                        cacheHit = true;
                    else
                        cacheHit = cs.StartsWith("Data Source=:memory:");
                    _inMemoryDatabaseCache.Add(cs, cacheHit);
                }
            }

            return cacheHit;
        }

        internal void SetFieldValueConverter(string tableName, string columnName, FieldValueConverter converter)
        {
            if (this.FieldValueConverters == null)
                this.FieldValueConverters = new Dictionary<string, FieldValueConverter>();

            // The key is "table.column", e.g. "Orders.Total".
            string key = tableName + "." + columnName;
            // The first converter for a key is kept, and later ones are ignored.
            if (!this.FieldValueConverters.ContainsKey(key))
                this.FieldValueConverters.Add(key, converter);
        }

        internal FieldValueConverter GetFieldValueConverter(string tableName, string fieldName)
        {
            // The dictionary stays null until the first converter is set.
            if (this.FieldValueConverters == null)
                return null;

            string key = tableName + "." + fieldName;

            if (this.FieldValueConverters.TryGetValue(key, out var result))
                return result;

            return null;
        }
    }

}
