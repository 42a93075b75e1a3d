/*
 * Base class for selectors that search for a silencer configuration meeting the wizard's
 * aerodynamic limits. The constructor seeds initial values from the wizard maxima, scaled by 1000
 * to integers. The limit methods give search ranges, and a fixed flag in the wizard collapses a
 * range to its maximum. GetProductConfiguration walks widths, then heights, applies each candidate
 * to the shared GenericProduct and returns the first one that CheckAeroDynamicValues accepts.
 * Subclasses use Init to tell their first NextProductData call apart.
 */
using CYSADEX.Core.Extensions;
using CYSADEX.Productgroup.Silencers.Lib;
using CYSADEX.Services.SilencersWizards.Generic.PatternConfiguration.Models;
using System.Collections.Generic;

namespace CYSADEX.Services.SilencersWizards.Generic.PatternConfiguration
{
    public abstract class ProductSelectorHelper
    {
        /// <summary>
        /// Set true by the constructor; subclasses clear it once they have produced their first
        /// result.
        /// </summary>
        protected bool Init;

        protected WizardWrapper GenericProduct;

        protected ProductSelectionData WizardData;

        public abstract IEnumerable<ProductConfiguration> NextProductData();

        public int InitialSlotWidth { get; set; }

        public int InitialSplitters { get; set; }

        public int InitialLength { get; set; }

        public int InitialHeight { get; set; }

        public int Thickness { get; set; }

        public int MaxSplitters { get; set; } = 34;

        public int SlotWidth { get; set; }

        public int Length { get; set; }

        public int InitialWidth { get; set; }

        protected ProductSelectorHelper(ProductSelectionData wizardData, WizardWrapper genericProduct, SelectorType selectorType)
        {
            GenericProduct = genericProduct;
            WizardData = wizardData;

            InitialSplitters = 1;
            InitialSlotWidth = 0;
            InitialWidth = 0;
            // Height and length start at the wizard maxima, scaled by 1000 and truncated to int.
            InitialHeight = (int)(wizardData.HeightMax.Value * 1000);
            InitialLength = (int)(wizardData.LengthMax.Value * 1000);

            Init = true;
        }

        public int GetMinSlotWidth()
        {
            return GenericProduct.MinSlotWidth;
        }

        public int GetMaxSlotWidth()
        {
            return GenericProduct.MaxSlotWidth;
        }

        public int GetStepSlotWidth()
        {
            // Slot width candidates are always spaced 5 apart.
            return 5;
        }

        public int GetMinLength()
        {
            var minLength = 500;

            // Falls back to the wizard maximum when length is fixed or the maximum is below 500,
            // so the minimum never exceeds it; LengthMax 0.4 gives 400.
            if (WizardData.LengthMax.Value * 1000 < minLength || WizardData.LengthIsFixed)
            {
                //FixedValue
                return (int)(WizardData.LengthMax.Value * 1000);
            }

            return minLength;
        }

        public int GetMaxLength()
        {
            if (!WizardData.LengthIsFixed)
            {
                // Series names starting with "RKA" allow up to 2000, all others 3000.
                return GenericProduct.Serie.StartsWith("RKA") ? 2000 : 3000;
            }

            //Fixed Value
            return (int)(WizardData.LengthMax.Value * 1000);
        }

        public int GetMinHeight()
        {
            const int minHeight = 300;

            if (WizardData.HeightIsFixed)
            {
                //FixedValue
                return (int)(WizardData.HeightMax.Value * 1000);
            }

            // Only returns 300 when the maximum reaches it; HeightMax 0.25 gives 250 instead.
            if (minHeight <= (WizardData.HeightMax.Value * 1000))
            {
                return minHeight;
            }

            return (int)(WizardData.HeightMax.Value * 1000);
        }

