/*
 * Reads one named connection string from the custom configuration and keeps its text, provider
 * name and a catalog@server label. Construction also hands a new SqlConnection for that string to
 * the process-wide DbContext. Each later call asks DbContext for a connection by the same string.
 * CreateConnection opens that connection if it is closed. ExecuteCommand and GetSingleValue run
 * plain-text SQL on the requested connection without opening it, inside one static lock.
 */
using System;
using System.Configuration;
using System.Data;
using System.Data.Common;
using System.Diagnostics;
using System.Reflection;

using NLog;
using NLog.Config;

using CYSADEX.Data.DataAccess.DataSource.Interfaces;

using CYSADEX.Data.DataConditions.Interfaces;

using System.Data.SqlClient;

namespace CYSADEX.Data.DataAccess.DataSource
{
    internal class DataSource : IDataSource
    {
        private string _ConnectionString;
        private string _ProviderName;
        private string _DisplayName;
        private static readonly Type LogType = typeof(DataSource);
        private static readonly ILogger Log = LogManager.GetLogger(LogType.FullName);
        private static readonly string LogTypeName = LogType.Name;

        /// <summary>
        /// Static, so it is shared by every DataSource instance: commands from all instances run
        /// one at a time on connections obtained from the process-wide DbContext.
        /// </summary>
        private static readonly object _lockObject = new object();

        #region Constructor

        /// <summary>
        /// The name is looked up in the custom configuration's connection strings. An unknown name
        /// gives a null setting, so reading its ConnectionString on the next line throws
        /// NullReferenceException.
        /// </summary>
        internal DataSource(string connectionStringName = "cysadexDB")
        {
            string m = MethodBase.GetCurrentMethod().Name;
            Log.Debug("{0}.{1}: ENTER", LogTypeName, m);

            Stopwatch sw = Stopwatch.StartNew();

            ConnectionStringSettings connectionStringSetting = DataSourceFactory
                .InitCustomConfiguration()
                .ConnectionStrings
                .ConnectionStrings[connectionStringName];

            _ConnectionString = connectionStringSetting.ConnectionString;
            _ProviderName = connectionStringSetting.ProviderName;

            // Parsed only to build the label. For example, "Initial Catalog=Sales;Data
            // Source=sql01" gives "Sales@sql01". A string SqlConnectionStringBuilder cannot parse
            // throws here, before any connection is persisted.
            SqlConnectionStringBuilder cb = new SqlConnectionStringBuilder(_ConnectionString);
            _DisplayName = string.Format("{0}@{1}", cb.InitialCatalog, cb.DataSource);

            // Persist connection thru whole process
            DbContext.Instance.PersistConnection(new SqlConnection(_ConnectionString));

            Log.Debug("{0}.{1}: EXIT {2}", LogTypeName, m, sw.Elapsed);
        }

        #endregion Constructor

        #region IDataSource members

        string IDataSource.ConnectionString => _ConnectionString;

        string IDataSource.ProviderName => _ProviderName;

        string IDataSource.DisplayName => _DisplayName;

        /// <summary>
        /// Only a Closed connection is opened. An Open connection, or one in any other state such
        /// as Broken, is returned unchanged.
        /// </summary>
        DbConnection IDataSource.CreateConnection()
        {
            DbConnection conn = DbContext.Instance.RequestConnection(_ConnectionString);

            if (conn.State == ConnectionState.Closed)
            {
                conn.Open();
            }
            return conn;
        }

        void IDataSource.ExecuteCommand(string commandText)
        {
            string m = MethodBase.GetCurrentMethod().Name;
            Log.Debug("{0}.{1}: ENTER", LogTypeName, m);

            Stopwatch sw = Stopwatch.StartNew();

            // Unlike CreateConnection, this method does not open the connection. If the connection
            // is closed, ExecuteNonQuery throws InvalidOperationException.
            DbConnection conn = DbContext.Instance.RequestConnection(_ConnectionString);

            lock (_lockObject)
            {
                using (DbCommand cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.Text;
                    cmd.CommandText = commandText;
                    cmd.ExecuteNonQuery();
                }
            }

            Log.Debug("{0}.{1}: EXIT {2}", LogTypeName, m, sw.Elapsed);
        }

        object IDataSource.GetSingleValue(string commandText)
        {
            string m = MethodBase.GetCurrentMethod().Name;
            Log.Debug("{0}.{1}: ENTER", LogTypeName, m);

            Stopwatch sw = Stopwatch.StartNew();

            object retVal = null;

            DbConnection conn = DbContext.Instance.RequestConnection(_ConnectionString);

            lock (_lockObject)
            {
                using (DbCommand cmd = conn.CreateCommand())
                {
                    cmd.CommandType = CommandType.Text;
                    cmd.CommandText = commandText;
                    // Yields the first column of the first row. It returns null when no rows come
                    // back and DBNull.Value when that cell is NULL.
                    retVal = cmd.ExecuteScalar();
                }
            }

            Log.Debug("{0}.{1}: EXIT {2}", LogTypeName, m, sw.Elapsed);

            return retVal;
        }
        #endregion IDataSource members
    }
}
