/*
 * Searches lengths and slot widths for free-width products, choosing one of two strategies. The
 * constructor takes a snapshot of the eight octave attenuation inputs, finds the lowest band with
 * a positive value, and then writes defaults back into the shared wizard data. NextProductData
 * walks the lengths from longest to shortest. If insertion loss was given, it binary-searches the
 * slot width against the required attenuation. Otherwise it scans every slot-width step and keeps
 * the narrowest result. Both paths finish through the base GetProductConfiguration, and the binary
 * search also updates the inherited SlotWidth as it goes.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Productgroup.Silencers.Lib;
using CYSADEX.Services.SilencersWizards.Generic.PatternConfiguration.Models;
using Tools.Interchange;

namespace CYSADEX.Services.SilencersWizards.Generic.PatternConfiguration
{
    public class FreeWidthProductSelector : ProductSelectorHelper
    {
        private readonly bool _insertionLossGiven;
        /// <summary>
        /// Holds the required attenuation per octave band. Each value is truncated to int, so 12.7
        /// dB is stored as 12.
        /// </summary>
        private readonly Dictionary<eOctavos, int> _insertionLossInput;
        /// <summary>
        /// Holds the lowest band with a positive requirement. It is where the band comparison
        /// starts.
        /// </summary>
        private readonly eOctavos _minOctavosInput;

        public FreeWidthProductSelector(ProductSelectionData wizardData, WizardWrapper genericProduct)
            : base(wizardData, genericProduct, SelectorType.FreeWidth)
        {
            _insertionLossGiven = IsInsertionLossGiven(wizardData);
            // The snapshot is taken before AdjustInputFreeWidthSolution runs. A default written to
            // the 250 Hz input later therefore does not appear in this dictionary or in
            // _minOctavosInput.
            _insertionLossInput = new Dictionary<eOctavos, int>
            {
                {eOctavos.OCTAVO_63, (int) wizardData.AttenuationAt63Hz.Value},
                {eOctavos.OCTAVO_125, (int) wizardData.AttenuationAt125Hz.Value},
                {eOctavos.OCTAVO_250, (int) wizardData.AttenuationAt250Hz.Value},
                {eOctavos.OCTAVO_500, (int) wizardData.AttenuationAt500Hz.Value},
                {eOctavos.OCTAVO_1000, (int) wizardData.AttenuationAt1kHz.Value},
                {eOctavos.OCTAVO_2000, (int) wizardData.AttenuationAt2kHz.Value},
                {eOctavos.OCTAVO_4000, (int) wizardData.AttenuationAt4kHz.Value},
                {eOctavos.OCTAVO_8000, (int) wizardData.AttenuationAt8kHz.Value}
            };

            // Takes the first entry, in enumeration order, whose value is above zero. If no band
            // is positive, FirstOrDefault yields a default pair, and the key becomes the enum's
            // zero value.
            _minOctavosInput = _insertionLossInput.FirstOrDefault(s => s.Value > 0).Key;

            AdjustInputFreeWidthSolution(wizardData);
        }

        /// <summary>
        /// Modifies the wizard data object that was passed in, so every holder of that object sees
        /// the new values.
        /// </summary>
        private void AdjustInputFreeWidthSolution(ProductSelectionData wizardData)
        {
            // Only when pressure drop, sound power and air velocity are all zero or less does
            // pressure drop get 80. One positive value among them leaves all three untouched.
            if (wizardData.AirPressureDrop.Value <= 0.0 && wizardData.SoundPowerLevel.Value <= 0.0 &&
                wizardData.AirVelocity.Value <= 0.0)
            {
                wizardData.AirPressureDrop.Value = 80;
            }

            if (!_insertionLossGiven)
            {
                // Applies only when no insertion loss was supplied. In that case NextProductData
                // takes the scanning path, not the insertion-loss search.
                wizardData.AttenuationAt250Hz.Value = 30;
            }
        }

        /// <summary>
        /// Finds the band with the largest shortfall, input minus product value, and classifies it.
        /// A later band only replaces the current one if it has a positive input and a strictly
        /// larger shortfall, so ties keep the lower band. The loop runs up to and including
        /// Octavo_8000.
        /// </summary>
        private InsertionLossCheckResult GetInsertionLossCheckResult()
        {
            var bestInputValue = _insertionLossInput[_minOctavosInput];
            var bestValue = (int) GenericProduct.InsertionLossProperty[_minOctavosInput].Value;
            // octavo++ raises the enum's underlying value by one. Every value from the start band
            // through OCTAVO_8000 must therefore be a key in both the input dictionary and the
            // product's InsertionLossProperty.
            for (var octavo = _minOctavosInput; octavo <= eOctavos.OCTAVO_8000; octavo++)
            {
                // Example: inputs 250 Hz = 30 and 500 Hz = 25, product 28 and 20. The shortfalls
                // are 2 and 5, so 500 Hz wins, and 25 > 20 gives High.
                if (_insertionLossInput[octavo] <= 0 ||
                    _insertionLossInput[octavo] - (int) GenericProduct.InsertionLossProperty[octavo].Value <=
                    bestInputValue - bestValue)
                {
                    continue;
                }

                bestInputValue = _insertionLossInput[octavo];
                bestValue = (int) GenericProduct.InsertionLossProperty[octavo].Value;
            }

            // High means the required value is above what the product reaches at the worst band.
            // Low means the product exceeds it.
            if (bestInputValue == bestValue)
            {
                return InsertionLossCheckResult.Equal;
            }

            if (bestInputValue < bestValue)
            {
                return InsertionLossCheckResult.Low;
            }

            return InsertionLossCheckResult.High;
        }


        /// <summary>
        /// Binary-searches the slot width between the bounds for a configuration whose worst-band
        /// insertion loss matches the input. It returns null for this length if the requirement is
        /// still above the product's value when the search stops.
        /// </summary>
        private ProductConfiguration GetProductDataByInsertionLoss(int maxSlotWidth, int minSlotWidth, int length)
        {
            var loopRunning = true;
            var data = new ProductConfiguration
            {
                Height = GetMinHeight(),
                Length = length,
                SlotWidth = 0,
                Splitters = 1,
                Width = 0
            };

            do
            {
                // Math.Round with default midpoint handling rounds .5 to even. For example, (100 +
                // 101) / 2.0 = 100.5 gives 100 and (101 + 102) / 2.0 gives 102.
                SlotWidth = (int) Math.Round((maxSlotWidth + minSlotWidth) / 2.0);
                data.SlotWidth = SlotWidth;
                data.Width = GetMinWidth(SlotWidth);
                // The check that follows reads GenericProduct's insertion loss, so it runs only
                // after this configuration has been applied.
                GenericProduct.ApplyConfiguration(data, WizardData.AirVolumeFlow.Value, WizardData.IsWidthAvailable);

                data.InsertionLossCheckResult = GetInsertionLossCheckResult();

                switch (data.InsertionLossCheckResult)
                {
                    case InsertionLossCheckResult.Equal:
                        // An exact match is snapped down to a multiple of 5, so 137 becomes 135.
                        SlotWidth = (int) (Math.Floor(SlotWidth / 5.0) * 5.0);
                        data.SlotWidth = SlotWidth;
                        loopRunning = false;
                        break;

                    case InsertionLossCheckResult.Low:
                        // The search stops once the midpoint already equals the bound it would
                        // move. Otherwise that bound becomes the midpoint and the range shrinks.
                        if (SlotWidth == minSlotWidth)
                            loopRunning = false;
                        else
                            minSlotWidth = SlotWidth;
                        break;

                    case InsertionLossCheckResult.High:
                        if (SlotWidth == maxSlotWidth)
                            loopRunning = false;
                        else
                            maxSlotWidth = SlotWidth;
                        break;
                }
            } while (loopRunning);

            if (data.InsertionLossCheckResult == InsertionLossCheckResult.Unknown && data.Length == GetMinLength())
                data.InsertionLossCheckResult = InsertionLossCheckResult.Equal;

            // A High result at the end means no slot width in range met the requirement, and the
            // length is skipped.
            if (data.InsertionLossCheckResult == InsertionLossCheckResult.High)
            {
                return null;
            }

            // The search's own object is dropped. The chosen slot width and length are rebuilt
            // through the base helper, which may also return null.
            data = GetProductConfiguration(data.SlotWidth, data.Length);

            return data;
        }

        /// <summary>
        /// Tries every slot width from min to max in steps of GetStepSlotWidth and returns the
        /// accepted configuration with the smallest Width. It returns null if none is accepted.
        /// </summary>
        private ProductConfiguration GetProductData(int maxSlotWidth, int minSlotWidth, int length)
        {
            var settings = new List<ProductConfiguration>();

            // The step must be positive for this loop to end.
            for (var slotWidth = minSlotWidth; slotWidth <= maxSlotWidth; slotWidth += GetStepSlotWidth())
            {
                var productData = GetProductConfiguration(slotWidth, length);
                if (productData != null)
                {
                    settings.Add(productData);
                }
            }

            if (settings.Count > 0)
            {
                // A later candidate replaces the current one only if its Width is strictly
                // smaller, so on ties the smaller slot width wins.
                return settings.Aggregate((minValue, x) => x.Width < minValue.Width ? x : minValue);
            }

            return null;
        }

        /// <summary>
        /// Lazily yields at most one configuration per length. The slot-width bounds are read once
        /// before the loop.
        /// </summary>
        public override IEnumerable<ProductConfiguration> NextProductData()
        {
            var minLength = GetMinLength();
            var maxLength = GetMaxLength();
            var maxSlotWidth = GetMaxSlotWidth();
            var minSlotWidth = GetMinSlotWidth();

            // Lengths fall in 250 steps from the maximum, for example 2000, 1750, 1500, 1250 and
            // 1000 for a range of 1000 to 2000.
            for (var length = maxLength; length >= minLength; length -= 250)
            {
                if (_insertionLossGiven)
                {
                    var data = GetProductDataByInsertionLoss(maxSlotWidth, minSlotWidth, length);
                    if (data != null)
                    {
                        yield return data;
                    }
                }
                else
                {
                    var data = GetProductData(maxSlotWidth, minSlotWidth, length);
                    if (data != null)
                    {
                        yield return data;
                    }
                }
            }
        }
    }
}
