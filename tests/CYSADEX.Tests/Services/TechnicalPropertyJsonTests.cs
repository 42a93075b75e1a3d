/*
 * Checks that a TechnicalProperty whose double-keyed Values include a null text comes back from a
 * Json.NET round trip with the same keys and texts, the null included.
 */
using System.Collections.Generic;
using CYSADEX.Services.DataContracts;
using Newtonsoft.Json;
using Xunit;

namespace CYSADEX.Tests.Services
{
    public class TechnicalPropertyJsonTests
    {
        [Fact]
        public void ValuesWithANullText_ComeBackFromTheirOwnJson()
        {
            var property = new TechnicalProperty { Values = new Dictionary<double, string> { { 100, "DN 100" }, { 125, null } } };

            var read = JsonConvert.DeserializeObject<TechnicalProperty>(JsonConvert.SerializeObject(property));

            Assert.Equal(property.Values, read.Values);
        }
    }
}
