/*
 * Builds and reads configured silencer and splitter products from their series or order codes.
 * GetProduct resolves a series to exactly one product, and InitializeProduct fills it in from
 * explicit values or from values parsed out of an order-code string, using the internal setters
 * between the Initializing and Initialized calculation states. Each getter and setter first
 * classifies the series with GetAttenuatorType and IsNewSplitterType, then picks the order-code
 * part and option pair or the technical property that holds the value for that layout. Setters
 * write text into order-code options, and getters parse that same presentation text back, so both
 * sides must use the same part and option keys.
 */
using CommonServiceLocator;
using CYSADEX.Business.Product;
using CYSADEX.Business.Product.Objects;
using CYSADEX.Common.Models;
using CYSADEX.Core.CYSADEXGlobalization;
using CYSADEX.Core.Extensions;
using CYSADEX.Core.Model.IOC;
using CYSADEX.Core.Model.OC;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;
using CYSADEX.Productgroup.Silencers.Lib;
using System;
using System.Linq;
using System.Text.RegularExpressions;

namespace CYSADEX.Services.SilencersWizard {
    public class Utils {
        /// <summary>
        /// Looks up the one series row whose series or series alias equals the input and that also
        /// matches the generic adapter plug-in, an attenuator or splitter product type and a
        /// non-null product definition, then builds the product with metric units. Single() expects
        /// exactly one such row.
        /// </summary>
        public static IProduct GetProduct(string serie) {
            var serieLegacy = ServiceLocator.Current.GetInstance<ISerieRepository>()
                .Where(new AndCondition(
                    new OrCondition(
                        new EqualCondition(SerieLegacy.Column.Serie, serie),
                        new EqualCondition(SerieLegacy.Column.SerieAlias, serie)
                    ),
                    new EqualCondition(SerieLegacy.Column.PlugInName, "GENERIC_ADAPTER"),
                    new OrCondition(
                        new EqualCondition(SerieLegacy.Column.ProductType, "Attenuator"),
                        new EqualCondition(SerieLegacy.Column.ProductType, "Splitter")
                    ),
                    new NotNullCondition(SerieLegacy.Column.ProductDefinitionId)
                )).Single();

            return ServiceLocator.Current.GetInstance<IProductFactory>().GetProduct(serieLegacy.SerieID, systemOfUnits: CYSADEXSystemOfUnits.Metric);
        }

        /// <summary>
        /// Selects the option by part and option key, reuses the signature already defined for the
        /// value or creates a dynamic one, stores the value and uses the same text as its
        /// presentation, then makes it the current choice. The getters parse this presentation text
        /// back.
        /// </summary>
        public static void SetOrdercodeOption(IProduct product, string partKey, string optionKey, string value) {
            var optionRef = new CYSADEX.Core.Model.OC.OrderCodeOptionReference(partKey, optionKey);
            var option = product.Ordercode.GetOptionByReference(optionRef);
            var signature = option.GetSignature(value) ?? option.CreateDynamicSignature();

            signature.SetValue(value);
            (signature as CYSADEX.Core.Model.OC.Signature).SetPresentation(value.ToString());
            option.SetCurrent(signature);
        }

        /// <summary>
        /// Does nothing when the product has no technical property with this id, so a wrong id
        /// fails silently.
        /// </summary>
        public static void SetProductTechnicalProperty(IProduct product, Guid idProperty, double value) {
            product.TechnicalPropertiesByIdDict.TryGetValue(idProperty, out var property);
            if (property != null) {
                property.Value = value;
            }
        }

        public static AttenuatorType GetAttenuatorType(string serie) {
            return SilencersDataProvider.GetTypeBySerie(serie);
        }

