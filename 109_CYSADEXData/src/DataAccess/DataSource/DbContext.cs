/*
 * Keeps one open DbConnection per connection string for the whole process, behind a lazily created
 * singleton. DatasourceSQLite stores and opens its connection through PersistConnection before
 * CreateConnection fetches it with RequestConnection, and that order is required. Code in this
 * namespace that means the Entity Framework Core type of the same simple name must write it in
 * full.
 */
using System;
using System.Collections.Generic;
using System.Data.Common;

namespace CYSADEX.Data.DataAccess.DataSource
{
    internal class DbContext
    {


        private static object _lock = new object();
        /// <summary>
        /// volatile, so the double-checked lock in Instance never hands out a reference before
        /// construction has finished.
        /// </summary>
        private static volatile DbContext _instance = null;
        private readonly Dictionary<string, DbConnection> _connectionsStorage;

        private DbContext()
        {
            _connectionsStorage = new Dictionary<string, DbConnection>();
        }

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
            // Keys are exact, case-sensitive connection strings, and stored connections are never
            // removed.
            string connectionKey = connection.ConnectionString;
            if (!_connectionsStorage.ContainsKey(connectionKey))
            {
                _connectionsStorage.Add(connectionKey, connection);
                connection.Open();
            }
        }

        public DbConnection RequestConnection(string connectionString)
        {
            if (!_connectionsStorage.ContainsKey(connectionString))
                throw new InvalidOperationException("Connection is not persisted.");

            return _connectionsStorage[connectionString];
        }

    }
}
