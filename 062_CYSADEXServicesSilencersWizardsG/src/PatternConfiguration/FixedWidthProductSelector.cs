/*
 * Produces candidate configurations for a product whose slot width stays fixed while only the
 * length varies. The constructor adjusts the base limits from the wizard input. NextProductData
 * then walks the lengths and keeps each result that GetProductConfiguration accepts.
 */
using System.Collections.Generic;
using CYSADEX.Productgroup.Silencers.Lib;
using CYSADEX.Services.SilencersWizards.Generic.PatternConfiguration.Models;

namespace CYSADEX.Services.SilencersWizards.Generic.PatternConfiguration
{
    public class FixedWidthProductSelector : ProductSelectorHelper
    {
        public FixedWidthProductSelector(ProductSelectionData wizardData, WizardWrapper genericProduct)
            : base(wizardData, genericProduct, SelectorType.FixedWidth)
        {
            if (!wizardData.UseSplitterWithCasing)
            {
                // Without splitters in the casing, the base splitter limit is raised to 99.
                MaxSplitters = 99;
            }

            // WidthMax is scaled by 1000 and truncated toward zero, so 1.2345 becomes 1234.
            InitialWidth = (int)(wizardData.WidthMax.Value * 1000);
        }

        public override IEnumerable<ProductConfiguration> NextProductData()
        {
            // Lengths go up in 250 steps from the minimum, for example 1000, 1250 and 1500 when
            // the maximum is 1500. The upper bound is read again on each pass.
            for (var length = GetMinLength(); length <= GetMaxLength(); length += 250)
            {
                // SlotWidth is the inherited value and is never changed here. Only the length
                // differs between candidates.
                var data = GetProductConfiguration(SlotWidth, length);
                if (data != null)
                {
                    yield return data;
                }
            }
        }
    }
}
