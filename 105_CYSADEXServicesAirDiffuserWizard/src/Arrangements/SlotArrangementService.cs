/*
 * Builds slot-diffuser arrangements for the room wizard. Arrangements pre-validates a product,
 * writes the shared default inputs onto it, and then sends continuous slots to one path and every
 * other slot type to another. Each path picks a pattern configurator from the raster type and the
 * automatic flag, then walks the schemes it yields. All schemes share one cloned product. A scheme
 * that IsValidScheme accepts becomes a RoomWizardResult, and the walk stops once
 * ArrangementsPerVariant results exist, when that setting is above zero. For continuous slots the
 * check fills the effective length with whole units and may add one shorter top-up unit for the
 * leftover length.
 */
using CYSADEX.Business.Product;
using CYSADEX.Core.Model.OC;
using CYSADEX.Data;
using CYSADEX.Services.AirDiffuser.Wizards.Generic.Arrangements;
using CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators;
using CYSADEX.Services.AirDiffuser.Wizards.Generic.PatternConfigurators.Models;
using CYSADEX.Services.Wizard.Data.AirDiffuser;
using NLog;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using static Tools.Zalnero;

namespace CYSADEX.Services.AirDiffuser.Wizards.Generic.Arrangements
{
    public class SlotArrangementService : ArrangementService
    {
        public SlotArrangementService(RoomWizardDataBase wizardData) : base(wizardData)
        {
        }

        /// <summary>
        /// Returns the length used as the flow basis of a scheme: one grid unit for continuous
        /// slots, or one unit per slot otherwise. When the raster is not active, the offset along
        /// the slot direction is subtracted once from that product: OffsetX for lengthwise slots
        /// and OffsetY for any other orientation. Example: unit 1.2, 3 discontinuous slots, passive
        /// raster, lengthwise, OffsetX 0.1 gives 1.2·3 − 0.1 = 3.5.
        /// </summary>
        private double CalculateActiveSlotLength(Scheme patternScheme, ProductWrapper product)
        {
            if (WizardData.ArrangementData.Raster.Type == eRaster.Active)
            {
                return (product.GridRelevantSize * (WizardData.ArrangementData.SlotType == eSlotType.Continuous
                    ? 1
                    : patternScheme.Slots));
            }

            if (WizardData.ArrangementData.Orientation == eOrientation.Lengthwise)
            {
                return (product.GridRelevantSize *
                        (WizardData.ArrangementData.SlotType == eSlotType.Continuous ? 1 : patternScheme.Slots) -
                        WizardData.ArrangementData.Raster.OffsetX.Value);
            }

            return (product.GridRelevantSize *
                    (WizardData.ArrangementData.SlotType == eSlotType.Continuous ? 1 : patternScheme.Slots) -
                    WizardData.ArrangementData.Raster.OffsetY.Value);
        }

        /// <summary>
        /// Collects every scheme yielded by the configurator's NextScheme, in order, so the callers
        /// iterate a fixed list.
        /// </summary>
        protected override List<Scheme> GenerateProductPlacements(PatternConfiguration patternConfiguration)
        {
            var placements = new List<Scheme>();

            foreach (var newScheme in patternConfiguration.NextScheme())
            {
                placements.Add(newScheme);
            }

            return placements;
        }

        /// <summary>
        /// Four configurators are possible: an active raster chooses the plain slot patterns and
        /// any other raster the grid ones; within each, AutomaticalArrangement chooses automatic
        /// over manual.
        /// </summary>
        public override PatternConfiguration SchemePattern(ProductWrapper product)
        {
            if (WizardData.ArrangementData.Raster.Type == eRaster.Active)
            {
                if (!WizardData.ArrangementData.AutomaticalArrangement)
                    return new ManualSlotPatternConfiguration(WizardData, product);
                return new AutomaticSlotPatternConfiguration(WizardData, product);
            }

            if (!WizardData.ArrangementData.AutomaticalArrangement)
                return new ManualGridSlotPatternConfiguration(WizardData, product);

            return new AutomaticGridSlotPatternConfiguration(WizardData, product);
        }

