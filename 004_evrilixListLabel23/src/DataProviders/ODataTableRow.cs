// Rows, columns and the $expand builder of the OData data provider: a row holds the values read
// for one entity (name to value) with the Edm types of its table's columns; a schema row holds
// no values.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Text;

namespace evrilix.ListLabel23.DataProviders
{
    internal class ODataTableRow : ITableRow
    {
        private readonly ODataDataProvider _provider;
        private readonly Dictionary<string, object> _values;
        private readonly Dictionary<string, string> _columnTypes;
        private ReadOnlyCollection<ITableColumn> _columns;

        public ODataTableRow(string tableName, ODataDataProvider provider, Dictionary<string, object> values, Dictionary<string, string> columnTypes)
        {
            TableName = tableName;
            _provider = provider;
            _values = values;
            // When no column types are passed, they are fetched from the provider for this table.
            _columnTypes = columnTypes ?? provider.GetTableColumns(tableName, null);
        }

        public string TableName { get; private set; }

        public bool SupportsGetParentRow => false;

        /// <summary>
        /// This is a linear search with exact, case-sensitive matching; an unknown name yields
        /// null.
        /// </summary>
        public ITableColumn this[string columnName] => Columns.FirstOrDefault(c => c.ColumnName == columnName);

        public ReadOnlyCollection<ITableColumn> Columns
        {
            get
            {
                // Columns are built once on first access and cached, so later changes to the
                // values or column-type dictionaries are not reflected.
                if (_columns == null)
                {
                    var columns = new List<ITableColumn>();
                    // A row built without values (a schema row) takes its column names from the
                    // column types instead.
                    IEnumerable<string> names = _values != null ? _values.Keys : (IEnumerable<string>)_columnTypes.Keys;
                    foreach (string name in names)
                    {
                        // A name with no Edm type entry falls back to string, and so does any Edm
                        // type that maps to object.
                        Type type = _columnTypes != null && _columnTypes.TryGetValue(name, out string edmType) ? ODataHelpers.GetClrDataType(edmType) : typeof(string);
                        if (type == typeof(object))
                            type = typeof(string);
                        // For a schema row, value types get their default (0, false) and reference
                        // types get null.
                        object content = _values != null ? _values[name] : (type.IsValueType ? Activator.CreateInstance(type) : null);
                        columns.Add(new ODataTableColumn(name, type, content));
                    }
                    _columns = columns.AsReadOnly();
                }
                return _columns;
            }
        }

        /// <summary>The child table of the relation, narrowed to this row's key values.</summary>
        public ITable GetChildTable(ITableRelation relation)
        {
            ODataTable table = _provider.GetTable(relation.ChildTableName, true);
            if (table == null)
                return null;
            // The parent column name can hold several key columns separated by tabs, giving one
            // key value each. For example, "OrderID\tLineNo" with contents 10 and 2 gives
            // ["10","2"]. A column missing from this row yields an empty string, because
            // Convert.ToString turns null into string.Empty.
            string[] keys = relation.ParentColumnName.Split('\t');
            table.SetTablePath(relation, keys.Select(k => Convert.ToString(this[k]?.Content, System.Globalization.CultureInfo.InvariantCulture)).ToArray());
            return table;
        }

        public ITableRow GetParentRow(ITableRelation relation)
        {
            // Callers are expected to check SupportsGetParentRow, which is false, before calling
            // this.
            throw new NotSupportedException();
        }
    }

    internal class ODataTableColumn : DataColumnWrapper
    {
        public ODataTableColumn(string columnName, Type dataType, object content)
            : base(columnName, dataType, content)
        {
        }
    }

    /// <summary>
    /// Builds an OData V4 $expand clause from dotted identifiers: "Customer.Address.City" gives
    /// "Customer($expand=Address($select=City))"; paths with a common start share one clause.
    /// </summary>
    internal class SelectExpandNode
    {
        private readonly ODataDataProvider _provider;
        private readonly List<string> _select = new List<string>();
        private readonly Dictionary<string, SelectExpandNode> _expand = new Dictionary<string, SelectExpandNode>();
        /// <summary>
        /// Keeps the expand names in first-seen order for output, since the dictionary's
        /// enumeration order is not something to rely on.
        /// </summary>
        private readonly List<string> _order = new List<string>();

        public SelectExpandNode(ODataDataProvider provider)
        {
            _provider = provider;
        }

        public void AddItem(string identifier)
        {
            string[] parts = identifier.Split('.');
            if (parts.Length == 1)
            {
                if (!_select.Contains(parts[0]))
                    _select.Add(parts[0]);
                return;
            }
            // Only the first segment's name is checked, not the type it belongs to at this level.
            if (_provider.IsComplexType(parts[0]))
            {
                // A complex property is selected whole, never expanded.
                if (!_select.Contains(parts[0]))
                    _select.Add(parts[0]);
                return;
            }
            if (!_expand.TryGetValue(parts[0], out SelectExpandNode child))
            {
                child = new SelectExpandNode(_provider);
                _expand.Add(parts[0], child);
                _order.Add(parts[0]);
            }
            // The remaining segments go to the child, so "Customer.Address.City" passes
            // "Address.City" and then "City", where "City" lands in the innermost select.
            child.AddItem(string.Join(".", parts, 1, parts.Length - 1));
        }

        /// <summary>The expand items of this level, comma-separated.</summary>
        public override string ToString() => string.Join(",", _order.Select(name => name + _expand[name].Options()));

        /// <summary>
        /// Options inside one item are separated by ';' and sibling items by ','. For example,
        /// "Customer.Name" plus "Customer.Address.City" gives
        /// "Customer($select=Name;$expand=Address($select=City))". The root's own select list is
        /// never emitted by ToString.
        /// </summary>
        private string Options()
        {
            var options = new List<string>();
            if (_select.Count > 0)
                options.Add("$select=" + string.Join(",", _select));
            if (_expand.Count > 0)
                options.Add("$expand=" + ToString());
            return options.Count > 0 ? "(" + string.Join(";", options) + ")" : string.Empty;
        }
    }
}