        /// <summary>
        /// NaN, null or blank arguments mean "leave unchanged". Width and thickness are written
        /// before splitters because the derived splitter count reads them back from the product,
        /// for example width 600 with thickness 100 and slot width 100 gives 600 / 200 = 3
        /// splitters.
        /// </summary>
        private static void SetProductProperties(IProduct product, double volumeFlow = double.NaN, double thickness = double.NaN, double slotWidth = double.NaN, double splitters = double.NaN, double width = double.NaN, double height = double.NaN, double length = double.NaN, bool? bHasPerfPlate = null, bool? bHasFlange = null, string resonatorConstruction = "") {
            // The setters run between the Initializing and Initialized states, so the product sees
            // all changes as one initialization.
            product.SetCalculationState(CalculationState.Initializing);

            if (!double.IsNaN(thickness))
                SetProductThickness(product, thickness);

            if (!double.IsNaN(slotWidth))
                SetProductSlotWidth(product, slotWidth);

            if (!double.IsNaN(width))
                SetProductWidth(product, width);

            // The new splitter layout holds no slot width: a given slot width sets the number of
            // splitters that fit the width.
            if (double.IsNaN(splitters) && IsNewSplitterType(product.Ordercode.Serie))
                splitters = Math.Round(GetProductWidth(product) / (GetProductThickness(product) + slotWidth));

            if (!double.IsNaN(splitters))
                SetProductSplitters(product, (int)splitters);

            if (!double.IsNaN(height))
                SetProductHeight(product, height);

            if (!double.IsNaN(length))
                SetProductLength(product, length);

            // Perforated plate settings are skipped for the RKA alias.
            if (bHasPerfPlate != null && !product.Ordercode.SerieAlias.Equals("RKA"))
                SetProductHasPerfPlate(product, (bool)bHasPerfPlate);

            if (bHasFlange != null)
                SetProductHasFlange(product, (bool)bHasFlange);

            if (!double.IsNaN(volumeFlow))
                SetProductTechnicalProperty(product, PropertiesPool.VolumeFlow, volumeFlow);

            if (!string.IsNullOrWhiteSpace(resonatorConstruction))
                SetProductResonatorConstruction(product, resonatorConstruction);

            product.SetCalculationState(CalculationState.Initialized);
        }

        /// <summary>
        /// Resolves the series, applies every given value in the fixed order of
        /// SetProductProperties and returns the product.
        /// </summary>
        public static IProduct InitializeProduct(string serie, double volumeFlow = double.NaN, double thickness = double.NaN, double slotWidth = double.NaN, double splitters = double.NaN, double width = double.NaN, double height = double.NaN, double length = double.NaN, bool? bHasPerfPlate = null, bool? bHasFlange = null, string resonatorConstruction = "") {
            var product = GetProduct(serie);

            SetProductProperties(product, volumeFlow, thickness, slotWidth, splitters, width, height, length, bHasPerfPlate, bHasFlange, resonatorConstruction);

            return product;
        }

