/*
 * Builds the single process-wide IDataSource on first use, either a SQL Server source named by
 * ConnectionStringName or a SQLite source rooted at StartUpPath, and turns it into Entity
 * Framework Core options. The static constructor sets UseSqlServer from the entry assembly's name.
 * GetDataSource reads that flag once under a lock and caches the result in _DataSource, so
 * StartUpPath, ConnectionStringName and UseSqlServer must be set before the first call to take
 * effect. InitCustomConfiguration supplies the configuration that UseCache and the SQLite source
 * read.
 */
using CYSADEX.Data.DataAccess.DataSource.Interfaces;

using Microsoft.EntityFrameworkCore;

using NLog;

using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Reflection;

namespace CYSADEX.Data.DataAccess.DataSource
{
    public abstract class DataSourceFactory
    {
        static readonly ILogger Log = LogManager.GetLogger(typeof(DataSourceFactory).FullName);
        static readonly string LogTypeName = nameof(DataSourceFactory);

        private static DirectoryInfo _StartUpPath;
        private static string _ConnectionStringName;

        /// <summary>
        /// GetDataSource reads this only until a source is cached, but GetDbContextOptions reads it
        /// on every call, so set it before the first GetDataSource call.
        /// </summary>
        public static bool UseSqlServer { get; set; }

        /// <summary>
        /// Static field initializers run before this body, so _IsDebug is already false here and
        /// only the listed entry programs turn SQL Server on. Names match in any case, so an entry
        /// named "ocdesign" gives true. The service API name is always excluded. A null name fails
        /// every == 0 test, so it gives false.
        /// </summary>
        static DataSourceFactory()
        {
            string currentProgram = Assembly.GetEntryAssembly()?.GetName().Name;

            UseSqlServer = (_IsDebug || string.Compare(currentProgram, "CYSADEX.Core.OrderCodeMaintenance", StringComparison.InvariantCultureIgnoreCase) == 0
                          || string.Compare(currentProgram, "OCDesign", StringComparison.InvariantCultureIgnoreCase) == 0
                          || string.Compare(currentProgram, "BackReferenceTestApplication", StringComparison.InvariantCultureIgnoreCase) == 0
                          || string.Compare(currentProgram, "CheckOrderCodeConsistencyTool", StringComparison.InvariantCultureIgnoreCase) == 0
                          || string.Compare(currentProgram, "CYSADEX.Tools.OCConsistencyTool", StringComparison.InvariantCultureIgnoreCase) == 0
                          || string.Compare(currentProgram, "ValidateOrderCodeTestApplication", StringComparison.InvariantCultureIgnoreCase) == 0
                          || string.Compare(currentProgram, "CYSADEX.Tools.StandardVariants", StringComparison.InvariantCultureIgnoreCase) == 0
                          || string.Compare(currentProgram, "CYSADEX.Tools.OCXmlExporter", StringComparison.InvariantCultureIgnoreCase) == 0
                           ) 
                          && string.Compare(currentProgram, "CYSADEX.Services.OrdercodeService.Api", StringComparison.InvariantCultureIgnoreCase) != 0;
        }


        /// <summary>
        /// Passed to GetDataSourceSQLite by GetDataSource. When SQLite is chosen it must name an
        /// existing directory, or the first GetDataSource call throws.
        /// </summary>
        public static DirectoryInfo StartUpPath
        {
            get { return _StartUpPath; }
            set { _StartUpPath = value; }
        }

        /// <summary>
        /// Read only by GetDataSourceSQLServer, so the value present at the first GetDataSource
        /// call is the one the cached source keeps.
        /// </summary>
        public static string ConnectionStringName
        {
            get { return _ConnectionStringName; }
            set { _ConnectionStringName = value; }
        }

        /// <summary>
        /// Opens the .config belonging to this library's own assembly location, converted from
        /// CodeBase to a local path, not the entry program's. It reopens that file on each call.
        /// </summary>
        public static System.Configuration.Configuration InitCustomConfiguration()
        {
            var path = new Uri(Assembly.GetExecutingAssembly().GetName().CodeBase).LocalPath;

            if (Log.IsDebugEnabled)
            {
                Log.Debug(LogTypeName + "." + MethodBase.GetCurrentMethod().Name + ": Reading config " + path);
            }

            var cfg = ConfigurationManager.OpenExeConfiguration(path);
            return cfg;
        }