        /// <summary>
        /// Passes only if the flow per unit of value stays inside the product's volume flow range
        /// with a 0.5 margin at both ends, and the sound power, VH1 and VL values stay within the
        /// comfort targets, with VL allowed up to three times the air velocity target. Example:
        /// flow 100 over value 4 gives 25, which passes for min 20 and max 30 but fails for min 25,
        /// since 24.5 &lt; 25.
        /// </summary>
        protected override bool ValidateProduct(double value, ProductWrapper product, Scheme patternScheme)
        {
            double count = WizardData.ProductSelectionData.AirVolumeFlow.Value / value;

            double min = product.VolumeflowProperty.ValueMin;
            double max = product.VolumeflowProperty.ValueMax;

            // For metric products the range is divided by 3.6. SetSchemeProductProperties
            // multiplies by the same factor when it writes the flow onto such a product, so both
            // sides of the comparison use the wizard's flow scale.
            if (product.IsMetricSystem)
            {
                min /= 3.6;
                max /= 3.6;
            }

            if (count - 0.5 < min)
                return false;

            if (count + 0.5 > max)
                return false;

            if (product.LwA0DegProperty.Value > WizardData.ComfortCriteriaData.SoundPowerLevelTargetValue.Value)
                return false;

            if (product.VH1Property.Value > WizardData.ComfortCriteriaData.AirVelocityTargetValue.Value)
                return false;

            if (product.VLProperty.Value > (WizardData.ComfortCriteriaData.AirVelocityTargetValue.Value * 3))
                return false;

            return true;
        }

        /// <summary>
        /// Writes the inputs common to every scheme. DistanceH1 is room height minus 1.8 (e.g. 3.0
        /// gives 1.2), and DeltaT is supply minus room air temperature (e.g. 16 − 22 = −6). The
        /// calculation state stays at None while both are written and returns to Automatic only
        /// after the last one.
        /// </summary>
        private void SetDefaultProductProperties(ProductWrapper product)
        {
            product.Product.SetCalculationState(Business.Product.Objects.CalculationState.None);
            product.DistanceH1Property.Value = (WizardData.ProductSelectionData.Height.Value - 1.8);
            product.DeltaTProperty.Value = (WizardData.ProductSelectionData.SupplyAirTemperature.Value -
                                            WizardData.ProductSelectionData.RoomAirTemperature.Value);
            product.Product.SetCalculationState(Business.Product.Objects.CalculationState.Automatic);
        }

        /// <summary>
        /// Reports the scheme and writes its per-scheme inputs onto its product. The report shows
        /// width×length positions for discontinuous slots; otherwise it shows the length positions,
        /// or the width positions if length is zero. The flow is split evenly over product.Count,
        /// so Count must already hold this scheme's unit count, as IsValidScheme ensures.
        /// </summary>
        private void SetSchemeProductProperties(Scheme scheme)
        {
            NotifyMessage(WizardData.ArrangementData.SlotType == eSlotType.Discontinuous ? $"{scheme.Product.Product.Ordercode.CurrentPresentation}: [{scheme.WidthPositions}x{scheme.LengthPositions}]" : $"{scheme.Product.Product.Ordercode.CurrentPresentation}: [{(scheme.LengthPositions == 0 ? scheme.WidthPositions : scheme.LengthPositions)}]");

            scheme.Product.Product.SetCalculationState(Business.Product.Objects.CalculationState.None);
            scheme.Product.VolumeflowProperty.Value = WizardData.ProductSelectionData.AirVolumeFlow.Value / scheme.Product.Count;

            // For metric products the flow is scaled by 3.6, replacing the value just written.
            if (scheme.Product.IsMetricSystem)
            {
                scheme.Product.VolumeflowProperty.Value = (WizardData.ProductSelectionData.AirVolumeFlow.Value * 3.6) / scheme.Product.Count;
            }

            scheme.Product.DistanceXProperty.Value = scheme.OffsetX1;
            scheme.Product.DistanceAProperty.Value = scheme.DistanceA;
            scheme.Product.Product.SetCalculationState(Business.Product.Objects.CalculationState.Automatic);
        }

