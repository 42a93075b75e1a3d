using NLog;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Configuration;
using System.Data;
using System.Data.Common;
using System.Linq;
using System.Linq.Expressions;
using System.Reflection;

namespace CYSADEX.Data.DataCollections
{
    /// <summary>
    /// A typed list of items that can be rendered as a DataTable and optionally cached by SQL text.
    /// </summary>
    public class DataCollection<T> : List<T>, IDataCollection where T : DataCollectionItem
    {
        /// <summary>
        /// Simple collections cache used for custom sql statments only
        /// </summary>
        private static Dictionary<string, List<T>> _simpleCache = new Dictionary<string, List<T>>();

        /// <summary>
        /// Logger
        /// </summary>
        private static readonly ILogger Log = LogManager.GetLogger(typeof(DataCollection<T>).FullName);

        /// <summary>
        /// Application default configuration settings
        /// </summary>
        private static readonly Configuration CustomConfiguration =
            ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.None);
        
        /// <summary>
        /// Read once per closed generic type at type initialisation; only the exact lowercase
        /// "true" enables caching.
        /// </summary>
        private static readonly bool _useCache = CustomConfiguration.AppSettings.Settings["UseSqlCache"]?.Value == "true";

        private TimeSpan _wsExecutionTime;
        /// <summary>
        /// Initializes static instances
        /// </summary>
        static DataCollection()
        {
        }

        public DataCollection()
        {
        }

        internal DataCollection(string sql, DbConnection connection)
        {
            ExecuteSql(sql, connection);
        }

        internal DataCollection(string sql, DbConnection connection, DbParameter[] parameters)
        {
            ExecuteSqlWithParameters(sql, connection, parameters);
        }

        internal void ExecuteSql(string sql, DbConnection connection)
        {
            ExecuteSqlWithParameters(sql, connection, null);
        }

        /// <summary>
        /// Reads one item per row, built by the item's reader constructor. A cached SQL text is
        /// answered from the cache. The SQLite file has no schema "dbo", so that prefix is dropped
        /// for a SQLite connection.
        /// </summary>
        internal void ExecuteSqlWithParameters(string sql, DbConnection connection, DbParameter[] parameters)
        {
            var watch = System.Diagnostics.Stopwatch.StartNew();
            if (UseCache(sql))
            {
                AddRange(_simpleCache[sql]);
            }
            else
            {
                using (var cmd = connection.CreateCommand())
                {
                    cmd.CommandText = connection.GetType().Name.StartsWith("Sqlite", StringComparison.OrdinalIgnoreCase)
                        ? sql.Replace("[dbo].", "")
                        : sql;
                    SetParameters(parameters, cmd);
                    Log.Debug(cmd.CommandText);
                    using (var reader = cmd.ExecuteReader())
                    {
                        while (reader.Read())
                        {
                            var item = (T)Activator.CreateInstance(typeof(T), reader);
                            Add(item);
                            AddToSimpleCache(sql, item);
                        }
                    }
                }
            }
            _wsExecutionTime = watch.Elapsed;
        }

        // returns whether or not the cache is enabled and if it contains the passed sql statement
        private static bool UseCache(string sql)
        {
            // The cache counts only when enabled and the SQL text is already a key.
            return _useCache && _simpleCache.ContainsKey(sql);
        }

        /// <summary>
        /// Appends to the list for this SQL text, so adding the same text twice accumulates entries
        /// rather than replacing them.
        /// </summary>
        public void AddToSimpleCache(string sql, T model)
        {
            if (!_useCache)
                return;

            if (!_simpleCache.ContainsKey(sql))
                _simpleCache.Add(sql, new List<T>());

            _simpleCache[sql].Add(model);
        }

        private static void SetParameters(DbParameter[] parameters, DbCommand cmd)
        {
            if (parameters != null)
                cmd.Parameters.AddRange(parameters);
        }

        /// <summary>
        /// Gets the time it took to execute the query
        /// </summary>
        public TimeSpan ExecutionTime
        {
            get { return _wsExecutionTime; }
        }

        /// <summary>
        /// Gets the type of the member.
        /// </summary>
        /// <returns></returns>
        public Type MemberType
        {
            get
            {
                try
                {
                    // Uses the first generic argument of the runtime type; for a non-generic
                    // subclass it falls back to the base type's argument.
                    return GetType().GetGenericArguments()[0];
                }
                catch
                {
                    return GetType().BaseType?.GetGenericArguments()[0];
                }
            }
        }