        /// <summary>
        /// Guards the one-time creation of _DataSource in GetDataSource.
        /// </summary>
        private static object _LockThis = new object();
        private static bool _IsDebug = false;
        /// <summary>
        /// The outer null test skips the lock once a source exists, and the inner test stops a
        /// thread that waited on the lock from building a second one. A null or blank entry
        /// assembly name always selects SQLite, whatever UseSqlServer says. If creation throws,
        /// _DataSource stays null, so the next call tries again.
        /// </summary>
        public static IDataSource GetDataSource()
        {
            // Records each decision so the catch block can write the trail out when creation
            // fails.
            var initActions = new List<string>();

            try
            {
                if (_DataSource == null)
                {
                    lock (_LockThis)
                    {
                        if (_DataSource == null)
                        {
                            string currentProgram = Assembly.GetEntryAssembly()?.GetName().Name;
                            initActions.Add("currentProgram = " + currentProgram);
                            if (string.IsNullOrWhiteSpace(currentProgram))
                            {
                                initActions.Add("_DataSource = GetDataSourceSQLite(_StartUpPath)");
                                _DataSource = GetDataSourceSQLite(_StartUpPath);
                            }
                            else
                            {
                                initActions.Add($"_IsDebug = {_IsDebug}");
                                initActions.Add($"enforceSQLServer = {UseSqlServer}");
                                initActions.Add($"_StartUpPath = {_StartUpPath}");

                                if (UseSqlServer)
                                {
                                    _DataSource = GetDataSourceSQLServer();
                                }
                                else
                                {
                                    _DataSource = GetDataSourceSQLite(_StartUpPath);
                                }
                            }
                        }
                    }
                }
            }
            catch (Exception)
            {
              // The path is relative, so the file lands in the process's current directory and
              // replaces any earlier one before the exception is rethrown.
              File.WriteAllLines("data_log.txt", initActions);
              throw;
            }


            return _DataSource;
        }

        /// <summary>
        /// The cached source shared by every caller; it is assigned only inside GetDataSource's
        /// null check.
        /// </summary>
        private static IDataSource _DataSource;

        /// <summary>
        /// Creates a DbContextOption based in the DataSource that is set to this Factory Instance
        /// </summary>
        /// <typeparam name="T">The Target DbContext</typeparam>
        public static DbContextOptions<T> GetDbContextOptions<T>() where T : Microsoft.EntityFrameworkCore.DbContext
        {
            var optionsBuilder = new DbContextOptionsBuilder<T>();

            // SQL Server gets only the connection string, so EF Core opens its own connections.
            // SQLite is handed the DbConnection from CreateConnection, which for DatasourceSQLite
            // is the single persisted connection, already open, shared by every context.
            if (UseSqlServer)
            {
                optionsBuilder.UseSqlServer(GetDataSource().ConnectionString);
            }
            else
            {
                optionsBuilder.UseSqlite(GetDataSource().CreateConnection());
            }

            return optionsBuilder.Options;
        }

        /// <summary>
        /// Reads UseSqlCache from a freshly opened configuration on each call. A missing key
        /// becomes "false", and TryParse leaves false on any unparsable value: "True" gives true,
        /// "yes" gives false.
        /// </summary>
        public static bool UseCache()
        {
            bool result = false;
            bool.TryParse(InitCustomConfiguration().AppSettings.Settings["UseSqlCache"]?.Value ?? "false", out result);

            return result;
        }

        /// <summary>
        /// Creates a new source on every call; only GetDataSource caches.
        /// </summary>
        public static IDataSource GetDataSourceSQLServer()
        {
            string methodName = System.Reflection.MethodBase.GetCurrentMethod().Name;
            Log.Debug("{0}.{1}: ENTER", LogTypeName, methodName);
            var watch = System.Diagnostics.Stopwatch.StartNew();

            IDataSource ds;
            // Falls back to the connection string named cysadexDB when no name was set.
            if (string.IsNullOrWhiteSpace(_ConnectionStringName))
            {
                ds = new DataSource("cysadexDB");
            }
            else
            {
                ds = new DataSource(_ConnectionStringName);
            }

            Log.Debug("{0}.{1}: EXIT {2}", LogTypeName, methodName, watch.Elapsed);

            return ds;

        }

        /// <summary>
        /// Checks the directory because DatasourceSQLite resolves the database file relative to it:
        /// null throws ArgumentNullException, a missing directory throws
        /// DirectoryNotFoundException. Each call builds a new source, but one with the same
        /// connection string reuses the connection DbContext already holds rather than opening
        /// another.
        /// </summary>
        public static IDataSource GetDataSourceSQLite(DirectoryInfo startUpPath)
        {
            string methodName = System.Reflection.MethodBase.GetCurrentMethod().Name;
            Log.Debug("{0}.{1}: ENTER", LogTypeName, methodName);
            var watch = System.Diagnostics.Stopwatch.StartNew();

            if (startUpPath == null)
            {
                throw new ArgumentNullException("startUpPath");
            }

            if (!startUpPath.Exists)
            {
                throw new DirectoryNotFoundException("Cannot find startUpPath " + startUpPath.FullName + ".");
            }

            var ds = new DatasourceSQLite(startUpPath);

            Log.Debug("{0}.{1}: EXIT {2}", LogTypeName, methodName, watch.Elapsed);

            return ds;
        }
    }
}