        /// <summary>
        /// Returns an empty bag when pre-validation rejects the product. Otherwise the defaults go
        /// onto the product passed in before it is cloned for the schemes. Any slot type other than
        /// Continuous takes the discrete path.
        /// </summary>
        public override ConcurrentBag<Tuple<Scheme, RoomWizardResult>> Arrangements(ProductConfigurationSettings settings, ProductWrapper product)
        {
            var arrangements = new ConcurrentBag<Tuple<Scheme, RoomWizardResult>>();

            if (!PreValidation(settings, product))
                return arrangements;

            SetDefaultProductProperties(product);

            if (WizardData.ArrangementData.SlotType != eSlotType.Continuous)
                return DiscreteArrangements(settings, product);
            return ContinuousArrangements(settings, product);
        }

        /// <summary>
        /// Builds one top-up unit for the leftover length, or returns null when the first listed
        /// size exceeds the remainder, no sizes exist, the active length is zero, or the active
        /// length must equal the remainder but does not. The clone keeps only the grid-size option
        /// as its relevant option.
        /// </summary>
        private ProductWrapper AdditionalSlotDiffusers(ProductWrapper product, double remainder)
        {
            if (product.Sizes.Length == 0)
                return null;

            if (product.Sizes[0] > remainder)
                return null;

            if (!product.ActiveLengthCanDiffer && Convert.ToDecimal(product.GetActiveLength(remainder)) != Convert.ToDecimal(remainder))
                return null;

            double activeLength = product.GetActiveLength(remainder);

            if (Convert.ToDecimal(activeLength) == 0)
                return null;

            var newProduct = new ProductWrapper(ProductFactory.GetClonedProduct(product.Product), new ProductConfigurationSettings(product.Serie, product.ConfigurationSettings.SingleRowStrategy, product.ConfigurationSettings.MultiRowStrategy, new OrderCodeOptionReference[] { product.ConfigurationSettings.RelevantOptions[product.ConfigurationSettings.RelevantOptionIdGridSize] }, 0), false);

            var sizeOption = newProduct.Product.Ordercode.GetOptionByReference(product.ConfigurationSettings.RelevantOptions[product.ConfigurationSettings.RelevantOptionIdGridSize]);

            // The first 'x'-separated part of the size presentation becomes the remainder in
            // millimetres; e.g. a remainder of 0.6 turns 1200x100 into 600x100.
            string[] split = sizeOption.CurrentPresentation.Split('x');
            split[0] = (remainder * 1000).ToString();

            sizeOption.SetCurrentSignatureValue(String.Join("x", split), true);
            newProduct.ActiveLength = activeLength * 1000;
            newProduct.Count = 1;

            return newProduct;
        }

