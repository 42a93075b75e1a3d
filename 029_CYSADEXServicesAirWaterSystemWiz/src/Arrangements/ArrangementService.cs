/*
 * Builds candidate placements of one air-water system product in a room and turns each placement
 * that passes the comfort and airflow checks into a result row. Arrangements first checks the
 * product's order code, writes the wizard's temperatures, humidity and height onto the product,
 * then branches on slot type. Either branch picks a pattern configuration from the raster type and
 * the automatic flag, enumerates its schemes, and runs each through IsValidScheme before
 * WizardResult reads the product's computed values. All schemes of one run share a single wrapper
 * around a cloned product, whose Count and flow are rewritten for each scheme, so a result must be
 * built straight after its own validation. Progress text for each tried scheme goes out through
 * OnNextPatternMessage.
 */
using CommonServiceLocator;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Core.Extensions;
using CYSADEX.Data.Product.Models;
using CYSADEX.Services.AirWaterSystem.Wizards.Generic.PaternConfiguration;
using CYSADEX.Services.AirWaterSystem.Wizards.Generic.PaternConfiguration.Models;
using CYSADEX.Services.Wizard.Data.AirWaterSystem;
using System;
using System.Collections.Concurrent;
using System.Collections.Generic;
using Tools.Interchange.OrderCode;
using static Tools.Zalnero;

namespace CYSADEX.Services.AirWaterSystem.Wizards.Generic.Arrangements;

public class ArrangementService
{
    /// <summary>
    /// Wizard input that every step reads: raster, orientation, slot type, airflow and comfort
    /// targets. Subclasses can see it, and in this class it is set only in the constructor.
    /// </summary>
    protected RoomWizardDataBase WizardData;

    /// <summary>
    /// Static, so it is shared by every instance; WizardResult derives each result's Index from it.
    /// </summary>
    private static int index;

    /// <summary>
    /// Raised with a short scheme label (order code and position counts) each time a scheme's
    /// properties are written, which happens once per tried scheme.
    /// </summary>
    public event EventHandler<string> OnNextPatternMessage;

    public ArrangementService(RoomWizardDataBase wizardData)
    {
        WizardData = wizardData;
    }

    /// <summary>
    /// Runs the configuration's NextScheme enumeration to the end and keeps every scheme, so
    /// callers iterate a finished list.
    /// </summary>
    protected virtual List<Scheme> GenerateProductPlacements(PatternConfiguration patternConfiguration)
    {
        List<Scheme> arrangements = new();
        foreach (var pattern in patternConfiguration.NextScheme())
        {
            arrangements.Add(pattern);
        }
        return arrangements;
    }

    /// <summary>
    /// Picks one of four configurations. With no raster it returns the free manual or automatic
    /// pattern, and with any raster type it returns the grid variant. AutomaticalArrangement
    /// chooses automatic versus manual in both cases.
    /// </summary>
    public virtual PatternConfiguration SchemePattern(ProductWrapper product)
    {
        if (WizardData.ArrangementData.Raster.Type == eRaster.NoRaster)
        {
            if (WizardData.ArrangementData.AutomaticalArrangement == false)
                return new ManualPatternConfiguration(WizardData, product);
            else
                return new AutomaticPatternConfiguration(WizardData, product);
        }
        else
        {
            if (WizardData.ArrangementData.AutomaticalArrangement == false)
                return new ManualGridPatternConfiguration(WizardData, product);
            else
                return new AutomaticGridPatternConfiguration(WizardData, product);
        }
    }

    /// <summary>
    /// Passes only when the product's own configuration settings accept its current order code.
    /// </summary>
    private bool PreValidation(AirWaterSystemConfigurationSettings settings, ProductWrapper product)
    {
        return product.ConfigurationSettings.ValidOrderCodeCheck(product.Product.Ordercode);
    }

