/*
 * Keeps one open DbConnection per connection string in a process-wide singleton, so everyone
 * asking for the same string gets the same object. PersistConnection must run first for a string:
 * it stores and opens the connection only when the string is new, and ignores a duplicate.
 * RequestConnection returns the stored instance, or throws InvalidOperationException for a string
 * never persisted.
 */
using System.Collections.Generic;
using System.Data.Common;

namespace CYSADEX.Data.DataAccess.DataSource
{
    internal class DbContext
    {
        private readonly Dictionary<string, DbConnection> _connectionsStorage;
        private static object _lock = new object();
        private static volatile DbContext _instance = null;

        private DbContext()
        {
            _connectionsStorage = new Dictionary<string, DbConnection>();
        }

        /// <summary>
        /// Double-checked creation; volatile on _instance keeps another thread from seeing a partly
        /// built object.
        /// </summary>
        public static DbContext Instance
        {
            get
            {
                if (_instance == null)
                {
                    lock (_lock)
                    {
                        if (_instance == null)
                        {
                            _instance = new DbContext();
                        }
                    }
                }

                return _instance;
            }
        }

        public void PersistConnection(DbConnection connection)
        {
            string conStr = connection.ConnectionString;
            if (!_connectionsStorage.ContainsKey(conStr))
            {
                _connectionsStorage.Add(conStr, connection);
                connection.Open();
            }
        }

        public DbConnection RequestConnection(string connectionString)
        {
            if (!_connectionsStorage.ContainsKey(connectionString))
            {
                throw new System.InvalidOperationException("Connection is not persisted: " + connectionString);
            }

            return _connectionsStorage[connectionString];
        }
    }
}
