// Stand-in for List & Label 23 (evrilix.ListLabel23): the metadata model and helpers of the OData
// data provider: entity type descriptions, properties, navigation properties, Edm type mapping and
// value conversion.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text;

namespace evrilix.ListLabel23.DataProviders
{
    public enum ODataOptions
    {
        /// <summary>The service does not support $apply: distinct queries are sent without it.</summary>
        NoApply
    }

    /// <summary>A property of a complex type: its name and Edm type.</summary>
    public class EntityProperty
    {
        public EntityProperty(string name, string type)
        {
            Name = name;
            Type = type;
        }

        public string Name { get; }
        public string Type { get; }
    }

    /// <summary>A navigation from an entity type to another: the child table's name, its type and whether it is a collection.</summary>
    public class NavigationProperty
    {
        public NavigationProperty(string childTable, string childType, bool targetsCollection)
        {
            ChildTable = childTable;
            ChildType = childType;
            TargetsCollection = targetsCollection;
        }

        public string ChildTable { get; }
        public string ChildType { get; }
        public bool TargetsCollection { get; }
        /// <summary>The association name (OData v3), used as the relation name.</summary>
        public string Relationship { get; set; }
    }

    /// <summary>An entity type or entity set: key, columns (name to Edm type), path, base type and navigations.</summary>
    public class TypeDescription
    {
        public TypeDescription(string entityType, string primaryKey, Dictionary<string, string> columns, string tablePath, string baseType)
        {
            EntityType = entityType;
            PrimaryKey = primaryKey;
            Columns = columns;
            TablePath = tablePath;
            BaseType = baseType;
        }

        public string EntityType { get; }
        /// <summary>Key column names, tab-separated for composite keys.</summary>
        public string PrimaryKey { get; }
        public Dictionary<string, string> Columns { get; }
        public string TablePath { get; }
        public string BaseType { get; }
        public List<NavigationProperty> NavigationProperties { get; private set; } = new List<NavigationProperty>();
        /// <summary>Columns taken over from one-to-one navigations ("Child.Column").</summary>
        public List<string> ExpandedColumns { get; private set; } = new List<string>();
        public string HasStreamColumnName { get; set; }

        /// <summary>A copy with another table path; the lists are copied too.</summary>
        public TypeDescription Clone(string tablePath) =>
            new TypeDescription(EntityType, PrimaryKey, new Dictionary<string, string>(Columns), tablePath, BaseType)
            {
                NavigationProperties = new List<NavigationProperty>(NavigationProperties),
                ExpandedColumns = new List<string>(ExpandedColumns),
                HasStreamColumnName = HasStreamColumnName
            };

        /// <summary>Whether this type is a base (direct or further up) of the named type.</summary>
        public bool IsAncestorOf(string typeName, Dictionary<string, TypeDescription> types)
        {
            var seen = new HashSet<string>();
            while (types.TryGetValue(typeName, out TypeDescription type) && !string.IsNullOrEmpty(type.BaseType) && seen.Add(typeName))
            {
                if (type.BaseType == EntityType)
                    return true;
                typeName = type.BaseType;
            }
            return false;
        }

        public override string ToString() => EntityType + (TablePath != null ? " " + TablePath : string.Empty);
    }

    public static class ODataHelpers
    {
        /// <summary>The CLR type of an Edm type name; typeof(object) where there is none (complex, entity and collection types).</summary>
        public static Type GetClrDataType(string edmType)
        {
            switch (edmType)
            {
                case "Edm.String": return typeof(string);
                case "Edm.Boolean": return typeof(bool);
                case "Edm.Byte": return typeof(byte);
                case "Edm.SByte": return typeof(sbyte);
                case "Edm.Int16": return typeof(short);
                case "Edm.Int32": return typeof(int);
                case "Edm.Int64": return typeof(long);
                case "Edm.Single": return typeof(float);
                case "Edm.Double": return typeof(double);
                case "Edm.Decimal": return typeof(decimal);
                case "Edm.Guid": return typeof(Guid);
                case "Edm.DateTime":
                case "Edm.DateTimeOffset":
                case "Edm.Date": return typeof(DateTime);
                case "Edm.Time":
                case "Edm.TimeOfDay":
                case "Edm.Duration": return typeof(TimeSpan);
                case "Edm.Binary":
                case "Edm.Stream": return typeof(byte[]);
                default: return typeof(object);
            }
        }

        /// <summary>Converts a JSON value or a text to the given type; values that do not convert are returned as text.</summary>
        public static object ConvertType(object value, Type type)
        {
            if (value == null)
                return null;
            if (type == typeof(string[]))
            {
                if (value is IEnumerable items && !(value is string))
                    return items.Cast<object>().Select(i => i is JsonData d && d.IsObject && d.Count == 1 ? Convert.ToString(((IDictionary)d).Values.Cast<object>().First(), CultureInfo.InvariantCulture) : Convert.ToString(i, CultureInfo.InvariantCulture)).ToArray();
                return new[] { value.ToString() };
            }
            string text = value.ToString();
            try
            {
                if (type == typeof(string) || type == typeof(object))
                    return text;
                if (type == typeof(Guid))
                    return Guid.Parse(text);
                if (type == typeof(DateTime))
                    return DateTime.Parse(text, CultureInfo.InvariantCulture, DateTimeStyles.RoundtripKind);
                if (type == typeof(TimeSpan))
                    return text.StartsWith("P", StringComparison.Ordinal) ? System.Xml.XmlConvert.ToTimeSpan(text) : TimeSpan.Parse(text, CultureInfo.InvariantCulture);
                if (type == typeof(byte[]))
                    return Convert.FromBase64String(text);
                return Convert.ChangeType(text, type, CultureInfo.InvariantCulture);
            }
            catch (FormatException)
            {
                return text;
            }
        }

        /// <summary>Writes a key value for a filter as the column's type needs it: text quoted, Guid as guid'..', numbers as they are.</summary>
        public static string ModifyFilterValueForType(ITableRow schemaRow, string value, string columnName)
        {
            ITableColumn column = schemaRow?.Columns.FirstOrDefault(c => c.ColumnName == columnName);
            Type type = column?.DataType ?? typeof(string);
            if (type == typeof(string))
                return "'" + value.Replace("'", "''") + "'";
            if (type == typeof(Guid))
                return "guid'" + value + "'";
            return value;
        }

        public static bool IsGuid(string value) => Guid.TryParse(value, out _);

        public static int CountOccurences(string text, char character) => text.Count(c => c == character);

        public static string ListToSeparatedString(string separator, IEnumerable<string> items) => string.Join(separator, items);
    }
}