    /// <summary>
    /// Rejects the product when its sound power or H1 velocity exceeds the comfort target, when its
    /// L1 velocity exceeds twice that target, or when its per-unit share of the wizard airflow
    /// falls outside the product's range with a 0.5 margin. Example: 300 over Count 3 is 100 per
    /// unit; with limits 90 and 110, 99.5 is at least 90 and 100.5 is at most 110, so it passes.
    /// With limits 100 and 110 it fails, because 99.5 is below 100. Count and the recalculated
    /// values must be set for the scheme first.
    /// </summary>
    private bool ValidateProduct(double value, ProductWrapper product)
    {
        var volumeFlow = WizardData.ProductSelectionData.AirVolumeFlow.Value / product.Count;
        var vMin = product.PrimaryVolumeFlow.ValueMin;
        var vMax = product.PrimaryVolumeFlow.ValueMax;

        // For metric products the limits are divided by 3.6 to compare with the unscaled wizard
        // flow, the inverse of the 3.6 factor SetSchemeProductProperties applies when it writes
        // the flow.
        if (product.IsMetricSystem == true)
        {
            vMin = vMin / 3.6;
            vMax = vMax / 3.6;
        }
        if (product.DeltaLwA.Value > WizardData.ComfortCriteriaData.SoundPowerLevelTargetValue.Value)
            return false;
        if (product.VelocityH1CoolingProperty.Value > WizardData.ComfortCriteriaData.AirVelocityTargetValue.Value)
            return false;
        if (product.VelocityL1CoolingProperty.Value > (WizardData.ComfortCriteriaData.AirVelocityTargetValue.Value * 2))
            return false;
        if (volumeFlow - 0.5 < vMin)
            return false;
        if (volumeFlow + 0.5 > vMax)
            return false;

        return true;
    }

    /// <summary>
    /// Length the product occupies in a scheme: one grid size for a continuous slot, or size times
    /// slot count for discrete, less the raster offset along the orientation when a raster is set.
    /// Example: size 0.6, 3 discrete slots and a horizontal raster with OffsetX 0.1 give 1.7.
    /// </summary>
    private double CalculateActiveSlotLength(ProductWrapper product, Scheme scheme, eSlotType slotType)
    {
        if (WizardData.ArrangementData.Raster.Type == eRaster.NoRaster)
        {
            return product.GridRelevantSize * (slotType == eSlotType.Continuous ? 1 : scheme.Slots);
        }
        else if (WizardData.ArrangementData.Orientation == eOrientation.Horizontal)
        {
            return product.GridRelevantSize * (slotType == eSlotType.Continuous ? 1 : scheme.Slots) - WizardData.ArrangementData.Raster.OffsetX.Value;
        }
        else
        {
            return product.GridRelevantSize * (slotType == eSlotType.Continuous ? 1 : scheme.Slots) - WizardData.ArrangementData.Raster.OffsetY.Value;
        }
    }

    /// <summary>
    /// Entry point for each product. An empty bag means the order code check failed or no scheme
    /// passed. ConcurrentBag enumeration order is unspecified, so the rows come back in no set
    /// order.
    /// </summary>
    public virtual ConcurrentBag<Tuple<Scheme, RoomWizardResult>> Arrangements(AirWaterSystemConfigurationSettings settings, ProductWrapper product)
    {
        ConcurrentBag<Tuple<Scheme, RoomWizardResult>> dataresults = new();

        if (PreValidation(settings, product) == false)
        {
            return dataresults;
        }

        // Runs before either branch clones product.Product, so these conditions are on the product
        // at the moment it is cloned.
        SetDefaultProductProperties(product);

        return (WizardData.ArrangementData.SlotType == eSlotType.Continuous) ?
         this.ContinuousArrangements(settings, product) : this.DiscreteArrangements(settings, product);
    }

