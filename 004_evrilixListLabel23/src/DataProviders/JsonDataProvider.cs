/*
 * Parses JSON once at construction into a JsonData tree. On first access to tables or relations,
 * it walks that tree from the root to build a flat list of tables and parent-child relations.
 * Tables, rows and columns are thin wrappers over JsonData nodes. A table enumerates the elements
 * of an array node, or yields a single row for any other node. A row turns scalar properties into
 * columns and finds child tables by looking up the relation's ChildKeyName in its own data.
 * FlattenStructure decides whether nested objects without arrays become dotted columns of the
 * parent row or separate tables.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Data;
using System.Globalization;
using System.IO;
using System.Runtime.Serialization;

namespace evrilix.ListLabel23.DataProviders
{
    /// <summary>
    /// Provides support for connecting to JSON data sources inside ListLabel.
    /// </summary>
    [Serializable]
    public sealed class JsonDataProvider : IDataProvider, ISerializable
    {
        /// <summary>
        /// Guards Init so the tree is walked only once per instance.
        /// </summary>
        private bool _initialized;

        /// <summary>
        /// The root table name
        /// </summary>
        public string RootTableName { get; set; }
        /// <summary>
        /// If the very root value of a JSON structure is an array, it will be wrapped in a <see cref="JsonObject"/>
        /// with this name, and the Root table will be below that. If the root value is an object, this is not used.
        /// </summary>
        public string ArrayValueName { get; set; }
        /// <summary>
        /// If set, object properties that are simple types will be merged into their parent rows. This makes 
        /// relation tables only of for child tables and array types.
        /// </summary>
        public bool FlattenStructure { get; set; }

        /// <summary>
        /// The parsed tree, written back out as JSON text when serialized.
        /// </summary>
        private JsonData _data;
        readonly List<ITable> _tables = new List<ITable>();
        readonly List<ITableRelation> _relations = new List<ITableRelation>();

        /// <summary>
        /// Instantiates a new instance of this class and parses the JSON contained in <paramref name="json"/>
        /// </summary>
        /// <param name="json"></param>
        public JsonDataProvider(string json)
        {
            _data = JsonMapper.ToObject(json);
            RootTableName = "Table";
            ArrayValueName = "ArrayValue";
            FlattenStructure = true;
        }

        /// <summary>
        /// Instantiates a new instance of this class and parses the JSON provided by <paramref name="reader">reader</paramref>
        /// </summary>
        /// <param name="reader"></param>
        public JsonDataProvider(TextReader reader)
        {
            _data = JsonMapper.ToObject(reader);
            // The reader is closed here once parsing finishes.
            reader.Close();
            RootTableName = "Table";
            ArrayValueName = "ArrayValue";
            FlattenStructure = true;
        }

        /// <summary>
        /// If the stored version is below 1, nothing is restored and all members keep their
        /// defaults.
        /// </summary>
        private JsonDataProvider(SerializationInfo info, StreamingContext context)
        {
            if (info.GetInt32("JsonDataProvider.Version") >= 1)
            {
                _data = JsonMapper.ToObject(info.GetString("Data"));
                RootTableName = info.GetString("RootTableName");
                ArrayValueName = info.GetString("ArrayValueName");
                FlattenStructure = info.GetBoolean("FlattenStructure");
            }
        }

        /// <summary>
        /// Serializes the instance of <see cref="JsonDataProvider"/>.
        /// </summary>
        /// <param name="info">Data to serialize.</param>
        /// <param name="context">Serialization context.</param>
        public void GetObjectData(SerializationInfo info, StreamingContext context)
        {
            info.AddValue("JsonDataProvider.Version", 1);
            info.AddValue("Data", _data.ToJson());
            info.AddValue("RootTableName", RootTableName);
            info.AddValue("ArrayValueName", ArrayValueName);
            info.AddValue("FlattenStructure", FlattenStructure);
        }

        private void Init()
        {
            if (_initialized) return;
            // The flag is set before building because GetUniqueTableName and GetUniqueRelationName
            // go through Tables and Relations, which call Init again. The flag makes those inner
            // calls return at once instead of recursing.
            _initialized = true;
            if (_data.IsObject)
            {
                BuildDom(_data, RootTableName);
            }
            else if (_data.IsArray && _data.Count > 0)
            {
                // An array root is wrapped under ArrayValueName. With the defaults, [{"a":1}]
                // becomes a one-row table "Table" with the relation "Table2ArrayValue" to the
                // child table "ArrayValue".
                JsonData d = new JsonData();
                d[ArrayValueName] = _data;
                BuildDom(d, RootTableName);
            }
            else
            {
                // An empty array at the root, or any root that is neither object nor array, ends
                // up here.
                throw new LL_BadDatabaseStructure_Exception("JSON data needs to be an object or non-empty array on the root level.");
            }
        }

        private string GetUniqueRelationName(string parentTableName, string childTableName)
        {
            // "Table" and "items" give "Table2items". If that name is taken, numeric suffixes are
            // tried from 1 upward: "Table2items1", then "Table2items2".
            string relName = parentTableName + "2" + childTableName;
            if (((IDataProvider)this).GetRelation(relName) == null) return relName;

            int testId = 1;
            string relNameTemplate = relName + "{0}";
            do
            {
                relName = string.Format(relNameTemplate, testId);
                testId++;
            } while (((IDataProvider)this).GetRelation(relName) != null); 

            return relName;
        }

        private string GetUniqueTableName(string tableName)
        {
            // Uses the same suffix scheme as relations, so a second "items" table becomes
            // "items1".
            if (((IDataProvider)this).GetTable(tableName) == null) return tableName;
            int testId = 1;
            string tableNameTemplate = tableName + "{0}";
            do
            {
                tableName = string.Format(tableNameTemplate, testId);
                testId++;
            } while (((IDataProvider)this).GetTable(tableName) != null);

            return tableName;
        }

        /// <summary>
        /// Decides whether an object can be merged into its parent row. It is false whenever
        /// FlattenStructure is off. Otherwise it is false as soon as any property, at any depth, is
        /// an array. Null properties are ignored. {"geo":{"lat":1}} is flattable, while
        /// {"tags":[1]} is not.
        /// </summary>
        internal bool IsFlattableR(JsonData data)
        {
            if (!FlattenStructure) return false;
            if (data.IsArray && data.Count > 0)
            {
                foreach (JsonData child in (IEnumerable)data)
                {
                    if (!IsFlattableR(child)) return false;
                }
            }
            foreach (KeyValuePair<string, JsonData> kvp in (IEnumerable)data)
            {
                if (kvp.Value == null) continue;
                if (kvp.Value.IsArray) return false;
                if (kvp.Value.IsObject && !IsFlattableR(kvp.Value)) return false;
            }
            return true;
        }

        private void BuildDom(JsonData data, string tableName)
        {
            // The table is registered before recursing, so the uniqueness checks for child names
            // already see it.
            JsonTable jt = new JsonTable(tableName, data, this);
            _tables.Add(jt);

            JsonData testData;
            // For arrays, the structure is taken from the first element only. Keys that appear
            // only in later elements create no child tables. Callers only pass non-empty arrays
            // here, so index 0 exists.
            if (data.IsArray)
            {
                testData = data[0];
            }
            else
            {
                testData = data;
            }

            if (testData.IsObject)
            {
                foreach (var key in ((IDictionary)testData).Keys)
                {
                    string childKeyName = key.ToString();
                    // Null-valued properties create neither a table nor a relation.
                    if (testData[childKeyName] != null)
                    {
                        string childTableName = GetUniqueTableName(childKeyName);
                        if (testData[childKeyName].IsObject)
                        {
                            // Flattable objects get no table here. JsonTableRow.Columns expands
                            // them into dotted columns instead.
                            if (!IsFlattableR(testData[childKeyName]))
                            {
                                // ChildKeyName keeps the original JSON key because the table name
                                // may have gained a suffix. For example, table "items1" still
                                // reads key "items".
                                JsonTableRelation jtr = new JsonTableRelation(GetUniqueRelationName(tableName, childTableName), tableName, childTableName) { ChildKeyName = childKeyName };
                                _relations.Add(jtr);
                                BuildDom(testData[childKeyName], childTableName);
                            }
                        }
                        else if (testData[childKeyName].IsArray && testData[childKeyName].Count != 0)
                        {
                            JsonTableRelation jtr = new JsonTableRelation(GetUniqueRelationName(tableName, childTableName), tableName, childTableName) { ChildKeyName = childKeyName };
                            _relations.Add(jtr);
                            BuildDom(testData[childKeyName], childTableName);
                        }
                    }
                }
            }
        }

        bool IDataProvider.SupportsAnyBaseTable => false;

        ReadOnlyCollection<ITable> IDataProvider.Tables
        {
            get
            {
                Init();
                return _tables.AsReadOnly();
            }
        }

        ReadOnlyCollection<ITableRelation> IDataProvider.Relations
        {
            get
            {
                Init();
                return _relations.AsReadOnly();
            }
        }

        ITable IDataProvider.GetTable(string tableName)
        {
            Init();
            // Exact, case-sensitive linear search. Going through Tables triggers Init first.
            foreach (ITable tab in ((IDataProvider)this).Tables)
            {
                if (tab.TableName == tableName) return tab;
            }
            return null;
        }

        ITableRelation IDataProvider.GetRelation(string relationName)
        {
            // Init runs through the Relations getter used here, not through this method itself.
            foreach (ITableRelation rel in ((IDataProvider)this).Relations)
            {
                if (rel.RelationName == relationName) return rel;
            }
            return null;
        }
    }

    #region "Provider specific object model"

    /// <summary>
    /// Wraps one JSON node as a table. An array gives one row per element, and anything else gives
    /// exactly one row.
    /// </summary>
    [System.Diagnostics.DebuggerDisplay("Table {TableName} ({Count} rows)")]
    internal class JsonTable : ITable, IEnumerable<ITableRow>
    {
        JsonData _data;
        JsonDataProvider _provider;

        public JsonTable(string tableName, JsonData data, JsonDataProvider provider)
        {
            TableName = tableName;
            _data = data;
            _provider = provider;
        }

        public override string ToString()
        {
            return TableName;
        }

        public bool SupportsCount=>true;

        public bool SupportsSorting=>false;

        public bool SupportsAdvancedSorting=>false;

        public bool SupportsFiltering=>false;

        /// <summary>
        /// Sorting is reported as unsupported above, and calling this method throws.
        /// </summary>
        public void ApplySort(string sortDescription)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Filtering is reported as unsupported above, and calling this method throws.
        /// </summary>
        public void ApplyFilter(string filter)
        {
            throw new NotImplementedException();
        }

        /// <summary>
        /// Mirrors the enumerator. [1,2,3] counts 3, and a single object counts 1.
        /// </summary>
        public int Count
        {
            get
            {
                if (_data.IsArray)
                {
                    return _data.Count;
                }
                else
                {
                    return 1;
                }
            }
        }

        public string TableName { get; private set; }

        /// <summary>
        /// The table is its own row sequence, and each enumeration creates a fresh JsonEnumerator.
        /// </summary>
        public IEnumerable<ITableRow> Rows => this;

        public ReadOnlyCollection<string> SortDescriptions
        {
            get { throw new NotImplementedException(); }
        }

        public ITableRow SchemaRow
        {
            get { throw new NotImplementedException(); }
        }

        public IEnumerator<ITableRow> GetEnumerator()
        {
            return new JsonEnumerator(_data, this, _provider);
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return this.GetEnumerator();
        }
    }

    [System.Diagnostics.DebuggerDisplay("{RelationName}")]
    internal class JsonTableRelation : ITableRelation
    {
        public string RelationName { get; private set; }

        /// <summary>
        /// The column names are empty because the link follows nesting through ChildKeyName, not
        /// key columns.
        /// </summary>
        public string ParentColumnName => string.Empty;

        public string ChildColumnName => string.Empty;

        public string ParentTableName { get; private set; }

        public string ChildTableName { get; private set; }

        public string ChildKeyName { get; set; }

        public JsonTableRelation(string relationName, string parentTableName, string childTableName)
        {
            RelationName = relationName;
            ParentTableName = parentTableName;
            ChildTableName = childTableName;
        }
    }

    internal class JsonEnumerator : IEnumerator<ITableRow>
    {
        JsonData _data;
        IEnumerator _enumerator;
        JsonTable _table;
        JsonDataProvider _provider;

        /// <summary>
        /// Built lazily so that repeated Current reads return the same row object until MoveNext
        /// clears it.
        /// </summary>
        JsonTableRow _cachedCurrentRow = null;

        public JsonEnumerator(JsonData data, JsonTable table, JsonDataProvider provider)
        {
            _data = data;
            _table = table;
            _provider = provider;
            // An enumerator exists only for arrays. When it is null, the node is treated as a
            // single row tracked by _hasMoved.
            if (_data.IsArray)
            {
                _enumerator = ((IEnumerable)data).GetEnumerator();
            }
        }

        public ITableRow Current
        {
            get
            {
                if (_cachedCurrentRow == null)
                {
                    if (_enumerator != null)
                    {
                        // Each array element becomes a row. Scalar elements give rows with one
                        // ArrayValueName column.
                        _cachedCurrentRow = new JsonTableRow(_enumerator.Current as JsonData, _table.TableName, _provider);
                    }
                    else
                    {
                        _cachedCurrentRow = new JsonTableRow(_data, _table.TableName, _provider);
                    }
                }
                return _cachedCurrentRow;
            }
        }

        #region IDisposable Members

        bool disposed = false;
        /// <summary>
        /// Releases the resources used by this <see cref="JsonEnumerator"/> instance.
        /// </summary>
        public void Dispose()
        {
            Dispose(true);
            GC.SuppressFinalize(this);
        }

        ~JsonEnumerator()
        {
            Dispose(false);
        }

        /// <summary>
        /// Releases the resources used by this <see cref="JsonEnumerator"/> instance.
        /// </summary>
        /// <param name="disposing">when this parameter is true, managed resources are released as well.</param>
        protected virtual void Dispose(bool disposing)
        {
            // Only a flag is set, and no other resources are released.
            if (!disposed)
            {
                disposed = true;
            }
        }

        object IEnumerator.Current => Current;

        #endregion

        #region IEnumerator Members

        /// <summary>
        /// In single-node mode, the first MoveNext returns true and every later one returns false.
        /// </summary>
        public bool _hasMoved;
        public bool MoveNext()
        {
            _cachedCurrentRow = null;
            if (_enumerator != null)
            {
                return _enumerator.MoveNext();
            }
            else
            {
                if (_hasMoved) return false;
                _hasMoved = true;
                return true;
            }
        }

        public void Reset()
        {
            // Rewinding is unsupported; enumerate again through GetEnumerator instead.
            throw new NotImplementedException();
        }

        #endregion
    }

    internal class JsonTableRow : ITableRow
    {
        JsonData _data;
        JsonDataProvider _provider;

        public JsonTableRow(JsonData data, string tableName, JsonDataProvider provider)
        {
            _data = data;
            TableName = tableName;
            _provider = provider;
        }

        public bool SupportsGetParentRow => false;

        public string TableName { get; private set; }

        /// <summary>
        /// Maps a node's JSON type to a column type. Null becomes the string "(NULL)". IsDouble is
        /// tested before IsInt and IsLong. Objects and arrays return null, and callers skip them.
        /// </summary>
        private static JsonTableColumn ColumnFromJsonData(string columnName, JsonData data)
        {
            if (data == null)
                return new JsonTableColumn(columnName, typeof(string), "(NULL)");
            else if (data.IsBoolean)
                return new JsonTableColumn(columnName, typeof(bool), (bool)data);
            else if (data.IsString)
            {
                string sourceStringValue = data.ToString();
                // Only strings containing '-' are tried as date-times. "1994-11-05T08:15:30-05:00"
                // parses to DateTime. "2020-01-01" has no time part, so it fails the exact parse
                // and stays a string.
                if (sourceStringValue.Contains("-"))
                {
                    // check for ISO 8601
                    // https://www.w3.org/TR/NOTE-datetime
                    // Examples: "1994-11-05T13:15:30Z", "1994-11-05T08:15:30-05:00"
                      
                    string formatString;
                    // A '.' selects the format with three fractional-second digits.
                    if (sourceStringValue.Contains("."))
                    {
                        formatString = "yyyy-MM-ddTHH:mm:ss.fffzzz";
                    }
                    else
                    {
                        formatString = "yyyy-MM-ddTHH:mm:sszzz";
                    }
                    DateTime converted;
                    if (!DateTime.TryParseExact(sourceStringValue, formatString, CultureInfo.InvariantCulture, System.Globalization.DateTimeStyles.None, out converted))
                    {
                        return new JsonTableColumn(columnName, typeof(string), sourceStringValue);
                    }
                    return new JsonTableColumn(columnName, typeof(DateTime), converted);
                }
                else
                {
                    return new JsonTableColumn(columnName, typeof(string), sourceStringValue);
                }
            }
            else if (data.IsDouble)
                return new JsonTableColumn(columnName, typeof(double), (double)data);
            else if (data.IsInt)
                return new JsonTableColumn(columnName, typeof(int), (int)data);
            else if (data.IsLong)
                return new JsonTableColumn(columnName, typeof(long), (long)data);
            return null;
        }

        /// <summary>
        /// Columns are built on first access and then reused for the row's lifetime.
        /// </summary>
        List<ITableColumn> _columns = null;
        public ReadOnlyCollection<ITableColumn> Columns
        {
            get
            {
                if (_columns != null) return _columns.AsReadOnly();
                _columns = new List<ITableColumn>();
                // A null or non-object row, such as an element of ["a","b"], becomes one column
                // named ArrayValueName.
                if (_data == null || !_data.IsObject)
                    _columns.Add(ColumnFromJsonData(_provider.ArrayValueName, _data));
                else
                {
                    foreach (string fieldName in ((IDictionary)_data).Keys)
                    {
                        // Flattable objects are expanded one level deep. {"addr":{"city":"X"}}
                        // yields "addr.city". A deeper object inside returns null from
                        // ColumnFromJsonData and is dropped.
                        if (_data[fieldName] != null && _data[fieldName].IsObject && _provider.IsFlattableR(_data[fieldName]))
                        {
                            foreach (KeyValuePair<string, JsonData> kvp in (IEnumerable)_data[fieldName])
                            {
                                JsonTableColumn jtc = ColumnFromJsonData(fieldName + "." + kvp.Key, kvp.Value);
                                if (jtc != null) _columns.Add(jtc);
                            }
                        }
                        else
                        {
                            // Arrays and non-flattable objects return null here and are served as
                            // child tables instead.
                            JsonTableColumn jtc = ColumnFromJsonData(fieldName, _data[fieldName]);
                            if (jtc != null) _columns.Add(jtc);
                        }
                    }
                }
                return _columns.AsReadOnly();
            }
        }

        public ITable GetChildTable(ITableRelation relation)
        {
            try
            {
                // Looks up the property the child table was built from. A missing key returns null.
                string key = (relation as JsonTableRelation)?.ChildKeyName ?? relation.ChildTableName;
                return new JsonTable(relation.ChildTableName, _data[key], _provider);
            }
            catch (KeyNotFoundException)
            {
                return null;
            }
        }

        public ITableRow GetParentRow(ITableRelation relation)
        {
            // Rows report SupportsGetParentRow as false, and this method throws.
            throw new NotImplementedException();
        }
    }

    /// <summary>
    /// Plain holder for a column. FieldType is always Unknown, so the value's type is carried only
    /// by DataType.
    /// </summary>
    [System.Diagnostics.DebuggerDisplay("Column {ColumnName} = {Content} ({FieldType})")]
    internal class JsonTableColumn : ITableColumn
    {
        public string ColumnName { get; private set; }

        public Type DataType { get; private set; }

        public object Content { get; private set; }

        public LlFieldType FieldType => LlFieldType.Unknown;

        public JsonTableColumn(string columnName, Type dataType, object content)
        {
            ColumnName = columnName;
            DataType = dataType;
            Content = content;
        }
    }
    #endregion
}