        public bool HasChanges
        {
            get
            {
                return false;
            }
        }

        /// <summary>
        /// The cache is static per closed generic type, so every DataCollection of the same T
        /// shares it.
        /// </summary>
        public static Dictionary<string, List<T>> SimpleCache
        {
            get { return _simpleCache; }
            private set { _simpleCache = value; }
        }

        /// <summary>
        /// Converts a DataSource collection to a DataTable
        /// </summary>
        /// <returns>A DataTable</returns>
        public virtual DataTable ToTable(bool emptyTable = false)
        {
            // create the table
            var tbl = new DataTable(MemberType.Name);

            // wrap the method in a where statement
            var properties = MemberType.GetProperties().Where(i => i.DeclaringType?.FullName == MemberType.FullName);

            // get the columns
            foreach (var prop in properties)
            {
                // Only properties declared directly on the item type become columns; inherited
                // ones are excluded.
                tbl.Columns.Add(GetColumn(prop));
            }

            // load things if there is something
            if (!emptyTable)
            {
                // populate data
                foreach (var itm in this)
                {
                    // Rows take values in the same property order as the columns, so both must use
                    // the same sequence.
                    tbl.Rows.Add(itm.ToObjectArrayInternal(properties));
                }

                // accept the changes
                tbl.AcceptChanges();
            }

            // return table to caller
            return tbl;
        }

        protected object[] GetKeyValues(T itm, string[] rowHeaders)
        {
            var list = new List<object>();

            foreach (string prop in rowHeaders)
            {
                // Unknown property names add a null key part instead of throwing.
                list.Add(MemberType.GetProperty(prop)?.GetValue(itm, null));
            }

            return list.ToArray();
        }

        protected string GetCategoryName(T itm, string[] colHeaders, char separator)
        {
            var list = new List<string>();

            foreach (string prop in colHeaders)
            {
                // Null values are skipped, so the joined name can have fewer parts than there are
                // headers.
                var val = MemberType.GetProperty(prop)?.GetValue(itm, null);

                if (val != null)
                    list.Add(val.ToString().Replace(separator.ToString(), ""));
            }

            return string.Join(separator.ToString(), list.ToArray());
        }

        /// <summary>
        /// Generates a new System.Data.DataColumn based on the passed in <paramref name="p">PropertyInfo</paramref>
        /// </summary>
        /// <param name="p">The <see cref="PropertyInfo">PropertyInfo</see>.</param>
        /// <returns>Returns a System.Data.DataColumn.</returns>
        protected static DataColumn GetColumn(PropertyInfo p)
        {
            // DataColumn does not accept Nullable types, so the underlying type is used.
            var column = new DataColumn(p.Name, GetNonNullable(p.PropertyType));

            var attributes = p.GetCustomAttributes(false).OfType<DisplayNameAttribute>().ToList();

            if (attributes.Count > 0)
            {
                // Only the first DisplayName attribute supplies the caption; without one the
                // caption defaults to the column name.
                column.Caption = attributes.First().DisplayName;
            }
            return column;
        }

        /// <summary>
        /// Finds the underlying type if a <see>
        ///         <cref>Nullable&lt;&gt;</cref>
        ///     </see> is found as the <param name="nullableType"></param>.
        /// </summary>
        /// <param name="nullableType">The <see cref="Type">Type</see> being evaluated.</param>
        /// <returns>Returns the type defined.</returns>
        protected static Type GetNonNullable(Type nullableType)
        {
            // Determine if the type is Nullable<> = it has the standard pattern (Nullable<> => Nullable`1[T])
            if (nullableType.IsGenericType && nullableType.Name.StartsWith("Nullable"))
            {
                // Get the underlying type
                
                return nullableType.GetGenericArguments()[0];
            }
            return nullableType;
        }

        /// <summary>
        /// Gets error messages.
        /// </summary>
        /// <param name="itm"></param>
        /// <param name="propertyName"></param>
        /// <returns></returns>
        protected string GetErrors(DataCollectionItem itm, string propertyName)
        {
            string errorMessage = null;

            var errorInfo = itm as IDataErrorInfo;

            if (errorInfo != null)
            {
                // Items that do not implement IDataErrorInfo return null.
                errorMessage = Convert.ToString(errorInfo[propertyName]); 
            }
            return errorMessage;
        }
    }
}
