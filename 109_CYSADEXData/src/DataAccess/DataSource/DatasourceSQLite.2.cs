using CYSADEX.Data.DataAccess.DataSource.Interfaces;
using CYSADEX.Data.Utils;
using NLog;

using System;
using System.Configuration;
using System.Data.Common;
using System.IO;
using System.Data.SQLite;
using System.Reflection;
using System.Diagnostics;

namespace CYSADEX.Data.DataAccess.DataSource
{
    /// <summary>
    /// The DataSource for the Sqlite Database
    /// </summary>
    internal class DatasourceSQLite : IDataSource
    {
        /// <summary>
        /// The type name is logged without namespace, while the logger uses the full name.
        /// </summary>
        private static readonly Type _logType = typeof(DatasourceSQLite);
        private static readonly ILogger _log = LogManager.GetLogger(_logType.FullName);
        private static readonly string _logTypeName = _logType.Name;

        // Stellt die ConnectionString dieser DataSource bereit.s
        private readonly string _connectionString = string.Empty;

        // Stellt den ProviderNamen der DataSource zur Verfügung.
        private readonly string _providerName = string.Empty;

        // Stellt den Namen des Datenbank Dateinamen zur Verfügung.
        private readonly string _displayName = string.Empty;

        // Erstellt eine neue SQLDataSource
        internal DatasourceSQLite(DirectoryInfo startUpPath)
        {
            string methodName = System.Reflection.MethodBase.GetCurrentMethod().Name;
            CryptoService cryptoService = new CryptoService();
            _log.Debug("{0}.{1}: ENTER", _logTypeName, methodName);
            var watch = System.Diagnostics.Stopwatch.StartNew();

            // Reads the configuration and picks the connection entry by entry program; the stored
            // value is Base64 text of an encrypted connection string and must be decrypted before
            // parsing.
            var cfg = DataSourceFactory.InitCustomConfiguration();

            var connectionName = ResolveConnectionByAssembly(Assembly.GetEntryAssembly());

            // A missing entry yields null here and fails on the next line.
            ConnectionStringSettings connectionstring = cfg.ConnectionStrings.ConnectionStrings[connectionName];

            DbConnectionStringBuilder builder = SQLiteFactory.Instance.CreateConnectionStringBuilder();
            builder.ConnectionString = cryptoService.Decrypt(Convert.FromBase64String(connectionstring.ConnectionString));

            //check if db exists
            if (builder.ContainsKey("Data Source"))
            {
                // The configured Data Source is taken relative to the start-up directory first; if
                // that file is absent only its file name is tried, so a configured value of
                // sub\cysadex.db falls back to startUpPath\cysadex.db.
                string db = Path.Combine(startUpPath.FullName, builder["Data Source"].ToString());
                
                if (!System.IO.File.Exists(db))
                {
                    db = Path.Combine(startUpPath.FullName, Path.GetFileName(builder["Data Source"].ToString()));
                }

                if (System.IO.File.Exists(db))
                {
                    Uri u = new Uri(startUpPath.FullName);

                    // ApplySQLiteUNCPatch must exist and be "true" or "false", otherwise this
                    // throws. The prefix is only added when the start-up directory is a UNC path
                    // and the setting is on.
                    var networkBugEnabled = bool.Parse(cfg.AppSettings.Settings["ApplySQLiteUNCPatch"].Value);
                    //check if the project is build on the network drive
                    if (u.IsUnc & networkBugEnabled)
                    {
                        //yes so sqlite has a bug where it truncates the path to a single slash so we need to duplicate it when calling it by code.
                        db = @"\\" + db;
                    }

                    builder["Data Source"] = db;
                    _connectionString = builder.ConnectionString;
                }
            }

            // When no database file was found, the decrypted connection string is used as it is.
            if (string.IsNullOrEmpty(_connectionString))
            {
                _connectionString = builder.ConnectionString;
            }

            _providerName = connectionstring.ProviderName;
            // Shows the Data Source as resolved above, or the decrypted configured value if no
            // file was found; throws when the key is absent.
            _displayName = builder["Data Source"].ToString();

            // Registers and opens the shared connection, which CreateConnection later looks up by
            // this exact connection string.
            DbContext.Instance.PersistConnection(new SQLiteConnection(_connectionString));

           _log.Debug("{0}.{1}: EXIT {2}", _logTypeName, methodName, watch.Elapsed);
        }
        /// <summary>
        /// The order code service API and any entry program whose name contains "test" (any case)
        /// use cysadexServiceWeb; all others, and a null assembly, use cysadexLite.
        /// </summary>
        private string ResolveConnectionByAssembly(Assembly targetAssembly)
        {
            var targetAssemblyName = targetAssembly?.GetName().Name;
            if (string.Compare(targetAssemblyName, "CYSADEX.Services.OrdercodeService.Api", StringComparison.InvariantCultureIgnoreCase) == 0 
                || (targetAssemblyName?.ToLowerInvariant().Contains("test") ?? false)) 
            {
                return "cysadexServiceWeb";
            }
            return "cysadexLite";
        }


        // Stellt die ConnectionString dieser DataSource bereit.
        string IDataSource.ConnectionString
        {
            get { return _connectionString; }
        }

        // Stellt den ProviderNamen der DataSource zur Verfügung.
        string IDataSource.ProviderName
        {
            get { return _providerName; }
        }

        // Stellt den Namen des Datenbank Dateinamen zur Verfügung.
        string IDataSource.DisplayName
        {
            get { return _displayName; }
        }

        // Stellt eine nicht angeschlossene Datenbank Connection zur Verfügung.
        DbConnection IDataSource.CreateConnection()
        {
            // Returns the shared connection, not a new one, so callers must not dispose it; it is
            // reopened if it was closed.
            DbConnection connection = DbContext.Instance.RequestConnection(_connectionString);

            if (connection.State == System.Data.ConnectionState.Closed)
            {
                connection.Open();
            }

            return connection;
        }

        void IDataSource.ExecuteCommand(string commandText)
        {
            throw new NotImplementedException();
        }

        object IDataSource.GetSingleValue(string commandText)
        {
            throw new NotImplementedException();
        }
    }
}
