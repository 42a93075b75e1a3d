/*
 * Builds the single configuration used for a circular product. It copies the wrapped product's
 * current dimensions and slot width as they are, with no splitters and no search over lengths or
 * widths.
 */
using System.Collections.Generic;
using CYSADEX.Productgroup.Silencers.Lib;
using CYSADEX.Services.SilencersWizards.Generic.PatternConfiguration.Models;

namespace CYSADEX.Services.SilencersWizards.Generic.PatternConfiguration
{
    public class CircularProductSelector : ProductSelectorHelper
    {
        public CircularProductSelector(ProductSelectionData wizardData, WizardWrapper genericProduct)
            : base(wizardData, genericProduct, SelectorType.Circular)
        {
        }

        public override IEnumerable<ProductConfiguration> NextProductData()
        {
            // This is an iterator, so GenericProduct is read only when the caller enumerates the
            // sequence, not when the method is called. It yields exactly one item, and it always
            // has Splitters set to 0.
            yield return new ProductConfiguration
            {
                Width = GenericProduct.Width,
                Length = GenericProduct.Length,
                Height = GenericProduct.Height,
                Splitters = 0,
                SlotWidth = GenericProduct.SlotWidth
            };
        }
    }
}