        public int GetMaxHeight()
        {
            if (!WizardData.HeightIsFixed)
            {
                return GenericProduct.Serie.StartsWith("RKA") ? 5000 : 3600;
            }

            //Fixed Value
            return (int)(WizardData.HeightMax.Value * 1000);
        }

        public int GetMinWidth(int slotWidth)
        {
            if (WizardData.WidthIsFixed)
            {
                //Fixed Value
                return (int)(WizardData.WidthMax.Value * 1000);
            }

            // With a free width, the narrowest candidate is one width step, that is, one thickness
            // plus one slot.
            return GetWidthStep(slotWidth);
        }

        public int GetMaxWidth(int slotWidth)
        {
            if (WizardData.WidthIsFixed)
            {
                return (int)(WizardData.WidthMax.Value * 1000);
            }

            var maxWidth = GenericProduct.MaxWidth;

            // Rounds the product maximum down to a whole number of steps; MaxWidth 2000 with step
            // 300 gives 6 steps, so 1800.
            var stepCount = maxWidth / GetWidthStep(slotWidth);

            maxWidth = GetWidthStep(slotWidth) * stepCount;

            // Then steps down while the splitted size check fails, using width divided by step as
            // the splitter count. The check is false at or below 4000, so the loop stops there at
            // the latest.
            for (; IsSplittedAttenuatorTooBig(maxWidth, maxWidth/GetWidthStep(slotWidth)); maxWidth -= GetWidthStep(slotWidth))
            {
                //Do nothing, only minus for while it doesn't get condition
            }

            return maxWidth;
        }

        public bool IsSplittedAttenuatorTooBig(int width, int splitters)
        {
            // Applies only to splitted attenuators wider than 4000. width/splitters is integer
            // division; 4200 with 14 splitters gives 300 × 7 = 2100, which is not above 2400, and
            // 14 is within MaxSplitters, so the result is false.
            return WizardData.Type == AttenuatorType.Splitted && width > 4000 && (width / splitters * System.Math.Ceiling(splitters / 2.0) > 2400 || splitters > MaxSplitters);
        }

        public int GetWidthStep(int slotWidth)
        {
            return GenericProduct.Thickness + slotWidth;
        }

        /// <summary>
        /// Builds the grid from..to with a positive step and adds specialValue when it lies in
        /// (from, to] but off the grid. The grid then continues after the last point below it. For
        /// 300..1000, step 100 and special value 650, it gives 300–600, 650, 700–1000. The list is
        /// empty when from &gt; to.
        /// </summary>
        public List<int> GetSteps(int from, int to, int step, int specialValue)
        {
            var steps = new List<int>();

            if (from < specialValue && specialValue <= to)
            {
                var specValuePos = 0;

                for (var i = from; i <= specialValue; i += step)
                {
                    specValuePos = i;

                    steps.Add(specValuePos);
                }

                if (specValuePos < specialValue)
                {
                    steps.Add(specialValue);
                }

                for (var i = (specValuePos + step); i <= to; i += step)
                {
                    steps.Add(i);
                }
            }
            else
            {
                for (var i = from; i <= to; i += step)
                {
                    steps.Add(i);
                }
            }

            return steps;
        }

        public bool IsValidSlotWidth(int slotWidth)
        {
            return slotWidth >= GetMinSlotWidth() && slotWidth <= GetMaxSlotWidth();
        }

        public bool CheckAeroDynamicValues(ProductSelectionData wizardData, WizardWrapper genericProduct)
        {
            // Each limit is compared after rounding both sides to the product property's
            // precision. A NaN pressure drop or sound power skips its check, and a NaN air
            // velocity compares false, so it passes too.
            if (!double.IsNaN(genericProduct.PressureDropProperty.Value) && genericProduct.PressureDropProperty.Value.round(genericProduct.PressureDropProperty.Precision) >
                wizardData.AirPressureDrop.Value.round(genericProduct.PressureDropProperty.Precision))
            {
                return false;
            }

            if (!double.IsNaN(genericProduct.LWaProperty.Value) && genericProduct.LWaProperty.Value.round(genericProduct.LWaProperty.Precision) >
                wizardData.SoundPowerLevel.Value.round(genericProduct.LWaProperty.Precision))
            {
                return false;
            }

            if (genericProduct.AirVelocityProperty.Value.round(genericProduct.AirVelocityProperty.Precision) >
                wizardData.AirVelocity.Value.round(genericProduct.AirVelocityProperty.Precision))
            {
                return false;
            }

            return true;
        }