        /// <summary>
        /// Discontinuous schemes are checked against their slot length alone. Continuous ones are
        /// accepted on an exact fit whose total active length over all slots validates. Otherwise
        /// the remainder, rounded to two decimals, may be covered by a top-up unit, and that unit
        /// is stored on the scheme only when the combined length validates.
        /// </summary>
        private bool IsValidScheme(Scheme scheme, PatternConfiguration config, ProductWrapper product)
        {
            double activeLength = CalculateActiveSlotLength(scheme, product);

            if (WizardData.ArrangementData.SlotType == eSlotType.Discontinuous)
            {
                return ValidateProduct(activeLength, product, scheme);
            }

            // The floor is taken in decimal: in double, 3.6 / 1.2 gives 2.999… and would floor to
            // 2 instead of 3. Example: effective length 4.2 with unit 1.2 gives Count 3, covering
            // 3.6 and leaving 0.6. Count is written onto the product shared by all schemes, before
            // SetSchemeProductProperties divides the flow by it.
            product.Count = (int)Math.Floor(Convert.ToDecimal(config.EffectiveLength) / Convert.ToDecimal(product.GridRelevantSize));
            SetSchemeProductProperties(scheme);
            activeLength = activeLength * product.Count;

            if (Convert.ToDecimal(product.Count * product.GridRelevantSize) == Convert.ToDecimal(config.EffectiveLength)
                && ValidateProduct(activeLength * scheme.Slots, product, scheme))
                return true;

            var remainder = Math.Round((config.EffectiveLength - (product.Count * product.GridRelevantSize)), 2);
            ProductWrapper newProduct = AdditionalSlotDiffusers(product, remainder);

            if (newProduct != null)
            {
                // The top-up's active length is added to the main units' total, and the sum is
                // validated against the top-up product's limits rather than the main product's.
                activeLength += newProduct.Count * newProduct.GridRelevantActiveSize;

                if (ValidateProduct(activeLength * scheme.Slots, newProduct, scheme))
                {
                    scheme.AdditionalProduct = newProduct;
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Extends the base result with totals over the main and top-up units. The size sum drives
        /// the flow per slot length; e.g. 720 over 3 slots of 4.2 gives about 57.14. The active
        /// size sum becomes DiffLength.
        /// </summary>
        protected override RoomWizardResult WizardResult(RoomWizardDataBase wizardData, Scheme patternScheme)
        {
            var result = base.WizardResult(wizardData, patternScheme);
            var size = patternScheme.Product.GridRelevantSize * patternScheme.Product.Count;
            var activeSize = patternScheme.Product.GridRelevantActiveSize * patternScheme.Product.Count;

            if (null != patternScheme.AdditionalProduct)
            {
                size += patternScheme.AdditionalProduct.GridRelevantSize * patternScheme.AdditionalProduct.Count;
                activeSize += patternScheme.AdditionalProduct.GridRelevantActiveSize * patternScheme.AdditionalProduct.Count;
            }

            if (wizardData.ArrangementData.SlotType == eSlotType.Continuous)
            {
                result.OutletType = eOutletType.Slot;
            }

            result.X1 = Math.Round(patternScheme.OffsetX1, 2);
            result.X2 = Math.Round(patternScheme.OffsetX2, 2);
            result.Y1 = Math.Round(patternScheme.OffsetY1, 2);
            result.Y2 = Math.Round(patternScheme.OffsetY2, 2);
            result.X = 0;
            result.Orientation = wizardData.ArrangementData.Orientation;

            result.AirVolumeFlow = (wizardData.ProductSelectionData.AirVolumeFlow.Value / (patternScheme.Slots * size));
            result.DiffForm = "Q";
            result.DiffLength = Math.Round(activeSize, 2);
            result.DiffWidth = patternScheme.Product.GridRelevantWidth;

            // With a top-up, QTY holds two lines of "slots·count x size in mm"; e.g. 2 slots with
            // 3×1.2 plus 1×0.6 give 6x1200 and 2x600. ActiveL spells out both unit kinds. The
            // top-up order code is appended to OrdercodeIntern, which then feeds PrimaryKey.
            if (null != patternScheme.AdditionalProduct)
            {
                result.QTY = string.Format("{0}x{1}", patternScheme.Slots * patternScheme.Product.Count, patternScheme.Product.GridRelevantSize * 1000) + Environment.NewLine + string.Format("{0}x{1}", patternScheme.Slots * patternScheme.AdditionalProduct.Count, patternScheme.AdditionalProduct.GridRelevantSize * 1000);
                result.ActiveL = string.Format("{0} m ({1}x[{2} m={3}x{4}+{5}x{6}])", patternScheme.Slots * activeSize, patternScheme.Slots, activeSize, patternScheme.Product.Count, patternScheme.Product.GridRelevantActiveSize * 1000, patternScheme.AdditionalProduct.Count, patternScheme.AdditionalProduct.GridRelevantActiveSize * 1000);
                result.Ordercode2 = patternScheme.AdditionalProduct.Product.Ordercode.CurrentPresentation;
                result.OrdercodeIntern += patternScheme.AdditionalProduct.Product.Ordercode.CurrentPresentation;
            }
            else
            {
                // A discontinuous QTY counts slots only, without multiplying by Count.
                if (wizardData.ArrangementData.SlotType == eSlotType.Discontinuous)
                {
                    result.QTY = string.Format("{0}x{1}", patternScheme.Slots, patternScheme.Product.GridRelevantSize * 1000);
                }
                else
                {
                    result.QTY = string.Format("{0}x{1}", patternScheme.Slots * patternScheme.Product.Count, patternScheme.Product.GridRelevantSize * 1000);
                }

                result.ActiveL = string.Format("{0} m ({1}x[{2} m={3}x{4}])", patternScheme.Slots * activeSize, patternScheme.Slots, activeSize, patternScheme.Product.Count, patternScheme.Product.GridRelevantActiveSize * 1000);
            }

            // The quantity is zero-padded to four digits (e.g. 6 becomes 0006), so text order
            // matches numeric order up to 9999. PrimaryKey pads DiffInWidth and A to three digits.
            result.QTYSorted = string.Format("{0:0000}x{1:0000}{2}{3}", patternScheme.Slots * patternScheme.Product.Count, size, patternScheme.Product.Product.Ordercode.Serie, patternScheme.Product.GridRelevantSize * 1000);
            result.PrimaryKey = string.Format("{0}_{1:000}_{2:000}", result.OrdercodeIntern, result.DiffInWidth, result.A);

            return result;
        }


        /// <summary>
        /// Every scheme gets the same cloned product. When ArrangementsPerVariant is above zero,
        /// collection stops after that many accepted schemes; otherwise every accepted scheme is
        /// kept.
        /// </summary>
        private ConcurrentBag<Tuple<Scheme, RoomWizardResult>> DiscreteArrangements(ProductConfigurationSettings settings, ProductWrapper product)
        {
            var arrangements = new ConcurrentBag<Tuple<Scheme, RoomWizardResult>>();
            var pattern = SchemePattern(product);
            var tempProduct = new ProductWrapper(ProductFactory.GetClonedProduct(product.Product), settings, false);
            var count = 0;

            foreach (var patternScheme in GenerateProductPlacements(pattern))
            {
                NotifyMessage($"{product.Product.Ordercode.CurrentPresentation}: [{patternScheme.WidthPositions}x{patternScheme.LengthPositions}]");
                patternScheme.Product = tempProduct;

                if (IsValidScheme(patternScheme, pattern, patternScheme.Product))
                {
                    arrangements.Add(new Tuple<Scheme, RoomWizardResult>(patternScheme, WizardResult(WizardData, patternScheme)));
                    count++;

                    if (WizardData.ArrangementsPerVariant > 0 && count >= WizardData.ArrangementsPerVariant)
                        break;
                }
            }

            return arrangements;
        }

        /// <summary>
        /// Uses the same loop as the discrete path, but here IsValidScheme rewrites Count on the
        /// shared clone for each scheme. Each result is therefore built right after its check,
        /// while Count and the written flow still belong to that scheme.
        /// </summary>
        private ConcurrentBag<Tuple<Scheme, RoomWizardResult>> ContinuousArrangements(ProductConfigurationSettings settings, ProductWrapper product)
        {
            var arrangements = new ConcurrentBag<Tuple<Scheme, RoomWizardResult>>();
            var pattern = SchemePattern(product);
            var tempProduct = new ProductWrapper(ProductFactory.GetClonedProduct(product.Product), settings, false);
            // The copy takes the sizes of its series, which the top-up unit is chosen from.
            tempProduct.SetSerieAvailableSizes();
            var count = 0;

            foreach (var patternScheme in GenerateProductPlacements(pattern))
            {
                NotifyMessage($"{product.Product.Ordercode.CurrentPresentation}: [{patternScheme.WidthPositions}x{patternScheme.LengthPositions}]");
                patternScheme.Product = tempProduct;

                if (IsValidScheme(patternScheme, pattern, patternScheme.Product))
                {
                    arrangements.Add(new Tuple<Scheme, RoomWizardResult>(patternScheme, WizardResult(WizardData, patternScheme)));
                    count++;

                    if (WizardData.ArrangementsPerVariant > 0 && count >= WizardData.ArrangementsPerVariant)
                        break;
                }
            }

            return arrangements;
        }
    }
}
