/*
 * Pins down how IsRelevant compares a property's relevance flags with the flags asked for. It
 * returns true only when every asked flag is set. None counts as a state of its own rather than an
 * empty mask.
 */
using CYSADEX.Common.Enums;
using Xunit;

namespace CYSADEX.Tests.Common
{
    public class TechnicalPropertyRelevanceTests
    {
        [Fact]
        public void IsRelevantNeedsEveryCheckedFlagAndTreatsNoneAsItsOwnState()
        {
            var reportAndBill = TechnicalPropertyRelevance.Report | TechnicalPropertyRelevance.BillOfMaterials;

            Assert.True(TechnicalPropertyRelevanceHelper.IsRelevant(reportAndBill, TechnicalPropertyRelevance.BillOfMaterials));
            Assert.False(TechnicalPropertyRelevanceHelper.IsRelevant(reportAndBill, TechnicalPropertyRelevance.SpecificationText));
            // The full set holds flags beyond Report and BillOfMaterials, so a value with only
            // those two fails.
            Assert.False(TechnicalPropertyRelevanceHelper.IsRelevant(reportAndBill, TechnicalPropertyRelevanceHelper.GetRelevanceAll()));
            // A plain bitwise containment test would accept None for any value; here None matches
            // only None itself.
            Assert.False(TechnicalPropertyRelevanceHelper.IsRelevant(reportAndBill, TechnicalPropertyRelevance.None));
            Assert.True(TechnicalPropertyRelevanceHelper.IsRelevant(TechnicalPropertyRelevance.None, TechnicalPropertyRelevance.None));
        }
    }
}
