/*
 * Selector that performs no search: the first enumeration of NextProductData yields a single
 * configuration built from the initial values the base constructor set. That first enumeration
 * clears Init, so later enumerations of this instance yield nothing.
 */
using CYSADEX.Productgroup.Silencers.Lib;
using CYSADEX.Services.SilencersWizards.Generic.PatternConfiguration.Models;
using System.Collections.Generic;

namespace CYSADEX.Services.SilencersWizards.Generic.PatternConfiguration
{
    public class WithoutWidthProductSelector : ProductSelectorHelper
    {
        public WithoutWidthProductSelector(ProductSelectionData wizardData, WizardWrapper genericProduct) : base(wizardData, genericProduct, SelectorType.FreeWidth)
        {
        }

        public override IEnumerable<ProductConfiguration> NextProductData()
        {
            // First call
            if (Init)
            {
                Init = false;
                yield return new ProductConfiguration
                {
                    Splitters = InitialSplitters,
                    Length = InitialLength,
                    Height = InitialHeight,
                    SlotWidth = InitialSlotWidth,
                    Width = InitialWidth,
                };
            }
        }
    }
}
