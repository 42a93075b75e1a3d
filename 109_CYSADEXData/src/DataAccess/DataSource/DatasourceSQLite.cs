/*
 * Builds a SQLite data source from a Base64 connection string in the library's configuration and
 * keeps one open connection for it. The constructor picks the configuration entry by the entry
 * assembly's name, decodes it, resolves the database path against the startup directory, and
 * registers the connection with the DbContext singleton, which opens it. CreateConnection then
 * hands out that shared connection, and the two command methods throw NotSupportedException.
 */
using System;
using System.Data.Common;
using SQLiteConnection = Microsoft.Data.Sqlite.SqliteConnection;
using SQLiteFactory = Microsoft.Data.Sqlite.SqliteFactory;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Text;
using CYSADEX.Data.Utils;
using CYSADEX.Data.DataAccess.DataSource.Interfaces;
using NLog;

namespace CYSADEX.Data.DataAccess.DataSource
{
    internal class DatasourceSQLite : IDataSource
    {
        private static readonly Type _logType = typeof(DatasourceSQLite);
        private static readonly ILogger _log = LogManager.GetLogger(_logType.FullName);
        private static readonly string _logTypeName = _logType.Name;

        /// <summary>
        /// _connectionString stays empty until the constructor sets it. It also serves as the key
        /// into DbContext's connection store.
        /// </summary>
        private readonly string _connectionString = String.Empty;
        private readonly string _providerName = String.Empty;
        private readonly string _displayName = String.Empty;

        internal DatasourceSQLite(DirectoryInfo startUpPath)
        {
            var currentMethodName = MethodBase.GetCurrentMethod().Name;
            var encryptionService = new CryptoService();

            _log.Debug($"{_logTypeName}.{currentMethodName}: ENTER");
            Stopwatch stopwatch = Stopwatch.StartNew();

            var configurationFile = DataSourceFactory.InitCustomConfiguration();
            var targetAssembly = Assembly.GetEntryAssembly();

            var connectionName = ResolveConnectionByAssembly(targetAssembly);
            // The named entry must exist and its value must be Base64 text, or the decoding below
            // throws.
            var configuredConnection = configurationFile.ConnectionStrings.ConnectionStrings[connectionName];
            var connectionBuilder =
                SQLiteFactory.Instance.CreateConnectionStringBuilder();
            // Without CryptoService's key the bytes cannot be decrypted, and they are taken as the
            // connection string's own text.
            var connectionBytes = Convert.FromBase64String(configuredConnection.ConnectionString);
            connectionBuilder.ConnectionString = encryptionService.Decrypt(connectionBytes) ?? Encoding.UTF8.GetString(connectionBytes);
            // A relative Data Source is resolved against the startup directory. If that file is
            // missing, only the file name is tried there. For example, "Data\cysadex.db" under C:\App
            // falls back to C:\App\cysadex.db.
            if (connectionBuilder.ContainsKey("Data Source"))
            {
                // Path.Combine returns the second path unchanged when it is rooted, so an absolute
                // Data Source is only checked for existence here. If that file is missing, the
                // fallback still looks under the startup directory; for example, a missing
                // D:\db\cysadex.db is then sought as C:\App\cysadex.db.
                var absoluteDatasourcePath =
                    Path.Combine(startUpPath.FullName, connectionBuilder["Data Source"].ToString());

                if (!File.Exists(absoluteDatasourcePath))
                {
                    absoluteDatasourcePath = Path.Combine(startUpPath.FullName, Path.GetFileName(
                                                              connectionBuilder["Data Source"].ToString()));
                }

                if (File.Exists(absoluteDatasourcePath))
                {
                    var dataSourceUri = new Uri(startUpPath.FullName);
                    // This setting is read only after the file is found. It must then exist and
                    // read "true" or "false" in any case, or the lookup or bool.Parse throws.
                    var usesUNCPath = bool.Parse(configurationFile.AppSettings.Settings["ApplySQLiteUNCPatch"].Value);
                    if (dataSourceUri.IsUnc && usesUNCPath)
                    {
                        // For example, \\server\share\cysadex.db becomes \\\\server\share\cysadex.db.
                        absoluteDatasourcePath = $@"\\{absoluteDatasourcePath}";
                    }

                    connectionBuilder["Data Source"] = absoluteDatasourcePath;
                    _connectionString = connectionBuilder.ConnectionString;
                }
            }

            // If no database file was found, the configured connection string is kept as written,
            // relative path included.
            if (string.IsNullOrEmpty(_connectionString))
            {
                _connectionString = connectionBuilder.ConnectionString;
            }

            _providerName = configuredConnection.ProviderName;
            // DisplayName is the Data Source after resolution, so it is the absolute path whenever
            // the file was found.
            _displayName = connectionBuilder["Data Source"].ToString();

            // This registers and opens the connection. If an earlier instance already stored the
            // same connection string, the stored connection is kept and this new one is never
            // opened.
            DbContext.Instance.PersistConnection(new SQLiteConnection(_connectionString));

            _log.Debug($"{_logTypeName}.{currentMethodName}: EXIT {stopwatch.Elapsed}");
        }

        /// <summary>
        /// The match is a case-sensitive substring test. A null entry assembly gives "cysadexLite".
        /// </summary>
        private string ResolveConnectionByAssembly(Assembly targetAssembly)
        {
            // An entry name such as "CYSADEX.Services.OrdercodeService.Api.Tests" also contains
            // the API name, so it too picks cysadexServiceWeb.
            if (targetAssembly?.GetName().Name.Contains(DataSourceAssemblyNames.CYSADEX_SERVICES_ORDERCODE_SERVICE_API) ==
                true)
                return "cysadexServiceWeb";

            return "cysadexLite";
        }
        string IDataSource.ConnectionString
        {
            get
            {
                return _connectionString;
            }
        }

        string IDataSource.ProviderName
        {
            get
            {
                return _providerName;
            }
        }

        string IDataSource.DisplayName
        {
            get
            {
                return _displayName;
            }
        }

        /// <summary>
        /// Returns the shared persisted connection rather than a new one, and reopens it if a
        /// caller closed it; closing it affects every other holder.
        /// </summary>
        DbConnection IDataSource.CreateConnection()
        {
            var connection = DbContext.Instance.RequestConnection(_connectionString);
            if (connection.State == System.Data.ConnectionState.Closed)
                connection.Open();
            return connection;
        }

        /// <summary>
        /// Commands cannot run through this source; callers work through CreateConnection instead.
        /// </summary>
        void IDataSource.ExecuteCommand(string commandText)
        {
            throw new NotSupportedException();
        }


        object IDataSource.GetSingleValue(string commandText)
        {
            throw new NotSupportedException();
        }
    }
}
