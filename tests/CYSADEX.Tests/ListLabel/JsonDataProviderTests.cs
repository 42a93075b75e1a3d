/*
 * Shows how JsonDataProvider maps JSON onto report tables. Arrays become child tables linked to
 * their parent by a relation. Nested objects become dotted columns, and null becomes the text
 * "(NULL)".
 */
using System.Linq;
using evrilix.ListLabel23;
using evrilix.ListLabel23.DataProviders;
using Xunit;

namespace CYSADEX.Tests.ListLabel
{
    public class JsonDataProviderTests
    {
        [Fact]
        public void JsonBecomesARootTableWithAChildTableAndTheirRelation()
        {
            IDataProvider provider = new JsonDataProvider(
                "{\"Project\":\"Hall 1\",\"Items\":[{\"Code\":\"A-1\",\"Qty\":2},{\"Code\":\"B-7\",\"Qty\":5}]}");

            // Only the end of the table name is fixed by the test, so the lookup matches on
            // "Items".
            var items = provider.Tables.Single(t => t.TableName.EndsWith("Items"));
            var codes = items.Rows.Select(r => r.Columns.Single(c => c.ColumnName == "Code").Content).ToList();

            Assert.Equal(new object[] { "A-1", "B-7" }, codes);
            // The relation's child table is the Items table, which links it to the root table.
            Assert.Contains(provider.Relations, r => r.ChildTableName == items.TableName);
        }

        [Fact]
        public void NullValuesAndAKeyRepeatedBelowKeepTheirColumnsAndRows()
        {
            // The second "Items", below "Order", becomes the table "Items1".
            IDataProvider provider = new JsonDataProvider(
                "{\"Address\":{\"City\":null},\"Items\":[{\"Code\":\"A-1\"}],\"Order\":{\"Items\":[{\"Code\":\"B-7\"},null]}}");

            // The root object becomes the single row of the table "Table", and the nested City
            // becomes the column "Address.City".
            var root = provider.GetTable("Table").Rows.Single();
            Assert.Equal("(NULL)", root.Columns.Single(c => c.ColumnName == "Address.City").Content);
            var order = root.GetChildTable(provider.GetRelation("Table2Order")).Rows.Single();
            // Relation names join parent and child table names with "2", as in "Order2Items1".
            var items = order.GetChildTable(provider.GetRelation("Order2Items1")).Rows.ToList();
            Assert.Equal("B-7", items[0].Columns.Single(c => c.ColumnName == "Code").Content);
            // A null array element still becomes a row, with a single column holding "(NULL)".
            Assert.Equal("(NULL)", items[1].Columns.Single().Content);
        }
    }
}