    /// <summary>
    /// Sets product.Count for the scheme, pushes flow and distances onto the product, then
    /// validates. It therefore changes the shared wrapper even when it returns false.
    /// </summary>
    private bool IsValidScheme(Scheme scheme, PatternConfiguration config, ProductWrapper product)
    {
        double activeSlotLength = CalculateActiveSlotLength(product, scheme, WizardData.ArrangementData.SlotType);

        // A discrete scheme holds one product a slot, so Count is the slot count. It is set before
        // SetSchemeProductProperties, which divides the airflow by it.
        if (WizardData.ArrangementData.SlotType == eSlotType.Discrete)
        {
            product.Count = scheme.Slots;
            SetSchemeProductProperties(scheme);
            return ValidateProduct(activeSlotLength, product);
        }

        // Continuous rows run along the effective area, using width for vertical schemes and
        // length otherwise. The area must be an exact multiple of the grid size, with no
        // tolerance. Example: area 3.0 and size 0.5 give Round(6) = 6 and remainder 0. Area 3.2
        // gives Round(6.4) = 6 and remainder 0.2, so that scheme is rejected.
        double effArea = (scheme.Orientation == (int)eOrientation.Vertical ? config.EffectiveAreaWidth : config.EffectiveAreaLength);
        var modulo = effArea - (product.GridRelevantSize * Math.Round(effArea / product.GridRelevantSize));

        if (modulo != 0.0)
            return false;

        // Count covers every slot: area 3.0, size 0.5 and 2 slots give Floor(6 × 2) = 12 units.
        product.Count = (int)Math.Floor(effArea / (product.GridRelevantSize) * scheme.Slots);
        SetSchemeProductProperties(scheme);

        if (ValidateProduct((activeSlotLength * scheme.Slots), product))
        {
            return true;
        }
        return false;
    }

    /// <summary>
    /// Copies the wizard's height, cooling and heating temperatures, and humidity onto the product.
    /// The writes sit between deactivating and reactivating its calculation state; any new write
    /// here belongs inside that bracket too.
    /// </summary>
    private void SetDefaultProductProperties(ProductWrapper product)
    {
        product.Product.SetCalculationState(CalculationState.Deactivated);

        product.DistanceHInstallationProperty.ValueMin = WizardData.ProductSelectionData.Height.Value;
        product.PrimaryAirTemperatureCoolingProperty.Value = WizardData.ProductSelectionData.CoolAirTemperature.Value;
        product.RoomTemperatureCoolingProperty.Value = WizardData.ProductSelectionData.CoolRoomTemperature.Value;
        product.RelativeHumidityCoolingProperty.Value = WizardData.ProductSelectionData.Humidity.Value;
        product.WaterFlowTemperatureCoolingProperty.Value = WizardData.ProductSelectionData.CoolWaterFlowTemperature.Value;
        product.PrimaryAirTemperatureHeatingProperty.Value = WizardData.ProductSelectionData.HeatAirTemperature.Value;
        product.RoomTemperatureHeatingProperty.Value = WizardData.ProductSelectionData.HeatRoomTemperature.Value;
        product.WaterFlowTemperatureHeatingProperty.Value = WizardData.ProductSelectionData.HeatWaterFlowTemperature.Value;
        product.DistanceHInstallationProperty.Value = WizardData.ProductSelectionData.Height.Value;
        product.Product.SetCalculationState(CalculationState.Activated);
    }

    /// <summary>
    /// Reports the scheme label, then sets the per-unit flow and the X and A distances from the
    /// scheme. The flow is the wizard flow divided by Count, multiplied by 3.6 first for metric
    /// products. Count must already be set for this scheme; for example, flow 300 over Count 12
    /// writes 25, or 90 for a metric product.
    /// </summary>
    private void SetSchemeProductProperties(Scheme scheme)
    {
        // The discrete label shows width by length positions, e.g. [2x3]. The continuous label
        // shows the length position count, or the width count when length is 0.
        NotifyMessage(WizardData.ArrangementData.SlotType == eSlotType.Discrete ?
            $"{scheme.Product.Product.Ordercode.CurrentPresentation}: [{scheme.WidthPositions}x{scheme.LengthPositions}]"
            : $"{scheme.Product.Product.Ordercode.CurrentPresentation}: [{(scheme.LengthPositions == 0 ? scheme.WidthPositions : scheme.LengthPositions)}]");

        scheme.Product.Product.SetCalculationState(CalculationState.Deactivated);
        scheme.Product.PrimaryVolumeFlow.Value = WizardData.ProductSelectionData.AirVolumeFlow.Value / scheme.Product.Count;
        if (scheme.Product.IsMetricSystem)
            scheme.Product.PrimaryVolumeFlow.Value = (WizardData.ProductSelectionData.AirVolumeFlow.Value * 3.6) / scheme.Product.Count;
        scheme.Product.DistanceXProperty.Value = scheme.OffsetX1;
        scheme.Product.DistanceAProperty.Value = scheme.DistanceA;
        scheme.Product.Product.SetCalculationState(CalculationState.Activated);
    }

