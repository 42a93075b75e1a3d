// Stand-in for List & Label 23 (evrilix.ListLabel23): the data-provider contracts through which the
// engine reads tables, rows, columns and relations, and the markers a provider can carry.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;

namespace evrilix.ListLabel23.DataProviders
{
    /// <summary>A source of tables and relations for a job.</summary>
    public interface IDataProvider
    {
        ReadOnlyCollection<ITable> Tables { get; }
        ReadOnlyCollection<ITableRelation> Relations { get; }
        ITable GetTable(string tableName);
        ITableRelation GetRelation(string relationName);
        bool SupportsAnyBaseTable { get; }
    }

    /// <summary>A table: its rows, and the sorting and filtering it offers.</summary>
    public interface ITable
    {
        bool SupportsCount { get; }
        bool SupportsSorting { get; }
        bool SupportsAdvancedSorting { get; }
        bool SupportsFiltering { get; }
        void ApplySort(string sortDescription);
        void ApplyFilter(string filter);
        int Count { get; }
        string TableName { get; }
        IEnumerable<ITableRow> Rows { get; }
        ReadOnlyCollection<string> SortDescriptions { get; }
        ITableRow SchemaRow { get; }
    }

    /// <summary>A row: its columns and its way to child tables and parent rows.</summary>
    public interface ITableRow
    {
        bool SupportsGetParentRow { get; }
        string TableName { get; }
        ReadOnlyCollection<ITableColumn> Columns { get; }
        ITable GetChildTable(ITableRelation relation);
        ITableRow GetParentRow(ITableRelation relation);
    }

    /// <summary>A column of a row with its value.</summary>
    public interface ITableColumn
    {
        string ColumnName { get; }
        Type DataType { get; }
        object Content { get; }
        LlFieldType FieldType { get; }
    }

    /// <summary>A parent/child relation between two tables.</summary>
    public interface ITableRelation
    {
        string RelationName { get; }
        string ParentColumnName { get; }
        string ChildColumnName { get; }
        string ParentTableName { get; }
        string ChildTableName { get; }
    }

    /// <summary>A provider or table that reads only the identifiers the layout uses.</summary>
    public interface ICanHandleUsedIdentifiers
    {
        void SetUsedIdentifiers(ReadOnlyCollection<string> identifiers);
    }

    /// <summary>A provider that takes a logger.</summary>
    public interface ISupportsLogger
    {
        void SetLogger(ILlLogger logger, bool overrideExisting);
    }

    /// <summary>An object that knows the database schemas of the tables it names.</summary>
    public interface ISchemaProvider
    {
        string ParentTableSchema { get; }
        string ChildTableSchema { get; }
    }

    /// <summary>A column that keeps the database's own type name.</summary>
    public interface ISqlTableColumn
    {
        string OriginalDataType { get; }
    }

    /// <summary>A column with its name, type and value.</summary>
    public class DataColumnWrapper : ITableColumn
    {
        public DataColumnWrapper(string columnName, Type dataType, object content)
            : this(columnName, dataType, content, LlFieldType.Unknown)
        {
        }

        public DataColumnWrapper(string columnName, Type dataType, object content, LlFieldType fieldType)
        {
            ColumnName = columnName;
            DataType = dataType;
            Content = content;
            FieldType = fieldType;
        }

        public string ColumnName { get; }
        public Type DataType { get; }
        public object Content { get; }
        public LlFieldType FieldType { get; }
    }
}