        /// <summary>
        /// Do not use this method in production code!
        /// </summary>
        public static IProduct InitializeProduct(string ordercode, double splitters = double.NaN, double width = double.NaN, double volumeFlow = double.NaN) {
            // First pattern, e.g. "AB100-200-3-WL/600x300x1000": series AB, thickness 100, then
            // slot width 200, splitters 3 and connection W only when digits follow the hyphen,
            // surface L, and width 600 only when three dimensions are present, else just height x
            // length. Matches may occur anywhere in the string.
            var regex = GetRegexMatchCollection(ordercode, @"(?<serie>[A-Z]{2,3})(?<thickness>\d+)-(?(?=(\d+))(?<slotWidth>\d+)-(?<splitters>\d+)-(?<connection>[PW]+)|)(?<surface>[FLABCD]+)\/(?(?=(\d+x\d+x\d+))(?<width>\d+)x|)(?<height>\d+)x(?<length>\d+)");
            if (regex.Count == 0) {
                // Order codes starting with one of the prefixes without width use a pattern whose
                // three-part dimension begins with thickness, e.g. "MK-L/100x300x1000/3/W" gives
                // thickness 100, height 300, length 1000, splitters 3, connection W. Other codes
                // use the last pattern, e.g. "/600x300x1000/3x100" gives width 600, splitters 3,
                // thickness 100.
                regex = (from type in NewSplitterTypesWithoutWidth
                         where ordercode.StartsWith(type)
                         select type).Any()
                         ? GetRegexMatchCollection(ordercode, @"(?<serie>[A-Z]{2,3})(-(?<airduct>(OL)))?-(?<surface>[FLABCD]+)(-(?<material>(A2)|(P1)))?\/(?(?=(\d+x\d+x\d+))(?<thickness>\d+)x|)(?<height>\d+)x(?<length>\d+)(\/(?<splitters>\d+))?(\/(?<connection>[PW]+))?")
                         : GetRegexMatchCollection(ordercode, @"(?<serie>[A-Z]{2,3})(-(?<airduct>(OL)))?-(?<surface>[FLABCD]+)(-(?<material>(A2)|(P1)))?\/(?(?=(\d+x\d+x\d+))(?<width>\d+)x|)(?<height>\d+)x(?<length>\d+)(\/(?<splitters>\d+)x?(?<thickness>\d+))?(\/(?<connection>[PW]+))?");
            }

            if (regex.Count == 0)
                return null;

            // Only the first match is used; later matches in the same string are ignored.
            var serie = regex[0].Groups["serie"].Value;

            // Groups that did not take part in the match have an empty value and become NaN, which
            // SetProductProperties treats as "not given".
            double thickness = string.IsNullOrWhiteSpace(regex[0].Groups["thickness"].Value) ? double.NaN : Convert.ToDouble(regex[0].Groups["thickness"].Value);
            double slotWidth = string.IsNullOrWhiteSpace(regex[0].Groups["slotWidth"].Value) ? double.NaN : Convert.ToDouble(regex[0].Groups["slotWidth"].Value);
            splitters = string.IsNullOrWhiteSpace(regex[0].Groups["splitters"].Value) ? double.NaN : Convert.ToDouble(regex[0].Groups["splitters"].Value);
            width = string.IsNullOrWhiteSpace(regex[0].Groups["width"].Value) ? double.NaN : Convert.ToDouble(regex[0].Groups["width"].Value);
            // Height and length are required by every pattern, so a successful match always yields
            // digits here.
            double height = Convert.ToDouble(regex[0].Groups["height"].Value);
            double length = Convert.ToDouble(regex[0].Groups["length"].Value);
            // Flange is true only for connection text exactly "W", so "P" or "PW" gives false; an
            // absent connection gives null and leaves the flange option alone.
            bool? hasFlange = !string.IsNullOrWhiteSpace(regex[0].Groups["connection"].Value) ? (bool?)string.Equals(regex[0].Groups["connection"].Value, "W") : null;
            bool? hasPerfPlate = !string.IsNullOrWhiteSpace(regex[0].Groups["surface"].Value) ? (bool?)string.Equals(regex[0].Groups["surface"].Value, "L") : null;
            // The whole surface text is passed on as resonator construction; the setter writes it
            // only for the RKA alias.
            var resonatorConstruction = regex[0].Groups["surface"].Value;

            IProduct product = GetProduct(serie);
            if (product != null)
                SetProductProperties(product, volumeFlow, thickness, slotWidth, splitters, width, height, length, hasPerfPlate, hasFlange, resonatorConstruction);

            return product;
        }

        /// <summary>
        /// Returns NaN for a null product or an unknown property id, otherwise the value rounded by
        /// the round extension to the property's Precision.
        /// </summary>
        public static double GetTechnicalPropertyValue(IProduct product, Guid idProperty) {
            if (product == null)
                return double.NaN;

            product.TechnicalPropertiesByIdDict.TryGetValue(idProperty, out var property);
            if (property == null)
                return double.NaN;

            return property.Value.round(property.Precision);
        }
        /// <summary>
        /// The result has one entry per requested id in the same order, with NaN for each id the
        /// product lacks.
        /// </summary>
        public static double[] GetTechnicalPropertiesValue(IProduct product, params Guid[] properties) {
            var result = new double[properties.Length];

            for (int i = 0; i < properties.Length; i++)
                result[i] = GetTechnicalPropertyValue(product, properties[i]);

            return result;
        }

