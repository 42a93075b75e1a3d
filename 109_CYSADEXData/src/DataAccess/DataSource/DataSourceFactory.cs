/*
 * Chooses and caches one data source for the process: SQL Server through a named connection
 * string, or a SQLite file named in configuration and found under a startup directory. The static
 * constructor sets UseSqlServer once from the entry assembly's name, and callers may override it.
 * Callers must set StartUpPath, and optionally ConnectionStringName, before the first
 * GetDataSource call, because that call builds the single cached IDataSource under a lock and
 * later calls return it unchanged. GetDbContextOptions turns the same choice into Entity Framework
 * Core options, and an environment variable takes precedence over both backends. Settings are read
 * from the .config file of the assembly that holds this class.
 */
using System;
using System.Collections.Generic;
using System.Configuration;
using System.Data.Common;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Reflection;
using CYSADEX.Data.DataAccess.DataSource.Interfaces;
using Microsoft.EntityFrameworkCore;
using NLog;

namespace CYSADEX.Data.DataAccess.DataSource
{
    public abstract class DataSourceFactory
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(DataSourceFactory).FullName);
        private static readonly string LogTypeName = "DataSourceFactory";

        /// <summary>
        /// Static field initializers run before this body, so _IsDebug is still false here and the
        /// choice rests only on the entry assembly's name. A null entry assembly gives a null name,
        /// which yields false.
        /// </summary>
        static DataSourceFactory()
        {
            UseSqlServer = ShouldUseSqlServer(Assembly.GetEntryAssembly()?.GetName().Name, _IsDebug);
        }

        internal static bool ShouldUseSqlServer(string currentProgram, bool isDebug)
        {
            if (LowercaseAreEqual(currentProgram, DataSourceAssemblyNames.TEST_HOST) ||
                LowercaseAreEqual(currentProgram, DataSourceAssemblyNames.TEST_HOST_RESHARPER))
            {
                return false;
            }

            var isNamedAssembly = AssemblyNamesThatShouldUseSqlServer.Any(assemblyName =>
                LowercaseAreEqual(assemblyName, currentProgram));

            // For example, ("ocdesign", false) gives true, and
            // ("CYSADEX.Services.OrdercodeService.Api", true) gives false.
            return (isDebug || isNamedAssembly) &&
                   !LowercaseAreEqual(currentProgram, DataSourceAssemblyNames.CYSADEX_SERVICES_ORDERCODE_SERVICE_API);
        }

        /// <summary>
        /// Both sides are lower-cased with the invariant culture, so "OCDesign" matches "ocdesign".
        /// Two nulls compare equal, and a single null never matches.
        /// </summary>
        internal static bool LowercaseAreEqual(string a, string b)
        {
            return string.Equals(a?.ToLowerInvariant(), b?.ToLowerInvariant());
        }

        /// <summary>
        /// A new read-only list is built on each access. The service API name is not in it, and
        /// ShouldUseSqlServer rejects that name even when isDebug is true.
        /// </summary>
        internal static IReadOnlyCollection<string> AssemblyNamesThatShouldUseSqlServer =>
            new List<string>
            {
                DataSourceAssemblyNames.CYSADEX_CORE_ORDERCODE_MAINTENANCE,
                DataSourceAssemblyNames.OC_DESIGN,
                DataSourceAssemblyNames.BACK_REFERENCE_TEST_APPLICATION,
                DataSourceAssemblyNames.CHECK_ORDERCODE_CONSISTENCY_TOOL,
                DataSourceAssemblyNames.CYSADEX_TOOLS_OC_CONSISTENCY_TOOL,
                DataSourceAssemblyNames.VALIDATE_OC_TEST_APPLICATION,
                DataSourceAssemblyNames.CYSADEX_TOOLS_STANDARD_VARIANTS,
                DataSourceAssemblyNames.CYSADEX_TOOLS_OC_XML_EXPORTER
            }.AsReadOnly();

        /// <summary>
        /// Seeded by the static constructor and publicly settable. GetDataSource reads it only
        /// while building the cached source, whereas GetDbContextOptions reads it on every call.
        /// </summary>
        public static bool UseSqlServer { get; set; }

        /// <summary>
        /// This is the directory GetDataSourceSQLite resolves the database file against. If it is
        /// null or does not exist when the SQLite branch runs, GetDataSource throws.
        /// </summary>
        private static DirectoryInfo _StartUpPath;

        public static DirectoryInfo StartUpPath
        {
            get { return DataSourceFactory._StartUpPath; }
            set { DataSourceFactory._StartUpPath = value; }
        }

        private static string _ConnectionStringName;

        /// <summary>
        /// If this is null, empty or whitespace, "cysadexDB" is used instead.
        /// </summary>
        public static string ConnectionStringName
        {
            get { return _ConnectionStringName; }
            set { _ConnectionStringName = value; }
        }

        /// <summary>
        /// Opens the configuration of the executing assembly, the one containing this class, not
        /// the entry program. CodeBase is a file URI, LocalPath turns it into a path, and
        /// OpenExeConfiguration loads that path with ".config" appended. The file is reopened on
        /// every call.
        /// </summary>
        public static System.Configuration.Configuration InitCustomConfiguration()
        {
            var appConfigFileLocation = new Uri(Assembly.GetExecutingAssembly().GetName().CodeBase).LocalPath;
            if (Log.IsDebugEnabled)
            {
                Log.Debug($"{LogTypeName}.{MethodBase.GetCurrentMethod().Name}: " +
                          $"Reading config {appConfigFileLocation}");
            }

            return ConfigurationManager.OpenExeConfiguration(appConfigFileLocation);
        }

        /// <summary>
        /// _DataSource holds the cached result of GetDataSource, and _LockThis guards its creation.
        /// </summary>
        private static IDataSource _DataSource;
        private static object _LockThis = new object();
        /// <summary>
        /// Nothing in this class changes _IsDebug after its initializer; it only feeds the log
        /// lines and the static constructor.
        /// </summary>
        private static bool _IsDebug = false;

        /// <summary>
        /// This is a double-checked lock. The outer null test skips locking once a source exists,
        /// and the inner test stops two racing threads from both building one. If building throws,
        /// _DataSource stays null, so the next call tries again. On success the collected log lines
        /// are discarded.
        /// </summary>
        public static IDataSource GetDataSource()
        {
            var logLines = new List<string>();
            try
            {
                if (_DataSource == null)
                {
                    lock (_LockThis)
                    {
                        if (_DataSource == null)
                        {
                            var currentProgram = Assembly.GetEntryAssembly()?.GetName().Name;
                            logLines.Add($"currentProgram = {currentProgram}");
                            // Without an entry assembly name, SQLite is used whatever UseSqlServer
                            // says.
                            if (string.IsNullOrWhiteSpace(currentProgram))
                            {
                                logLines.Add("_DataSource = GetDataSourceSQLite(_StartUpPath)");
                                _DataSource = GetDataSourceSQLite(_StartUpPath);
                            }
                            else
                            {
                                logLines.Add($"_IsDebug = {_IsDebug}");
                                logLines.Add($"enforceSQLServer = {UseSqlServer}");
                                logLines.Add($"_StartUpPath = {_StartUpPath}");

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
            catch
            {
                // The relative path puts the file in the process's current directory, and each
                // failure overwrites it.
                File.WriteAllLines("data_log.txt", logLines);
                throw;
            }

            return _DataSource;
        }

        /// <summary>
        /// When the CLOUD_CYSADEX_API_ON_PREM_DB_CONNECTION environment variable is not blank, it
        /// wins and GetDataSource is never called, so StartUpPath is not needed in that case.
        /// </summary>
        public static DbContextOptions<T> GetDbContextOptions<T>() where T : Microsoft.EntityFrameworkCore.DbContext
        {
            var options = new DbContextOptionsBuilder<T>();

            var cloudConnection = Environment.GetEnvironmentVariable("CLOUD_CYSADEX_API_ON_PREM_DB_CONNECTION");
            if (!string.IsNullOrWhiteSpace(cloudConnection))
            {
                options.UseSqlServer(cloudConnection);
            }
            else if (UseSqlServer)
            {
                // Only the connection string is passed, so Entity Framework Core opens its own SQL
                // Server connections.
                options.UseSqlServer(GetDataSource().ConnectionString);
            }
            else
            {
                // SQLite contexts receive the one open connection persisted in DbContext.Instance,
                // so every context built from these options shares it.
                options.UseSqlite(GetDataSource().CreateConnection());
            }

            return options.Options;
        }

        /// <summary>
        /// The UseSqlCache app setting must parse as a boolean and be true, and a missing key is
        /// read as "false". For example, "True" gives true, while "1" or "yes" fail to parse and
        /// give false.
        /// </summary>
        public static bool UseCache()
        {
            var useCache = bool.TryParse(
                InitCustomConfiguration().AppSettings.Settings["UseSqlCache"]?.Value ?? "false", out var result);
            return useCache && result;
        }

        /// <summary>
        /// Each call builds a new DataSource; only GetDataSource caches one. Here currentProgram
        /// holds this method's name for the debug log lines.
        /// </summary>
        public static IDataSource GetDataSourceSQLServer()
        {
            var currentProgram = MethodInfo.GetCurrentMethod().Name;
            Log.Debug($"{LogTypeName}.{currentProgram}: ENTER");
            Stopwatch stopwatch = Stopwatch.StartNew();

            IDataSource result;
            if (string.IsNullOrWhiteSpace(_ConnectionStringName))
                result = new DataSource("cysadexDB");
            else
                result = new DataSource(_ConnectionStringName);

            Log.Debug($"{LogTypeName}.{currentProgram}: EXIT {stopwatch.Elapsed}");

            return result;
        }

        /// <summary>
        /// The directory is checked before DatasourceSQLite is built, because that constructor
        /// reads the configuration, resolves the file and registers its connection. Each call makes
        /// a new object, but a connection is stored only once per connection string.
        /// </summary>
        public static IDataSource GetDataSourceSQLite(DirectoryInfo startUpPath)
        {
            var currentProgram = MethodInfo.GetCurrentMethod().Name;
            Log.Debug($"{LogTypeName}.{currentProgram}: ENTER");
            Stopwatch stopwatch = Stopwatch.StartNew();

            if (startUpPath == null)
                throw new ArgumentNullException("startUpPath");

            if (!startUpPath.Exists)
                throw new DirectoryNotFoundException($"Cannot find startUpPath {startUpPath.FullName}.");

            IDataSource result = new DatasourceSQLite(startUpPath);
            Log.Debug($"{LogTypeName}.{currentProgram}: EXIT {stopwatch.Elapsed}");

            return result;
        }
    }
}
