using System;
using System.Collections.ObjectModel;
using System.Linq;
using System.Net;
using System.Text;
using System.Xml;

namespace evrilix.ListLabel23.DataProviders
{
    /// <summary>
    /// A data provider that reads data from a RESTful web service supplying JSON or XML data - it internally uses <see cref="JsonDataProvider"/> (for JSON input) or <see cref="XmlDataProvider"/> (for XML input). 
    /// </summary>
    /// <remarks>Although there is no official standard, this data provider expects a JSON / XML array structure as the service's return value (even if the array only contains one item).</remarks>
    public sealed class RestDataProvider : IDataProvider, ISupportsLogger
    {
        ILlLogger _logger;
        IDataProvider _provider;
        string _username, _domain, _password;
        bool _initialized;

        /// <summary>
        /// Gets the base URL of the REST service (without query parameters, which are added inside the data sources).
        /// </summary>
        /// <value>URL of the REST service.</value>
        public string Url { get; private set; }

        /// <summary>
        /// Gets or sets the connection timeout in seconds. The default value is 10 seconds.
        /// </summary>
        public int ConnectionTimeout { get; set; }

        /// <summary>
        /// Initializes a new instance of the
        /// <see cref="RestDataProvider"/> class.
        /// </summary>
        /// <param name="url">The URL of the web service.</param>
        public RestDataProvider(string url)
            : this(url, "", "", "")
        {
        }

        /// <summary>
        /// Initializes a new instance of the
        /// <see cref="RestDataProvider"/> class.
        /// </summary>
        /// <param name="url">The URL of the web service.</param>
        /// <param name="username">Username</param>
        /// <param name="password">Password</param>
        /// <param name="domain">Domain for NTLM authentication</param>
        public RestDataProvider(string url, string username, string password, string domain)
        {
            Url = url;

            _username = username;
            _password = password ?? String.Empty;
            _domain = domain ?? String.Empty;

            // The value is in seconds and is passed to TimeoutWebClient on each Init.
            ConnectionTimeout = 10;
        }

        bool IDataProvider.SupportsAnyBaseTable => false;

        void Init()
        {
            if (_initialized)
                return;

            // Set before the download, so the body below runs at most once per instance, unless
            // the load fails, in which case a later call tries again.
            _initialized = true;  // prevent recursion if it fails again inside this block

            TimeoutWebClient wc = new TimeoutWebClient(ConnectionTimeout) { Encoding = Encoding.UTF8 };
            // Credentials are attached only when a username is given. Password and domain were
            // coalesced to empty strings, so NetworkCredential never receives null for them.
            if (!String.IsNullOrEmpty(_username))
                wc.Credentials = new NetworkCredential(_username, _password, _domain);

            try
            {
                var str = wc.DownloadString(Url).Trim();
                // Only a leading "<" after trimming selects the XML reader; any other reply goes
                // to the JSON reader.
                if (str.StartsWith("<"))
                {
                    var doc = new XmlDocument();
                    doc.LoadXml(str);
                    _provider = new XmlDataProvider(doc);
                    (_provider as XmlDataProvider).FlattenStructure = true;
                    (_provider as XmlDataProvider).FlattenNodesWithNoAttributes = true;
                }
                else
                {
                    _provider = new JsonDataProvider(str);
                }
            }
            catch (Exception e)
            {
                Logger.Error(LogCategory.DataProvider, "RESTDataProvider: Exception while loading document ('{0}'): {1}", Url, e);
                _initialized = false;
                // Rethrows after logging, keeping the original stack trace for the caller.
                throw;
            }
        }

        /// <summary>
        /// Falls back to the core debug output logger until SetLogger supplies one.
        /// </summary>
        ILlLogger Logger => _logger ?? LoggingHelper.LlCoreDebugOutputLogger;

        /// <see cref="ISupportsLogger"/>
        public void SetLogger(ILlLogger logger, bool overrideExisting)
        {
            // An existing logger is replaced only when overrideExisting is true, so a second
            // caller cannot silently swap it.
            if (_logger == null || overrideExisting)
                _logger = logger;
        }

        #region IDataProvider

        ReadOnlyCollection<ITable> IDataProvider.Tables
        {
            get
            {
                // Every accessor loads lazily before delegating to the inner XML or JSON provider.
                Init();
                return _provider.Tables;
            }
        }

        ReadOnlyCollection<ITableRelation> IDataProvider.Relations
        {
            get
            {
                Init();
                return _provider.Relations;
            }
        }

        ITable IDataProvider.GetTable(string tableName)
        {
            Init();
            return _provider.GetTable(tableName);
        }

        ITableRelation IDataProvider.GetRelation(string relationName)
        {
            Init();
            return _provider.GetRelation(relationName);
        }

        #endregion
    }
}
