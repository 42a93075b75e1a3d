// Stand-in for List & Label 23 (evrilix.ListLabel23): how the engine hands the identifiers a layout
// uses to the tables of a provider, and small collection helpers of the provider code.
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using evrilix.ListLabel23.DataProviders;

namespace evrilix.ListLabel23.DataProviders
{
    /// <summary>Splits the layout's identifiers ("Table.Column", "Parent.Child.Column") by table.</summary>
    public class UsedIdentifierHelper
    {
        private readonly ReadOnlyCollection<string> _identifiers;

        public UsedIdentifierHelper(ReadOnlyCollection<string> identifiers)
        {
            _identifiers = identifiers ?? new ReadOnlyCollection<string>(new string[0]);
        }

        /// <summary>
        /// The columns of the table that the identifiers name: the part after the table's name.
        /// With includeRelated, identifiers that reach further through the table ("Table.Child.Column")
        /// are kept whole after the table's name; otherwise only those naming one of its own columns.
        /// </summary>
        public ReadOnlyCollection<string> GetIdentifiersForTable(IDataProvider provider, string tableName, bool includeRelated)
        {
            var result = new List<string>();
            string prefix = tableName + ".";
            foreach (string identifier in _identifiers)
            {
                string column = null;
                if (identifier.StartsWith(prefix, StringComparison.Ordinal))
                    column = identifier.Substring(prefix.Length);
                else
                {
                    int position = identifier.IndexOf("." + prefix, StringComparison.Ordinal);
                    if (position >= 0)
                        column = identifier.Substring(position + 1 + prefix.Length);
                }
                if (string.IsNullOrEmpty(column))
                    continue;
                bool related = provider?.GetTable(column.Split('.')[0]) != null;
                if ((includeRelated || !related) && !result.Contains(column))
                    result.Add(column);
            }
            return result.AsReadOnly();
        }
    }
}

namespace evrilix.ListLabel23.Extensions
{
    public static class DataProviderExtensions
    {
        /// <summary>Hands the used identifiers to a table that can take them.</summary>
        public static void SetUsedIdentifiers(this ITable table, ReadOnlyCollection<string> identifiers)
        {
            (table as ICanHandleUsedIdentifiers)?.SetUsedIdentifiers(identifiers);
        }
    }
}

namespace evrilix.ListLabel23
{
    public static class CollectionExtensions
    {
        public static T[] ToArrayVersionIndependent<T>(this IEnumerable<T> items) => items.ToArray();
    }
}