        public ProductConfiguration GetProductConfiguration(int slotWidth, int length)
        {
            // Heights are tried in steps of 100 between the min and max height limits.
            const int heightStepSize = 100;

            var minHeight = GetMinHeight();
            var maxHeight = GetMaxHeight();

            var widthStep = GetWidthStep(slotWidth);
            var minWidth = GetMinWidth(slotWidth);
            var maxWidth = GetMaxWidth(slotWidth);

            for (var width = minWidth; width <= maxWidth; width += widthStep)
            {
                // Nearest whole splitter count; a fixed width that is not a multiple of the step
                // is rounded to the closest count.
                var splitters = (int)System.Math.Round(width / (double)widthStep);
                // Caps height at one step above the width, so width 600 with step 300 tries
                // heights up to 900. The full maximum is used when height or width is fixed, or
                // for the last width.
                var maxHeight2 = System.Math.Min(width + widthStep, maxHeight);

                if (WizardData.HeightIsFixed || WizardData.WidthIsFixed || (width + widthStep) > maxWidth)
                {
                    maxHeight2 = maxHeight;
                }

                // Passing the wizard maximum height as the special value ensures it is tried
                // exactly whenever it falls inside the range.
                foreach (var height in GetSteps(minHeight, maxHeight2, heightStepSize, (int)(WizardData.HeightMax.Value * 1000)))
                {
                    var productConfiguration = new ProductConfiguration
                    {
                        Height = height,
                        Length = length,
                        SlotWidth = slotWidth,
                        Splitters = splitters,
                        Width = width,
                    };

                    // ApplyConfiguration updates GenericProduct, whose properties the following
                    // check reads, so these two calls must stay in this order.
                    GenericProduct.ApplyConfiguration(productConfiguration, WizardData.AirVolumeFlow.Value,
                        WizardData.IsWidthAvailable);

                    if (CheckAeroDynamicValues(WizardData, GenericProduct))
                    {
                        // An oversized match is still returned, but flagged through WrongResult
                        // rather than skipped.
                        productConfiguration.WrongResult =
                            IsSplittedAttenuatorTooBig(productConfiguration.Width,
                                productConfiguration.Splitters);

                        return productConfiguration;
                    }
                }
            }

            // Null when no width and height combination meets the limits.
            return null;
        }

        public bool IsInsertionLossGiven(ProductSelectionData wizardData)
        {
            // True when any involved octave band has a positive attenuation value.
            return wizardData.InvolveAttenuationAt63Hz && wizardData.AttenuationAt63HzValue > 0 ||
                   wizardData.InvolveAttenuationAt125Hz && wizardData.AttenuationAt125HzValue > 0 ||
                   wizardData.InvolveAttenuationAt250Hz && wizardData.AttenuationAt250HzValue > 0 ||
                   wizardData.InvolveAttenuationAt500Hz && wizardData.AttenuationAt500HzValue > 0 ||
                   wizardData.InvolveAttenuationAt1kHz && wizardData.AttenuationAt1kHzValue > 0 ||
                   wizardData.InvolveAttenuationAt2kHz && wizardData.AttenuationAt2kHzValue > 0 ||
                   wizardData.InvolveAttenuationAt4kHz && wizardData.AttenuationAt4kHzValue > 0 ||
                   wizardData.InvolveAttenuationAt8kHz && wizardData.AttenuationAt8kHzValue > 0;
        }
    }
}
