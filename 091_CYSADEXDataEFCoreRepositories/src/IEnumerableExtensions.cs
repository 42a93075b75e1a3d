/*
 * Builds all columns from the property list first, then adds one row per element by reading the
 * same list, so every column and cell stay aligned. Inherited properties are excluded by comparing
 * the declaring type's full name.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
    /// <summary>
    /// Lists of entities as a DataTable, the way DataCollection.ToTable lists legacy rows: one
    /// column per property declared on the type itself, captioned by its DisplayName.
    /// </summary>
    internal static class IEnumerableExtensions
    {
        public static DataTable ToTable<T>(this IEnumerable<T> self)
        {
            var itemType = typeof(T);
            var table = new DataTable(itemType.Name);
            var properties = itemType.GetProperties().Where(p => p.DeclaringType?.FullName == itemType.FullName).ToList();

            foreach (var p in properties)
            {
                // Nullable types are unwrapped because a DataColumn cannot take Nullable<T>. An
                // int? property gives an Int32 column, and a null value becomes DBNull.
                var column = new DataColumn(p.Name, Nullable.GetUnderlyingType(p.PropertyType) ?? p.PropertyType);
                var displayName = p.GetCustomAttributes(false).OfType<DisplayNameAttribute>().FirstOrDefault();
                if (displayName != null)
                    column.Caption = displayName.DisplayName;
                table.Columns.Add(column);
            }

            foreach (var e in self)
            {
                var row = table.NewRow();
                foreach (var p in properties)
                    row[p.Name] = p.GetValue(e, null) ?? DBNull.Value;
                table.Rows.Add(row);
            }

            // AcceptChanges marks every added row as Unchanged, so the returned table has no
            // pending changes.
            table.AcceptChanges();
            return table;
        }
    }
}