        public static double GetProductThickness(IProduct product) {
            var attenuatorType = GetAttenuatorType(product.Ordercode.Serie);

            // CommercialFlow returns the constant 50 without reading the order code;
            // SetProductThickness correspondingly writes nothing for this type.
            if (attenuatorType == AttenuatorType.CommercialFlow)
                return 50;

            // New splitter series keep thickness in part 02 option 05, other series in part 01
            // option 01; text that does not parse gives NaN.
            if (IsNewSplitterType(product.Ordercode.Serie)) {
                var thickness = product?.Ordercode.GetPart("02").GetOption("05").CurrentPresentation ?? "NaN";
                if (double.TryParse(thickness, out var result))
                    return result;
            } else {
                var thickness = product?.Ordercode.GetPart("01").GetOption("01").CurrentPresentation ?? "NaN";
                if (double.TryParse(thickness, out var result))
                    return result;
            }

            return double.NaN;
        }
        /// <summary>
        /// Returns NaN for a null product and for attenuator types not listed below. In the parsing
        /// branches a failed TryParse leaves result at 0, so unparsable option text yields 0 here
        /// rather than NaN.
        /// </summary>
        public static double GetProductSlotWidth(IProduct product) {
            var result = double.NaN;

            if (product == null)
                return result;

            var attenuatorType = GetAttenuatorType(product.Ordercode.Serie);

            switch (attenuatorType) {
                case AttenuatorType.Hospital:
                    double.TryParse(product.Ordercode.GetPart("01").GetOption("02").CurrentPresentation ?? "NaN", out result);
                    return result;

                // Silencer stores slot width as a technical property rather than in the order
                // code.
                case AttenuatorType.Silencer:
                    return GetTechnicalPropertyValue(product, PropertiesPool.SlotWidth);

                case AttenuatorType.StandardFlow:
                case AttenuatorType.Manual:
                case AttenuatorType.Rated:
                case AttenuatorType.EnhancedPerformance:
                case AttenuatorType.CommercialFlow:
                    double.TryParse(product.Ordercode.GetPart("02").GetOption("01").CurrentPresentation ?? "NaN", out result);
                    return result;

                default:
                    return result;
            }
        }
        /// <summary>
        /// Reads the splitter technical property and truncates it to int; a null product gives 0.
        /// </summary>
        public static int GetProductSplitters(IProduct product) {
            return (product != null) ? (int)GetTechnicalPropertyValue(product, PropertiesPool.Splitters) : 0;
        }
        /// <summary>
        /// For the flow types width and slot width share order-code option 02/01, so this returns
        /// the slot width, matching SetProductWidth which writes through SetProductSlotWidth.
        /// </summary>
        public static double GetProductWidth(IProduct product) {
            var result = double.NaN;

            if (product == null)
                return result;

            var attenuatorType = GetAttenuatorType(product.Ordercode.Serie);

            switch (attenuatorType) {
                case AttenuatorType.Hospital:
                    double.TryParse(product.Ordercode.GetPart("02").GetOption("01").CurrentPresentation ?? "NaN", out result);
                    return result;

                case AttenuatorType.Silencer:
                    return GetTechnicalPropertyValue(product, PropertiesPool.Width);

                case AttenuatorType.StandardFlow:
                case AttenuatorType.Manual:
                case AttenuatorType.Rated:
                case AttenuatorType.EnhancedPerformance:
                case AttenuatorType.CommercialFlow:
                    return GetProductSlotWidth(product);

                default:
                    return result;
            }
        }
        /// <summary>
        /// Only Hospital and Silencer carry a height in option 02/02; other types return NaN, and
        /// an unparsable value gives 0.
        /// </summary>
        public static double GetProductHeight(IProduct product) {
            var result = double.NaN;

            if (product == null)
                return result;

            var attenuatorType = GetAttenuatorType(product.Ordercode.Serie);

            switch (attenuatorType) {
                case AttenuatorType.Hospital:
                case AttenuatorType.Silencer:
                    double.TryParse(product.Ordercode.GetPart("02").GetOption("02").CurrentPresentation ?? "0", out result);
                    return result;

                default:
                    return result;
            }
        }
        /// <summary>
        /// Length is read from option 02/03 for every attenuator type, the same option
        /// SetProductLength writes; a null product or unparsable text gives NaN.
        /// </summary>
        public static double GetProductLength(IProduct product) {
            var length = product?.Ordercode.GetPart("02").GetOption("03").CurrentPresentation ?? "NaN";
            if (double.TryParse(length, out var result))
                return result;

            return double.NaN;
        }
        /// <summary>
        /// True only for Hospital or Silencer products whose option 01/05 reads exactly "L"; a
        /// missing option or any other type gives false.
        /// </summary>
        public static bool GetProductHasPerfPlate(IProduct product) {
            if (product == null)
                return false;

            var attenuatorType = GetAttenuatorType(product.Ordercode.Serie);

            switch (attenuatorType) {
                case AttenuatorType.Hospital:
                case AttenuatorType.Silencer:
                    return product.Ordercode.GetPart("01").GetOption("05")?.CurrentPresentation.Equals("L") ?? false;

                default:
                    return false;
            }
        }
        /// <summary>
        /// Only Hospital products report a flange, read as option 01/04 equal to "W".
        /// </summary>
        public static bool GetProductHasFlange(IProduct product) {
            if (product == null)
                return false;

            var attenuatorType = GetAttenuatorType(product.Ordercode.Serie);

            switch (attenuatorType) {
                case AttenuatorType.Hospital:
                    return product.Ordercode.GetPart("01").GetOption("04")?.CurrentPresentation.Equals("W") ?? false;
                default:
                    return false;
            }
        }
        /// <summary>
        /// Only the RKA alias has a resonator construction, read from option 01/07; every other
        /// case returns an empty string.
        /// </summary>
        public static string GetProductResonatorConstruction(IProduct product) {
            if (product == null)
                return "";

            if (product.Ordercode.SerieAlias.Equals("RKA"))
                return product.Ordercode.GetPart("01").GetOption("07")?.CurrentPresentation ?? "";

            return "";
        }

