/*
 * Exposes silencer sizing and acoustic calculations through ISilencersService. Most requests are
 * turned into a product via Utils.InitializeProduct, and technical properties are then read off
 * that product. Weight and slot width are instead handed to SilencersCalculation. The get_ members
 * only forward to the matching calculation methods, and the List-returning variants copy the array
 * results. Init sets the invariant culture on the calling thread, moves the working directory to
 * the assembly folder and runs the bootstrapper; the class holds no fields. Selection goes through
 * SilencersSelectionData and WizardResultsService, and order codes are split into parts and
 * accessories through the product's split info.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Threading;
using ISilencersService = CYSADEX.Application.API.Silencers.ISilencersService;
using PropertiesPool = CYSADEX.Common.Models.PropertiesPool;
using CYSADEX.Business.Product;
using CYSADEX.Core;
using CYSADEX.Core.Boostrapper;
using CYSADEX.Productgroup.Silencers.Lib;
using CYSADEX.Services.SilencersWizard;
using CYSADEX.Services.SilencersWizards.Generic;
using CYSADEX.Productgroup.Silencers.Data;

namespace CYSADEX.Application.API.GenericSilencers
{
    public class GenericSilencersService : ISilencersService
    {
        /// <summary>
        /// Each get_ member passes its arguments unchanged to the corresponding calculation method
        /// and adds no checks of its own, so behaviour changes belong in the calculation methods.
        /// </summary>
        public double get_AirPressureDrop(string sSerie, double dVolumeflow, double dSplThickness, double dSlotWidth, double dWidth, double dHeight, double dLength)
        {
            return CalculateAirPressureDrop(sSerie, dVolumeflow, dSplThickness, dSlotWidth, dWidth, dHeight, dLength);
        }

        public double get_AirVelocity(string sSerie, double dVolumeflow, double dSlotWidth, int nSplitters, double dWidth, double dHeight)
        {
            return CalulateAirVelocity(sSerie, dVolumeflow, dSlotWidth, nSplitters, dWidth, dHeight);
        }

        public double get_AirVolumeFlow(string sSerie, double dVelSlot, double dSlotWidth, int nSplitters, double dWidth, double dHeight)
        {
            return CalulateAirVolumeFlow(sSerie, dVelSlot, dSlotWidth, nSplitters, dWidth, dHeight);
        }

        public double[] get_InsertionLoss(string sProductType, int nSplThickness, int nSlotWidth, double dLength)
        {
            return CalulateInsertionLoss(sProductType, nSplThickness, nSlotWidth, dLength);
        }

        /// <summary>
        /// List form of get_InsertionLoss; it holds the same eight band values, copied from the
        /// array result.
        /// </summary>
        public List<double> get_InsertionLoss2(string sProductType, int nSplThickness, int nSlotWidth, double dLength)
        {
            return CalulateInsertionLoss2(sProductType, nSplThickness, nSlotWidth, dLength);
        }

        public double[] get_SoundPowerLevel(string sSerie, double dVelocity, double dDeltaP, double dSplThickness, double dSlotWidth,
        double dWidth, double dHeight)
        {
            return CalulateSoundPowerLevel(sSerie, dVelocity, dDeltaP, dSplThickness, dSlotWidth, dWidth, dHeight);
        }

        public List<double> get_SoundPowerLevel2(string sSerie, double dVelocity, double dDeltaP, double dSplThickness, double dSlotWidth,
            double dWidth, double dHeight)
        {
            return CalculateSoundPowerLevel2(sSerie, dVelocity, dDeltaP, dSplThickness, dSlotWidth, dWidth, dHeight);
        }

        public double get_Weight(string sProductType, double dSplThickness, double dSlotWidth, int nSplitters, double dWidth,
        double dHeight, double dLength, bool bHasPerfPlate, bool bHasCounterFrame, bool bHasFlange)
        {
            return CalculateWeight(sProductType, dSplThickness, dSlotWidth, nSplitters, dWidth, dHeight, dLength, bHasPerfPlate,
                bHasCounterFrame, bHasFlange);
        }

        public int SlotWidth(int nThickness, int nSplitters, int nWidth)
        {
            return CaluclateSlotWidth(nThickness, nSplitters, nWidth);
        }

        /// <summary>
        /// The culture is set on the calling thread only, so work later done on other threads keeps
        /// its own culture. Invariant culture governs number-to-text conversion such as the
        /// thickness concatenated into the product type in GetSpecificSilencerByOrderCode, where a
        /// decimal-comma culture would change the text for fractional values.
        /// </summary>
        public void Init(string fentarioResourceFolder)
        {
            Thread.CurrentThread.CurrentCulture = System.Globalization.CultureInfo.InvariantCulture;
            // The working directory is moved to the assembly folder, presumably so relative
            // resource paths resolve there; a null folder throws. The fentarioResourceFolder
            // argument is not used.
            Directory.SetCurrentDirectory(Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location) ?? throw new InvalidOperationException());

            // Bootstrapping runs last, after culture and working directory are set, so it runs
            // with both already in place.
            CYSADEX.Core.Boostrapper.Bootstrap.Bootstrapper.Run();
        }

        /// <summary>
        /// Splitter count is passed as NaN because the caller gives none; the pressure drop is
        /// whatever the built product computes for that property.
        /// </summary>
        public double CalculateAirPressureDrop(string sSerie, double dVolumeflow, double dSplThickness, double dSlotWidth, double dWidth, double dHeight, double dLength)
        {
            return Utils.GetTechnicalPropertyValue(
                Utils.InitializeProduct(sSerie, dVolumeflow, dSplThickness, dSlotWidth, double.NaN, dWidth, dHeight, dLength),
                PropertiesPool.PressureDrop);
        }

        /// <summary>
        /// Thickness and length are not given by the caller and go in as NaN; the splitter count
        /// widens from int to double.
        /// </summary>
        public double CalulateAirVelocity(string sSerie, double dVolumeflow, double dSlotWidth, int nSplitters, double dWidth, double dHeight)
        {
            return Utils.GetTechnicalPropertyValue(
                Utils.InitializeProduct(sSerie, dVolumeflow, double.NaN, dSlotWidth, nSplitters, dWidth, dHeight, double.NaN), 
                PropertiesPool.SilencerVelocity);
        }


        public double CalulateAirVolumeFlow(string sSerie, double dVelSlot, double dSlotWidth, int nSplitters, double dWidth, double dHeight)
        {
            // The product takes a volume flow and gives the slot velocity, which goes with the flow:
            // its own flow is scaled by the velocity asked over the unrounded velocity it gives.
            var product = Utils.InitializeProduct(sSerie, double.NaN, double.NaN, dSlotWidth, nSplitters, dWidth, dHeight, double.NaN);
            // TryGetValue leaves velocity null when the product has no velocity property, so the
            // division below then yields NaN instead of throwing.
            product.TechnicalPropertiesByIdDict.TryGetValue(PropertiesPool.SilencerVelocity, out var velocity);
            // Example: if the product's own flow is 2000 and it reports a velocity of 4.0, a
            // requested dVelSlot of 5.0 gives 2000 * 5.0 / 4.0 = 2500. A reported velocity of 0
            // gives infinity or NaN, not an exception, since this is double division.
            return Utils.GetTechnicalPropertyValue(product, PropertiesPool.VolumeFlow) * dVelSlot / (velocity?.Value ?? double.NaN);
        }

        /// <summary>
        /// Returns eight values in band order, 63 Hz at index 0 up to 8 kHz at index 7. The int
        /// thickness and slot width widen to double for InitializeProduct, and flow, splitters,
        /// width and height go in as NaN.
        /// </summary>
        public double[] CalulateInsertionLoss(string sProductType, int nSplThickness, int nSlotWidth, double dLength)
        {
            return Utils.GetTechnicalPropertiesValue(
                Utils.InitializeProduct(sProductType, double.NaN, nSplThickness, nSlotWidth, double.NaN, double.NaN, double.NaN, dLength),
                PropertiesPool.InsertionLoss63Hz,
                PropertiesPool.InsertionLoss125Hz,
                PropertiesPool.InsertionLoss250Hz,
                PropertiesPool.InsertionLoss500Hz,
                PropertiesPool.InsertionLoss1kHz,
                PropertiesPool.InsertionLoss2kHz,
                PropertiesPool.InsertionLoss4kHz,
                PropertiesPool.InsertionLoss8kHz);
        }

        public List<double> CalulateInsertionLoss2(string sProductType, int nSplThickness, int nSlotWidth, double dLength)
        {
            return CalulateInsertionLoss(sProductType, nSplThickness, nSlotWidth, dLength)
                .ToList();
        }

        /// <summary>
        /// Returns nine values: index 0 is the regenerated noise LwA, and indexes 1 to 8 are the
        /// sound power levels from 63 Hz to 8 kHz. Volume flow, splitters and length go in as NaN.
        /// </summary>
        public double[] CalulateSoundPowerLevel(string sSerie, double dVelocity, double dDeltaP, double dSplThickness, double dSlotWidth,
            double dWidth, double dHeight)
        {
            return Utils.GetTechnicalPropertiesValue(
                Utils.InitializeProduct(sSerie, double.NaN, dSplThickness, dSlotWidth, double.NaN, dWidth, dHeight, double.NaN),
                PropertiesPool.AirRegeneratedNoiseLwa,
                PropertiesPool.SoundPowerLevel63Hz,
                PropertiesPool.SoundPowerLevel125Hz,
                PropertiesPool.SoundPowerLevel250Hz, 
                PropertiesPool.SoundPowerLevel500Hz,
                PropertiesPool.SoundPowerLevel1kHz,
                PropertiesPool.SoundPowerLevel2kHz,
                PropertiesPool.SoundPowerLevel4kHz,
                PropertiesPool.SoundPowerLevel8kHz);
        }

        public List<double> CalculateSoundPowerLevel2(string sSerie, double dVelocity, double dDeltaP, double dSplThickness, double dSlotWidth,
            double dWidth, double dHeight)
        {
            return CalulateSoundPowerLevel(sSerie, dVelocity, dDeltaP, dSplThickness, dSlotWidth, dWidth, dHeight)
                .ToList();
        }

        /// <summary>
        /// Besides the get_Weight path, GetSpecificSilencerByOrderCode calls this with a product
        /// type string it assembles itself.
        /// </summary>
        public double CalculateWeight(string sProductType, double dSplThickness, double dSlotWidth, int nSplitters, double dWidth, double dHeight,
            double dLength, bool bHasPerfPlate, bool bHasCounterFrame, bool bHasFlange)
        {
            return SilencersCalculation.get_Weight(sProductType, dSplThickness, dSlotWidth, nSplitters, dWidth, dHeight, dLength,
                bHasPerfPlate, bHasCounterFrame, bHasFlange);
        }

        public int CaluclateSlotWidth(int nThickness, int nSplitters, int nWidth)
        {
            return SilencersCalculation.SlotWidth(nThickness, nSplitters, nWidth);
        }

        /// <summary>
        /// On success returns 25 values in a fixed order: 0 pressure drop, 1 velocity, 2 to 9
        /// insertion loss 63 Hz to 8 kHz, 10 LwA, 11 to 18 sound power 63 Hz to 8 kHz, 19
        /// thickness, 20 splitters, 21 height, 22 length, 23 width, 24 weight. Inserting or
        /// reordering an Add shifts every later index. errorMessage is left as passed when a
        /// product is built.
        /// </summary>
        public double[] GetSpecificSilencerByOrderCode(string orderCode, double splitters, double width, double airVolumeFlow, ref string errorMessage)
        {
            var p = Utils.InitializeProduct(orderCode, splitters, width, airVolumeFlow);
            if (p != null)
            {
                var l = new List<double>();

                l.Add(Utils.GetTechnicalPropertyValue(p, PropertiesPool.PressureDrop));
                l.Add(Utils.GetTechnicalPropertyValue(p, PropertiesPool.SilencerVelocity));
                l.Add(Utils.GetTechnicalPropertyValue(p, PropertiesPool.InsertionLoss63Hz));
                l.Add(Utils.GetTechnicalPropertyValue(p, PropertiesPool.InsertionLoss125Hz));
                l.Add(Utils.GetTechnicalPropertyValue(p, PropertiesPool.InsertionLoss250Hz));
                l.Add(Utils.GetTechnicalPropertyValue(p, PropertiesPool.InsertionLoss500Hz));
                l.Add(Utils.GetTechnicalPropertyValue(p, PropertiesPool.InsertionLoss1kHz));
                l.Add(Utils.GetTechnicalPropertyValue(p, PropertiesPool.InsertionLoss2kHz));
                l.Add(Utils.GetTechnicalPropertyValue(p, PropertiesPool.InsertionLoss4kHz));
                l.Add(Utils.GetTechnicalPropertyValue(p, PropertiesPool.InsertionLoss8kHz));
                l.Add(Utils.GetTechnicalPropertyValue(p, PropertiesPool.AirRegeneratedNoiseLwa));
                l.Add(Utils.GetTechnicalPropertyValue(p, PropertiesPool.SoundPowerLevel63Hz));
                l.Add(Utils.GetTechnicalPropertyValue(p, PropertiesPool.SoundPowerLevel125Hz));
                l.Add(Utils.GetTechnicalPropertyValue(p, PropertiesPool.SoundPowerLevel250Hz));
                l.Add(Utils.GetTechnicalPropertyValue(p, PropertiesPool.SoundPowerLevel500Hz));
                l.Add(Utils.GetTechnicalPropertyValue(p, PropertiesPool.SoundPowerLevel1kHz));
                l.Add(Utils.GetTechnicalPropertyValue(p, PropertiesPool.SoundPowerLevel2kHz));
                l.Add(Utils.GetTechnicalPropertyValue(p, PropertiesPool.SoundPowerLevel4kHz));
                l.Add(Utils.GetTechnicalPropertyValue(p, PropertiesPool.SoundPowerLevel8kHz));
                l.Add(Utils.GetProductThickness(p));
                l.Add(Utils.GetProductSplitters(p));
                l.Add(Utils.GetProductHeight(p));
                l.Add(Utils.GetProductLength(p));
                l.Add(Utils.GetProductWidth(p));
                // The weight product type is series alias plus thickness plus resonator
                // construction, with a dash between thickness and construction only for series
                // RKA. Example: alias RKA, thickness 100, construction B gives RKA100-B, while
                // alias XYZ gives XYZ100B. Counter frame and flange are fixed to false.
                l.Add(CalculateWeight(p.Ordercode.SerieAlias + Utils.GetProductThickness(p) + (p.Ordercode.SerieAlias.Equals("RKA") ? "-" : "") + Utils.GetProductResonatorConstruction(p), Utils.GetProductThickness(p), Utils.GetProductSlotWidth(p),
                    Utils.GetProductSplitters(p), Utils.GetProductWidth(p), Utils.GetProductHeight(p), Utils.GetProductLength(p), Utils.GetProductHasPerfPlate(p), false, false));

                return l.ToArray();
            }

            // Reached only when InitializeProduct returned null; the caller gets null together
            // with this message.
            errorMessage = "Failed to initialize product";
            return null;
        }

        /// <summary>
        /// Shorter overload: width and height are treated as fixed and the perforated plate is off.
        /// NaN for maximum velocity and sound power means those limits are not set on the selection
        /// data.
        /// </summary>
        public SortedList<string, string[]> GetSplittersSortedList(string[] aSplitterType, double dWidth, double dHeight, double dLength,
            bool bIsLengthFix, double dVolumeFlow, double dMaxPressureDrop, double[] aInsertionLoss, bool bSpecifyWholeOctaveBand)
        {
            return GetSplittersSortedList(aSplitterType, dWidth, true, dHeight, true, dLength, bIsLengthFix, false, dVolumeFlow, double.NaN,
                double.NaN, dMaxPressureDrop, aInsertionLoss, bSpecifyWholeOctaveBand);
        }

        /// <summary>
        /// Fills selection data for the resonator category and asks WizardResultsService for
        /// matching products. aInsertionLoss holds attenuation by band from 63 Hz at index 0 to 8
        /// kHz at index 7. It needs at least three entries even when only 250 Hz is used, and eight
        /// when bSpecifyWholeOctaveBand is true, or the indexing throws.
        /// </summary>
        public SortedList<string, string[]> GetSplittersSortedList(string[] aSplitterType, double dWidth, bool bIsWidthFix, double dHeight,
            bool bIsHeightFix, double dLength, bool bIsLengthFix, bool bWithPerfPlate, double dVolumeFlow, double dMaxAirVelocity,
            double dMaxSoundPowerLevel, double dMaxPressureDrop, double[] aInsertionLoss, bool bSpecifyWholeOctaveBand)
        {
            var sd = new SilencersSelectionData(aSplitterType);
            sd.ProductSelectionData.Category = AttenuatorCategory.Resonator;
            sd.ProductSelectionData.Type = AttenuatorType.Other;

            sd.ProductSelectionData.FixedWidthIsChecked = bIsWidthFix;
            sd.ProductSelectionData.WidthMax.Value = dWidth;

            sd.ProductSelectionData.FixedHeightIsChecked = bIsHeightFix;
            sd.ProductSelectionData.HeightMax.Value = dHeight;

            sd.ProductSelectionData.FixedLengthIsChecked = bIsLengthFix;
            sd.ProductSelectionData.LengthMax.Value = dLength;

            sd.ProductSelectionData.WithPerfPlate = bWithPerfPlate;
            sd.ProductSelectionData.AirVolumeFlow.Value = dVolumeFlow;
            sd.ProductSelectionData.AirPressureDrop.Value = dMaxPressureDrop;

            // NaN marks a limit the caller did not give; the selection data keeps its own value
            // for it.
            if (!double.IsNaN(dMaxAirVelocity))
            {
                sd.ProductSelectionData.AirVelocity.Value = dMaxAirVelocity;
            }

            if (!double.IsNaN(dMaxSoundPowerLevel))
            {
                sd.ProductSelectionData.SoundPowerLevel.Value = dMaxSoundPowerLevel;
            }

            sd.ProductSelectionData.SpecifyWholeOctaveBand = bSpecifyWholeOctaveBand;
            // The 250 Hz target is set in both cases; the other seven bands are set only when
            // bSpecifyWholeOctaveBand is true.
            sd.ProductSelectionData.AttenuationAt250Hz.Value = aInsertionLoss[2];
            if (bSpecifyWholeOctaveBand)
            {
                sd.ProductSelectionData.AttenuationAt63Hz.Value = aInsertionLoss[0];
                sd.ProductSelectionData.AttenuationAt125Hz.Value = aInsertionLoss[1];
                sd.ProductSelectionData.AttenuationAt500Hz.Value = aInsertionLoss[3];
                sd.ProductSelectionData.AttenuationAt1kHz.Value = aInsertionLoss[4];
                sd.ProductSelectionData.AttenuationAt2kHz.Value = aInsertionLoss[5];
                sd.ProductSelectionData.AttenuationAt4kHz.Value = aInsertionLoss[6];
                sd.ProductSelectionData.AttenuationAt8kHz.Value = aInsertionLoss[7];
            }

            // BuildWizardGridData gets null as its first argument plus the selection built from
            // sd, and the same selection is passed again to convert the grid data into the
            // returned list.
            var resultsservice = new WizardResultsService();
            var product = sd.GetProductSelectionData();
            var data = resultsservice.BuildWizardGridData(null, product);
            return resultsservice.GenericWizardResultToResult(product, data);
        }

        /// <summary>
        /// Returns true with the parts of the product, or false when it cannot be initialized, in
        /// which case all four outputs are empty arrays. Volume flow goes in as NaN since splitting
        /// needs only order code, splitters and width.
        /// </summary>
        public bool TryGetSplitOrdercodes(string orderCode, double splitters, double width, ref string[] orderCodes, ref int[] orderCodeAmounts, ref string[] accessories, ref int[] accessoriesAmounts)
        {
            var p = Utils.InitializeProduct(orderCode, splitters, width, double.NaN);
            if (p != null)
            {
                orderCodes = new string[0];
                orderCodeAmounts = new int[0];
                accessories = new string[0];
                accessoriesAmounts = new int[0];
                var disoc = new Dictionary<string, int>();
                var disa = new Dictionary<string, int>();
                
                var info = p.GetSplitInfo(p.Ordercode);
                // Without split info, the product is its own single part with quantity 1 and no
                // accessories.
                if (info == null)
                {
                    disoc.Add(p.Ordercode.CurrentPresentation, 1);
                }
                else
                {
                    // ToDictionary throws ArgumentException if two parts share the same order code
                    // text or two accessories share a key, so duplicates are not merged.
                    disoc = info.Ordercodes.ToDictionary(k => k.Ordercode.CurrentPresentation, v => v.Quantity);
                    disa = info.Accessories.ToDictionary(k => k.Accessory, v => v.Quantity);
                }

                // Keys and Values of one Dictionary enumerate in the same order, so orderCodes[i]
                // pairs with orderCodeAmounts[i], and likewise for the accessory arrays.
                orderCodes = disoc.Keys.ToArray();
                orderCodeAmounts = disoc.Values.ToArray();
                accessories = disa.Keys.ToArray();
                accessoriesAmounts = disa.Values.ToArray();
                return true;
            }

            orderCodes = new string[0];
            orderCodeAmounts = new int[0];
            accessories = new string[0];
            accessoriesAmounts = new int[0];
            return false;
        }

        /// <summary>
        /// Maps each order code to the order codes it splits into, or to itself when there is no
        /// split info; quantities and accessories are not returned. splitters and widths are read
        /// at the same index as orderCodes, so each needs at least as many entries.
        /// </summary>
        public SortedList<string, string[]> TryGetSplitArrayOfOrdercodes(
            string[] orderCodes,
            double[] splitters,
            double[] widths)
        {
            var sl = new SortedList<string, string[]>();
            for (var i = 0; i < orderCodes.Length; i++)
            {
                var p = Utils.InitializeProduct(orderCodes[i], splitters[i], widths[i], double.NaN);
                // The null-conditional call lets a failed product fall through without throwing.
                var info = p?.GetSplitInfo(p.Ordercode);
                // Products that fail to initialize are skipped, so the list can have fewer entries
                // than orderCodes. A repeated order code makes SortedList.Add throw
                // ArgumentException.
                if (p != null)
                    sl.Add(orderCodes[i], info != null ? info.Ordercodes.Select(x => x.Ordercode.CurrentPresentation).ToArray() : new[]{ orderCodes[i] });
            }

            return sl;
        }
    }
}