    /// <summary>
    /// Wraps one clone of the product and assigns it to every scheme. Each IsValidScheme call
    /// overwrites its Count and flow, so the result is built at once, while the wrapper still holds
    /// that scheme's values. After the loop, every stored Scheme.Product refers to the same
    /// wrapper, which holds the last scheme's state.
    /// </summary>
    private ConcurrentBag<Tuple<Scheme, RoomWizardResult>> DiscreteArrangements(AirWaterSystemConfigurationSettings settings, ProductWrapper product)
    {
        ConcurrentBag<Tuple<Scheme, RoomWizardResult>> dataresults = new();

        PatternConfiguration config = SchemePattern(product);

        ProductWrapper _product = new(ServiceLocator.Current.GetInstance<IProductFactory>().GetClonedProduct(product.Product),
           settings, WizardData.ProductSelectionData.Operation, false);

        foreach (var patternScheme in GenerateProductPlacements(config))
        {
            patternScheme.Product = _product;

            if (IsValidScheme(patternScheme, config, patternScheme.Product))
            {
                dataresults.Add(new Tuple<Scheme, RoomWizardResult>(patternScheme, WizardResult(WizardData, patternScheme)));
            }
        }

        return dataresults;
    }

    /// <summary>
    /// Flattens one validated scheme into a result row. Room, raster and position data come from
    /// the wizard and the scheme, performance values are read from the shared product wrapper, and
    /// display strings give quantity and active length. The price fields are fixed at "0.00".
    /// </summary>
    protected virtual RoomWizardResult WizardResult(RoomWizardDataBase wizarddata, Scheme patternScheme)
    {
        int IncreaseIndex(int @do)
        {
            return @do = @do + 1;
        };

        var Ordercode = patternScheme.Product.Product.Ordercode;
        string keySource;
        double vH1 = patternScheme.Product.VelocityH1CoolingProperty.Value;

        double[] vL = new double[] { patternScheme.Product.VelocityL1CoolingProperty.Value, 0d, 0d };
        double dtH = patternScheme.Product.TemperatureDifferenceH1CoolingProperty.Value;
        double dtL = patternScheme.Product.TemperatureDifferenceL1CoolingProperty.Value;

        RoomWizardResult result = new()
        {
            Slots = patternScheme.Slots,
            Count = patternScheme.Product.Count,
            ProductData = patternScheme.Product.Product.Data.CloneDataContract(),
            DiffuserType = eProductGroupType.AirWaterSystems,
            RasterType = wizarddata.ArrangementData.Raster.Type,
            RasterX = wizarddata.ArrangementData.Raster.SizeX.Value,
            RasterY = wizarddata.ArrangementData.Raster.SizeY.Value,
            RasterOffSetX = wizarddata.ArrangementData.Raster.OffsetX.Value,
            RasterOffsetY = wizarddata.ArrangementData.Raster.OffsetY.Value,
            RoomLength = wizarddata.ArrangementData.Length.Value,
            RoomWidth = wizarddata.ArrangementData.Width.Value,
            B = patternScheme.DistanceB,
            A = patternScheme.DistanceA,
            H1 = wizarddata.ProductSelectionData.Height.Value - 1.8,
            OutletType = eOutletType.Light,
            Ordercode = Ordercode.CurrentPresentation,
            OrdercodeIntern = Ordercode.CurrentPresentation,
            Serie = Ordercode.Serie,
        };

        keySource = Ordercode.CurrentPresentation;

        if (patternScheme.WidthPositions == 1 && patternScheme.LengthPositions == 1)
        {
            result.vH1 = Double.NaN;
            result.dtH1 = Double.NaN;
        }
        else
        {
            result.dtH1 = dtH;
            result.vH1 = vH1;
        }

        result.vL = vL[0];
        result.dtL = dtL;
        result.dPt = patternScheme.Product.DeltaPT.Value;
        result.LWA = patternScheme.Product.DeltaLwA.Value;

        // Index is the static index field plus one.
        result.Index = IncreaseIndex(index);
        result.Price = 0.ToString("##0.00");
        result.PriceTotal = 0.ToString("##0.00");
        // The order key joins the order code and the total position count; for example, 2 by 3
        // positions give "code_6".
        result.OrderKeySorted = $"{keySource}_{patternScheme.LengthPositions * patternScheme.WidthPositions}";
        result.PriceSorted = 0.ToString("##0.00");
        result.PriceTotalSorted = 0.ToString("##0.00");
        result.DiffInWidth = patternScheme.WidthPositions;
        result.DiffInLength = patternScheme.LengthPositions;
        result.PriceKey = Ordercode.CurrentPresentationUnmodified;
        result.Methode = "GENERIC";

        // Overall grid length and active length of one row: unit sizes times Count, plus the
        // additional product's share when present. Example: size 0.5 and Count 12 give a grid
        // length of 6.0.
        double gridLenght = (patternScheme.Product.GridRelevantSize * patternScheme.Product.Count);
        double activeLenght = patternScheme.Product.GridRelevantActiveSize * patternScheme.Product.Count;

        if (patternScheme.AdditionalProduct != null)
        {
            gridLenght += (patternScheme.AdditionalProduct.GridRelevantSize * patternScheme.AdditionalProduct.Count);
            activeLenght += (patternScheme.AdditionalProduct.GridRelevantActiveSize * patternScheme.AdditionalProduct.Count);
        }

        // OutletType starts as Light and becomes Slot for continuous rows.
        if (wizarddata.ArrangementData.SlotType == eSlotType.Continuous)
        {
            result.OutletType = eOutletType.Slot;
        }
        result.X1 = Math.Round(patternScheme.OffsetX1, 2);
        result.X2 = Math.Round(patternScheme.OffsetX2, 2);
        result.Y1 = Math.Round(patternScheme.OffsetY1, 2);
        result.Y2 = Math.Round(patternScheme.OffsetY2, 2);

        result.X = 0d;
        result.Orientation = (eOrientation)patternScheme.Orientation;
        // Per-unit airflow, using the wizard value without the metric 3.6 factor that
        // SetSchemeProductProperties applies.
        result.AirVolumeFlow = wizarddata.ProductSelectionData.AirVolumeFlow.Value / patternScheme.Product.Count;
        result.DiffForm = "Q";

        result.DiffLength = Math.Round(activeLenght, 2);
        result.DiffWidth = patternScheme.Product.GridRelevantWidth;

        if (patternScheme.AdditionalProduct != null)
        {
            // With an additional product, QTY has two lines, each giving slots times unit count by
            // the size scaled by 1000. The second order code is appended to OrdercodeIntern, which
            // then feeds PrimaryKey.
            result.QTY = $"{result.Slots * patternScheme.Product.Count}x{patternScheme.Product.GridRelevantSize * 1000.0}"
                       + $"{Environment.NewLine}{result.Slots * patternScheme.AdditionalProduct.Count}x{patternScheme.AdditionalProduct.GridRelevantSize * 1000.0}";
            result.ActiveL = $"{result.Slots * activeLenght} m ({result.Slots}x[{activeLenght} m={patternScheme.Product.Count}x{patternScheme.Product.GridRelevantActiveSize * 1000.0}+{patternScheme.AdditionalProduct.Count}x{patternScheme.AdditionalProduct.GridRelevantActiveSize * 1000.0}])";
            result.Ordercode2 = patternScheme.AdditionalProduct.Product.Ordercode.CurrentPresentation;
            result.OrdercodeIntern += patternScheme.AdditionalProduct.Product.Ordercode.CurrentPresentation;
        }
        else if (wizarddata.ArrangementData.SlotType == eSlotType.Discrete)
        {
            // Count covers all slots, one product each, e.g. 3 slots print "3 (3x1)".
            result.QTY = $"{patternScheme.Product.Count} ({result.Slots}x{patternScheme.Product.Count / result.Slots})";
            result.ActiveL = $"{activeLenght} m ({result.Slots}x[{activeLenght / result.Slots} m={patternScheme.Product.Count / result.Slots}x{patternScheme.Product.GridRelevantActiveSize * 1000.0}])";
        }
        else
        {
            // Continuous example: Count 12 over 2 slots prints "12 (2x6)".
            result.QTY = $"{patternScheme.Product.Count} ({result.Slots}x{patternScheme.Product.Count / result.Slots})";
            result.ActiveL = $"{result.Slots * activeLenght} m ({result.Slots}x[{activeLenght} m={patternScheme.Product.Count}x{patternScheme.Product.GridRelevantActiveSize * 1000.0}])";
        }

        // A continuous or discrete row's Count already covers all its slots, as its QTY shows.
        result.QTYHidden = patternScheme.AdditionalProduct == null ? patternScheme.Product.Count : (patternScheme.Slots * patternScheme.Product.Count);
        // Zero-padded fields make string order follow numeric order below 10000, and the 0000
        // format also rounds gridLenght to a whole number. Example: QTYHidden 12, grid length 6.0
        // and size 0.5 give "0012x0006", then the series, then "500".
        result.QTYSorted = string.Format("{0:0000}x{1:0000}{2}{3}", result.QTYHidden, gridLenght, patternScheme.Product.Product.Ordercode.Serie, (patternScheme.Product.GridRelevantSize * 1000.0));
        // A is formatted with 000 and so rounded to a whole number; for example, A 2.4 and
        // DiffInWidth 3 give "code_003_002".
        result.PrimaryKey = $"{result.OrdercodeIntern}_{result.DiffInWidth:000}_{result.A:000}";
        // The thermal outputs are cast to int, which drops the fraction toward zero, e.g. 245.9
        // becomes 245.
        result.dCoolQWater = (int)patternScheme.Product.ThermalOutputWaterCoolingProperty.Value;
        result.dCoolQAir = (int)patternScheme.Product.ThermalOutputPrimaryAirCoolingProperty.Value;
        result.dCoolVWater = patternScheme.Product.WaterFlowRateCoolingProperty.Value;
        result.dCoolDPWater = patternScheme.Product.PressureDropWaterSideCoolingProperty.Value;
        result.dCoolTWaterRet = patternScheme.Product.WaterFlowTemperatureReturnCoolingProperty.Value;
        result.dHeatQWater = (int)patternScheme.Product.ThermalOutputWaterHeatingProperty.Value;
        result.dHeatQAir = (int)patternScheme.Product.ThermalOutputPrimaryAirHeatingProperty.Value;
        result.dHeatVWater = patternScheme.Product.WaterFlowRateHeatingProperty.Value;
        result.dHeatDPWater = patternScheme.Product.PressureDropWaterSideHeatingProperty.Value;
        result.dHeatTWaterRet = patternScheme.Product.WaterFlowTemperatureReturnHeatingProperty.Value;
        result.vH1 = patternScheme.Product.VelocityH1CoolingProperty.Value;
        result.dtH1 = patternScheme.Product.TemperatureDifferenceH1CoolingProperty.Value;

        return result;
    }

    private ConcurrentBag<Tuple<Scheme, RoomWizardResult>> ContinuousArrangements(AirWaterSystemConfigurationSettings settings, ProductWrapper product)
    {
        ConcurrentBag<Tuple<Scheme, RoomWizardResult>> dataresults = new();
        PatternConfiguration config = SchemePattern(product);

        ProductWrapper _product = new(ServiceLocator.Current.GetInstance<IProductFactory>().GetClonedProduct(product.Product),
            settings, WizardData.ProductSelectionData.Operation, false);

        foreach (var patternScheme in GenerateProductPlacements(config))
        {
            patternScheme.Product = _product;

            if (IsValidScheme(patternScheme, config, patternScheme.Product))
            {
                dataresults.Add(new Tuple<Scheme, RoomWizardResult>(patternScheme, WizardResult(WizardData, patternScheme)));
            }
        }

        return dataresults;
    }

    /// <summary>
    /// Uses a null-conditional invoke, so with no subscribers the message is dropped.
    /// </summary>
    public void NotifyMessage(string message)
    {
        OnNextPatternMessage?.Invoke(this, message);
    }
}