        //
        // Product setters
        //
        internal static void SetProductThickness(IProduct product, double value) {
            // NaN or a null product leaves the product unchanged, as in the other numeric setters.
            if (double.IsNaN(value) || product == null)
                return;

            var attenuatorType = GetAttenuatorType(product.Ordercode.Serie);

            if (attenuatorType != AttenuatorType.CommercialFlow) {
                if (IsNewSplitterType(product.Ordercode.Serie)) {
                    SetOrdercodeOption(product, "02", "05", value.ToString());
                } else {
                    SetOrdercodeOption(product, "01", "01", value.ToString());
                }
            }

        }
        /// <summary>
        /// Hospital series of the new splitter layout get no slot width written;
        /// SetProductProperties derives their splitter count from slot width instead.
        /// </summary>
        internal static void SetProductSlotWidth(IProduct product, double value) {
            if (double.IsNaN(value) || product == null)
                return;

            var attenuatorType = GetAttenuatorType(product.Ordercode.Serie);

            switch (attenuatorType) {
                case AttenuatorType.Hospital:
                    if (!IsNewSplitterType(product.Ordercode.Serie))
                        SetOrdercodeOption(product, "01", "02", value.ToString());
                    break;

                case AttenuatorType.Silencer:
                    SetProductTechnicalProperty(product, PropertiesPool.SlotWidth, value);
                    break;

                case AttenuatorType.StandardFlow:
                case AttenuatorType.Manual:
                case AttenuatorType.Rated:
                case AttenuatorType.EnhancedPerformance:
                case AttenuatorType.CommercialFlow:
                    SetOrdercodeOption(product, "02", "01", value.ToString());
                    break;
            }
        }
        /// <summary>
        /// Hospital writes the count as text to option 02/06 for new splitter series or 01/03
        /// otherwise, Silencer to the splitter technical property; other types ignore it.
        /// </summary>
        internal static void SetProductSplitters(IProduct product, int value) {
            if (product == null)
                return;

            var attenuatorType = GetAttenuatorType(product.Ordercode.Serie);

            switch (attenuatorType) {
                case AttenuatorType.Hospital:
                    if (IsNewSplitterType(product.Ordercode.Serie)) {
                        SetOrdercodeOption(product, "02", "06", value.ToString());
                    } else {
                        SetOrdercodeOption(product, "01", "03", value.ToString());
                    }
                    break;
                case AttenuatorType.Silencer:
                    SetProductTechnicalProperty(product, PropertiesPool.Splitters, value);
                    break;
            }
        }
        /// <summary>
        /// Only the RKA alias with non-blank text is written, to option 01/03 for new splitter
        /// series and 01/07 otherwise.
        /// </summary>
        internal static void SetProductResonatorConstruction(IProduct product, string value) {
            if (product == null)
                return;

            if (product.Ordercode.SerieAlias.Equals("RKA") && !string.IsNullOrWhiteSpace(value)) {
                if (IsNewSplitterType(product.Ordercode.Serie)) {
                    SetOrdercodeOption(product, "01", "03", value);
                } else {
                    SetOrdercodeOption(product, "01", "07", value);
                }
            }
        }

