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

            var items = provider.Tables.Single(t => t.TableName.EndsWith("Items"));
            var codes = items.Rows.Select(r => r.Columns.Single(c => c.ColumnName == "Code").Content).ToList();

            Assert.Equal(new object[] { "A-1", "B-7" }, codes);
            Assert.Contains(provider.Relations, r => r.ChildTableName == items.TableName);
        }
    }
}
