/*
 * Wraps one named connection string. The constructor reads the string and its provider name from
 * the custom configuration, builds a display label, and registers a new SqlConnection with the
 * shared DbContext. Every later call asks DbContext for a connection by that same string, so the
 * constructor must run first, and the string stays fixed for the object's life. ExecuteCommand and
 * GetSingleValue run plain-text SQL under one static lock, so such commands run one at a time
 * across all instances.
 */
namespace CYSADEX.Data.DataAccess.DataSource
{
    using System;
    using System.Data;
    using System.Data.Common;
    using System.Data.SqlClient;
    using System.Reflection;
    using Interfaces;
    using NLog;

    internal class DataSource : IDataSource
    {
        /// <summary>
        /// The logger is named after the full type name, and LogTypeName is the prefix of every
        /// ENTER/EXIT message.
        /// </summary>
        static readonly Type LogType = typeof(DataSource);
        static readonly ILogger Log = LogManager.GetLogger(LogType.FullName);
        static readonly string LogTypeName = LogType.Name;

        /// <summary>
        /// These three fields are set once in the constructor and are afterwards only read, through
        /// the explicit IDataSource properties.
        /// </summary>
        string _ConnectionString;
        string _ProviderName;
        string _DisplayName;

        internal DataSource(string connectionStringName = "cysadexDB")
        {
            string methodName = MethodBase.GetCurrentMethod().Name;
            Log.Debug("{0}.{1}: ENTER", LogTypeName, methodName);
            var timer = System.Diagnostics.Stopwatch.StartNew();

            // Default initialization
            var customConfiguration = DataSourceFactory.InitCustomConfiguration();
            var connectionString = customConfiguration.ConnectionStrings.ConnectionStrings[connectionStringName];
            _ConnectionString = connectionString.ConnectionString;
            _ProviderName = connectionString.ProviderName;
            // SqlConnectionStringBuilder throws ArgumentException on a malformed string, so a bad
            // configuration fails here, before DbContext receives any connection.
            var builder = new SqlConnectionStringBuilder(_ConnectionString);
            // Text for logs and display only, e.g. Initial Catalog=cysadex and Data Source=srv01 give
            // "cysadex@srv01".
            _DisplayName = $"{builder.InitialCatalog}@{builder.DataSource}";
            // The SqlConnection is created unopened; opening it is left to CreateConnection.
            DbContext.Instance.PersistConnection(new SqlConnection(_ConnectionString));

            Log.Debug("{0}.{1}: EXIT {2}", LogTypeName, methodName, timer.Elapsed);
        }

        string IDataSource.ConnectionString => _ConnectionString;

        string IDataSource.ProviderName => _ProviderName;

        string IDataSource.DisplayName => _DisplayName;

        /// <summary>
        /// Opens the connection only when it is Closed, and returns a connection in any other state
        /// unchanged. Nothing here disposes it; it stays with DbContext.
        /// </summary>
        DbConnection IDataSource.CreateConnection()
        {
            var conn = DbContext.Instance.RequestConnection(_ConnectionString);

            if (conn.State == ConnectionState.Closed)
            {
                conn.Open();
            }

            return conn;
        }

        /// <summary>
        /// The lock is static, so it guards commands from every DataSource instance, not just this
        /// one.
        /// </summary>
        static readonly object _lockObject = new object();

        void IDataSource.ExecuteCommand(string commandText)
        {
            string methodName = MethodBase.GetCurrentMethod().Name;
            Log.Debug("{0}.{1}: ENTER", LogTypeName, methodName);
            var timer = System.Diagnostics.Stopwatch.StartNew();

            // Unlike CreateConnection, this does not check the state, and ExecuteNonQuery needs an
            // open connection. The connection is requested outside the lock; only creating and
            // running the command is serialized.
            DbConnection con = DbContext.Instance.RequestConnection(_ConnectionString);
            lock (_lockObject)
            {
                // Only the command is disposed here; the connection stays with DbContext.
                using (DbCommand command = con.CreateCommand())
                {
                    command.CommandType = CommandType.Text;
                    command.CommandText = commandText;
                    command.ExecuteNonQuery();
                }
            }

            // This line runs only on success; an exception from the command skips the EXIT log.
            Log.Debug("{0}.{1}: EXIT {2}", LogTypeName, methodName, timer.Elapsed);
        }

        object IDataSource.GetSingleValue(string commandText)
        {
            string methodName = MethodBase.GetCurrentMethod().Name;
            Log.Debug("{0}.{1}: ENTER", LogTypeName, methodName);
            var timer = System.Diagnostics.Stopwatch.StartNew();

            object singleValue = null;
            DbConnection con = DbContext.Instance.RequestConnection(_ConnectionString);
            lock (_lockObject)
            {
                using (DbCommand command = con.CreateCommand())
                {
                    command.CommandType = CommandType.Text;
                    command.CommandText = commandText;
                    // ExecuteScalar returns the first column of the first row. It returns null
                    // when no row comes back and DBNull.Value when that cell is NULL.
                    singleValue = command.ExecuteScalar();
                }
            }

            Log.Debug("{0}.{1}: EXIT {2}", LogTypeName, methodName, timer.Elapsed);

            return singleValue;
        }
    }
}