        /// <summary>
        /// Hospital writes width to option 02/01, Silencer to the width technical property, and the
        /// flow types forward to SetProductSlotWidth, which also writes option 02/01.
        /// </summary>
        internal static void SetProductWidth(IProduct product, double value) {
            if (double.IsNaN(value) || product == null)
                return;

            var attenuatorType = GetAttenuatorType(product.Ordercode.Serie);

            switch (attenuatorType) {
                case AttenuatorType.Hospital:
                    SetOrdercodeOption(product, "02", "01", value.ToString());
                    break;

                case AttenuatorType.Silencer:
                    // For Silencer the passed value is written to the width property.
                    SetProductTechnicalProperty(product, PropertiesPool.Width, value);
                    break;

                case AttenuatorType.StandardFlow:
                case AttenuatorType.Manual:
                case AttenuatorType.Rated:
                case AttenuatorType.EnhancedPerformance:
                case AttenuatorType.CommercialFlow:
                    SetProductSlotWidth(product, value);
                    break;
            }
        }
        /// <summary>
        /// Only Hospital and Silencer take a height, in option 02/02; other types ignore the value.
        /// </summary>
        internal static void SetProductHeight(IProduct product, double value) {
            if (double.IsNaN(value) || product == null)
                return;

            var attenuatorType = GetAttenuatorType(product.Ordercode.Serie);

            switch (attenuatorType) {
                case AttenuatorType.Hospital:
                case AttenuatorType.Silencer:
                    SetOrdercodeOption(product, "02", "02", value.ToString());
                    break;
            }
        }
        /// <summary>
        /// Writes option 02/03 regardless of attenuator type.
        /// </summary>
        internal static void SetProductLength(IProduct product, double value) {
            if (double.IsNaN(value) || product == null)
                return;

            SetOrdercodeOption(product, "02", "03", value.ToString());
        }
        /// <summary>
        /// Hospital and Silencer encode a perforated plate as "L" and none as "F", in option 01/02
        /// for new splitter series and 01/05 otherwise; other types ignore it.
        /// </summary>
        internal static void SetProductHasPerfPlate(IProduct product, bool value) {
            if (product == null)
                return;

            var attenuatorType = GetAttenuatorType(product.Ordercode.Serie);

            switch (attenuatorType) {
                case AttenuatorType.Hospital:
                case AttenuatorType.Silencer:
                    if (IsNewSplitterType(product.Ordercode.Serie)) {
                        SetOrdercodeOption(product, "01", "02", value ? "L" : "F");
                    } else {
                        SetOrdercodeOption(product, "01", "05", value ? "L" : "F");
                    }
                    break;
            }
        }
        /// <summary>
        /// Only Hospital takes a flange, encoded as "W" with flange and "P" without, in part 03
        /// option 01 for new splitter series and 01/04 otherwise.
        /// </summary>
        internal static void SetProductHasFlange(IProduct product, bool value) {
            if (product == null)
                return;

            var attenuatorType = GetAttenuatorType(product.Ordercode.Serie);

            switch (attenuatorType) {
                case AttenuatorType.Hospital:
                    if (IsNewSplitterType(product.Ordercode.Serie)) {
                        SetOrdercodeOption(product, "03", "01", value ? "W" : "P");
                    } else {
                        SetOrdercodeOption(product, "01", "04", value ? "W" : "P");
                    }
                    break;
            }
        }

        /// <summary>
        /// Builds a regex from the pattern on each call and returns all matches in the order code;
        /// callers test Count and read the first match.
        /// </summary>
        private static MatchCollection GetRegexMatchCollection(string ordercode, string pattern) {
            var regex = new Regex(pattern, RegexOptions.Compiled);
            return regex.Matches(ordercode);
        }

        /// <summary>
        /// Exact string comparison against NewSplitterTypes, so an alias or differently cased
        /// series is not treated as the new layout.
        /// </summary>
        private static bool IsNewSplitterType(string serie) {
            return (from x in NewSplitterTypes
                    where x.Equals(serie)
                    select x).Any();

        }
        /// <summary>
        /// Series values that switch the getters and setters to the alternate part and option keys
        /// of the new splitter layout.
        /// </summary>
        private static readonly string[] NewSplitterTypes = {
            "MK-2014",
            "MS-2014",
            "XK-2014",
            "XS-2014",
            "RK-2014"
        };

        /// <summary>
        /// This array is needed because serie MK4 and RK4 replace serie MK and RK but have no width in the orderode.
        /// </summary>
        private static readonly string[] NewSplitterTypesWithoutWidth = {
            "MK-",
            "RK-",
            "XK-",
        };
    }
}
