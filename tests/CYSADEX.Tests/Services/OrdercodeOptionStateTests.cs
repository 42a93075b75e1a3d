/*
 * Checks that an OrdercodeOptionState survives a Json.NET round trip with its nested ParentRef.
 * The copy must be Equal to the original and hash alike, since a HashSet holding the original has
 * to find the copy.
 */
using System.Collections.Generic;
using CYSADEX.Services.DataContracts;
using Newtonsoft.Json;
using Xunit;

namespace CYSADEX.Tests.Services
{
    public class OrdercodeOptionStateTests
    {
        [Fact]
        public void AStateReadBackFromItsJson_EqualsItself_WithItsParentRef()
        {
            var state = new OrdercodeOptionState { PartKey = "03", OptionKey = "02", SignatureKey = "A", ParentRef = new OrderCodeParentRef { PartKey = "03", OptionKey = "01" } };

            var read = JsonConvert.DeserializeObject<OrdercodeOptionState>(JsonConvert.SerializeObject(state));

            Assert.Equal(state, read);
            Assert.Contains(read, new HashSet<OrdercodeOptionState> { state });
        }
    }
}
