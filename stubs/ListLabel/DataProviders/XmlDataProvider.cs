// Stand-in for List & Label 23 (evrilix.ListLabel23): a data provider over an XML document. The
// document element is the root table; child elements that hold elements of their own become child
// tables (one relation per parent/child name), attributes and plain-text child elements become
// the columns of a row.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Xml;

namespace evrilix.ListLabel23.DataProviders
{
    /// <summary>
    /// Builds its tables and relations once, on the first read of Tables or Relations, by walking
    /// down from the document element: each group of same-named non-column child elements becomes a
    /// table named after the element, linked by a relation named parent + "2" + child (for example
    /// "Order2Item"), and a name already taken is skipped. Tables count their rows but throw on
    /// sorting and filtering, and rows cannot return a parent. GetChildTable builds a new table
    /// from only the current row's direct child elements of that name, so relations carry empty key
    /// column names. Every column is typed as string.
    /// </summary>
    public sealed class XmlDataProvider : IDataProvider
    {
        private readonly XmlDocument _document;
        private readonly List<ITable> _tables = new List<ITable>();
        private readonly List<ITableRelation> _relations = new List<ITableRelation>();
        private bool _initialized;

        public XmlDataProvider(XmlDocument document)
        {
            _document = document ?? throw new ArgumentNullException(nameof(document));
        }

        /// <summary>A child element that holds only attributes and text becomes columns of its parent row ("Child.Attribute").</summary>
        public bool FlattenStructure { get; set; }

        /// <summary>A child element without attributes that holds only text becomes a column of its parent row.</summary>
        public bool FlattenNodesWithNoAttributes { get; set; } = true;

        public bool SupportsAnyBaseTable => false;

        public ReadOnlyCollection<ITable> Tables
        {
            get { Init(); return _tables.AsReadOnly(); }
        }

        public ReadOnlyCollection<ITableRelation> Relations
        {
            get { Init(); return _relations.AsReadOnly(); }
        }

        public ITable GetTable(string tableName) => Tables.FirstOrDefault(t => t.TableName == tableName);

        public ITableRelation GetRelation(string relationName) => Relations.FirstOrDefault(r => r.RelationName == relationName);

        private void Init()
        {
            if (_initialized)
                return;
            _initialized = true;
            XmlElement root = _document.DocumentElement;
            if (root == null)
                throw new LL_BadDatabaseStructure_Exception("The XML document has no root element.");
            BuildTables(root.LocalName, new List<XmlElement> { root });
        }

        private void BuildTables(string tableName, List<XmlElement> rows)
        {
            _tables.Add(new XmlTable(tableName, rows, this));
            var children = rows.SelectMany(r => r.ChildNodes.OfType<XmlElement>()).Where(e => !IsColumn(e)).GroupBy(e => e.LocalName);
            foreach (var group in children)
            {
                if (_tables.Any(t => t.TableName == group.Key))
                    continue;
                _relations.Add(new XmlTableRelation(tableName + "2" + group.Key, tableName, group.Key));
                BuildTables(group.Key, group.ToList());
            }
        }

        internal bool IsColumn(XmlElement element)
        {
            if (element.ChildNodes.OfType<XmlElement>().Any())
                return false;
            return element.Attributes.Count == 0 ? FlattenNodesWithNoAttributes : FlattenStructure;
        }

        private sealed class XmlTable : ITable
        {
            private readonly List<XmlElement> _rows;
            private readonly XmlDataProvider _provider;

            internal XmlTable(string tableName, List<XmlElement> rows, XmlDataProvider provider)
            {
                TableName = tableName;
                _rows = rows;
                _provider = provider;
            }

            public bool SupportsCount => true;
            public bool SupportsSorting => false;
            public bool SupportsAdvancedSorting => false;
            public bool SupportsFiltering => false;
            public void ApplySort(string sortDescription) => throw new NotSupportedException();
            public void ApplyFilter(string filter) => throw new NotSupportedException();
            public int Count => _rows.Count;
            public string TableName { get; }
            public IEnumerable<ITableRow> Rows => _rows.Select(r => (ITableRow)new XmlTableRow(r, TableName, _provider));
            public ReadOnlyCollection<string> SortDescriptions => new ReadOnlyCollection<string>(new string[0]);
            public ITableRow SchemaRow => _rows.Count > 0 ? new XmlTableRow(_rows[0], TableName, _provider) : null;
        }

        private sealed class XmlTableRow : ITableRow
        {
            private readonly XmlElement _element;
            private readonly XmlDataProvider _provider;

            internal XmlTableRow(XmlElement element, string tableName, XmlDataProvider provider)
            {
                _element = element;
                TableName = tableName;
                _provider = provider;
            }

            public bool SupportsGetParentRow => false;
            public string TableName { get; }

            public ReadOnlyCollection<ITableColumn> Columns
            {
                get
                {
                    var columns = new List<ITableColumn>();
                    foreach (XmlAttribute attribute in _element.Attributes)
                        columns.Add(new DataColumnWrapper(attribute.LocalName, typeof(string), attribute.Value));
                    foreach (XmlElement child in _element.ChildNodes.OfType<XmlElement>().Where(_provider.IsColumn))
                    {
                        if (child.Attributes.Count == 0)
                            columns.Add(new DataColumnWrapper(child.LocalName, typeof(string), child.InnerText));
                        foreach (XmlAttribute attribute in child.Attributes)
                            columns.Add(new DataColumnWrapper(child.LocalName + "." + attribute.LocalName, typeof(string), attribute.Value));
                    }
                    if (columns.Count == 0 && !_element.ChildNodes.OfType<XmlElement>().Any())
                        columns.Add(new DataColumnWrapper(_element.LocalName, typeof(string), _element.InnerText));
                    return columns.AsReadOnly();
                }
            }

            public ITable GetChildTable(ITableRelation relation) =>
                new XmlTable(relation.ChildTableName, _element.ChildNodes.OfType<XmlElement>().Where(e => e.LocalName == relation.ChildTableName).ToList(), _provider);

            public ITableRow GetParentRow(ITableRelation relation) => throw new NotSupportedException();
        }

        private sealed class XmlTableRelation : ITableRelation
        {
            internal XmlTableRelation(string relationName, string parentTableName, string childTableName)
            {
                RelationName = relationName;
                ParentTableName = parentTableName;
                ChildTableName = childTableName;
            }

            public string RelationName { get; }
            public string ParentColumnName => string.Empty;
            public string ChildColumnName => string.Empty;
            public string ParentTableName { get; }
            public string ChildTableName { get; }
        }
    }
}
