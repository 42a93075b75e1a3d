/*
 * Maps the numbered parts of a product request onto target feature keys for a fixed set of series
 * codes. EvaluateRequest acts as the gate: it accepts the listed series, except SIF and KSFSSP
 * when the order code contains "STA". Parse then dispatches on the trimmed, upper-cased series to
 * one per-series method. Each per-series method builds a fresh dictionary by calling the inherited
 * Map and MapSizes helpers with source part keys such as "01.01" and with target keys, and returns
 * it. Any exception during dispatch is wrapped in ParserException along with the request, and a
 * series with no matching case yields null.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// Static-only parser that relies on ParserBase for Map and MapSizes, which every per-series
    /// method below calls with the request's Parts.
    /// </summary>
    internal class ParserFilterExt : ParserBase
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserFilterExt).FullName);

        /// <summary>
        /// Private constructor to prevent instantiation
        /// </summary>
        private ParserFilterExt()
        {
        }

        /// <summary>
        /// Determines if this parse class can handle the request
        /// </summary>
        internal static bool EvaluateRequest(IParserInput request)
        {
            // Starts false, so any series not listed in the switch is also rejected by the default
            // branch.
            bool bEvaluation = false;

            // Series is upper-cased but not trimmed here, while Parse trims it, so a padded value
            // such as " SCF" is rejected here even though Parse would dispatch it. A null Serie
            // throws here, and nothing wraps that exception.
            switch (request.Serie.ToUpperInvariant())
            {
                case "SCF":
                case "SIF":
                case "MF":
                case "MP":
                    // In this case group only SIF depends on the order code; SCF, MF and MP are
                    // accepted unconditionally.
                    if (request.Serie.ToUpperInvariant() == "SIF")
                    {
                        // This is a substring test on the upper-cased order code, so both
                        // "ab-sta-1" and "XSTAY" contain "STA" and make SIF evaluate false.
                        // Ordercode is read only for SIF and KSFSSP, so a null Ordercode throws
                        // only for those two series.
                        bEvaluation = !request.Ordercode.ToUpperInvariant().Contains("STA");
                        break;
                    }
                    bEvaluation = true;
                    break;
                case "KSF":
                case "UCA":
                case "DCA":
                case "KSFS":
                case "KSFSSP":
                    // Applies the same order-code rule as SIF, but only to KSFSSP; KSF, UCA, DCA
                    // and KSFS in this group are always accepted.
                    if (request.Serie.ToUpperInvariant() == "KSFSSP")
                    {
                        bEvaluation = !request.Ordercode.ToUpperInvariant().Contains("STA");
                        break;
                    }
                    bEvaluation = true;
                    break;
                // The remaining groups are accepted with no further condition; the full accepted
                // set matches the 25 series that Parse dispatches.
                case "PFC":
                case "PFS":
                case "PFN":
                case "PFG":
                    bEvaluation = true;
                    break;
                case "MFC":
                case "MFI":
                case "MFE":
                case "MFP":
                case "FHD":
                case "MFCA":
                case "MFPCR":
                    bEvaluation = true;
                    break;
                case "DFF":
                case "DFH":
                    bEvaluation = true;
                    break;
                case "ACF":
                case "ACFI":
                case "ACFC":
                    bEvaluation = true;
                    break;
                default:
                    bEvaluation = false;
                    break;
            }

            return bEvaluation;
        }

        /// <summary>
        /// Parse does not apply the "STA" order-code rule itself, so calling it without
        /// EvaluateRequest for an SIF order code containing "STA" still runs ParseSIF.
        /// </summary>
        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            // Stays null when the trimmed series matches no case, because the switch below has no
            // default; the caller then gets null rather than an exception.
            Dictionary<string, string> retDict = null;

            // The catch below covers the whole dispatch, including a null Serie and any failure
            // inside Map, MapSizes or the per-series methods.
            try
            {
                switch (request.Serie.Trim().ToUpperInvariant())
                {
                    case "SCF":
                        retDict = ParseSCF(request);
                        break;
                    case "SIF":
                        retDict = ParseSIF(request);
                        break;
                    case "MF":
                        retDict = ParseMF(request);
                        break;
                    case "MP":
                        retDict = ParseMP(request);
                        break;
                    case "UCA":
                        retDict = ParseUCA(request);
                        break;
                    case "KSF":
                        retDict = ParseKSF(request);
                        break;
                    case "KSFS":
                        retDict = ParseKSFS(request);
                        break;
                    case "KSFSSP":
                        retDict = ParseKSFSSP(request);
                        break;
                    case "DCA":
                        retDict = ParseDCA(request);
                        break;
                    case "PFC":
                        retDict = ParsePFC(request);
                        break;
                    case "PFS":
                        retDict = ParsePFS(request);
                        break;
                    case "PFN":
                        retDict = ParsePFN(request);
                        break;
                    case "PFG":
                        retDict = ParsePFG(request);
                        break;
                    case "MFC": 
                        retDict = ParseMFC(request);
                        break;
                    case "MFI":
                        retDict = ParseMFI(request);
                        break;
                    case "MFE":
                        retDict = ParseMFE(request);
                        break;
                    case "MFP": 
                        retDict = ParseMFP(request);
                        break;
                    case "MFCA":
                        retDict = ParseMFCA(request);
                        break;
                    case "MFPCR": 
                        retDict = ParseMFPCR(request);
                        break;
                    case "FHD": 
                        retDict = ParseFHD(request);
                        break;
                    case "DFF": 
                        retDict = ParseDFF(request);
                        break;
                    case "DFH": 
                        retDict = ParseDFH(request);
                        break;
                    case "ACFC": 
                        retDict = ParseACFC(request);
                        break;
                    case "ACF":
                        retDict = ParseACF(request);
                        break;
                    case "ACFI":
                        retDict = ParseACFI(request);
                        break;
                }
            }
            catch (Exception ex)
            {
                // The caught exception becomes the inner exception, together with the request, so
                // callers see one exception type for every parse failure, for example the
                // "MAPPING" exception from ParseSIF.
                throw new ParserException(request, ex);
            }
            return retDict;
        }

        #region Parsers
        /// <summary>
        /// Each per-series method below starts from an empty dictionary and adds target keys in
        /// call order. Map is called in two forms, ending either with true or with a string such as
        /// "0". MapSizes is given one source part and a list of target keys.
        /// </summary>
        private static Dictionary<string, string> ParseSCF(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref retDict, true);
            Map("01.03", request.Parts, "DE06", ref retDict, true);
            Map("01.02", request.Parts, "DE08", ref retDict, true);
            // Most series share the three size targets DE1.10, DE1.11 and DE1.13; MFCA and ACFC
            // pass different two-key lists.
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            // Unlike the three calls above, this one ends with the string "0" instead of true,
            // which selects the other Map overload.
            Map("03.01", request.Parts, "DE6.3", ref retDict, "0");
            return retDict;
        }

        /// <summary>
        /// Maps the same three text parts as SCF, then parses 02.01 and 02.02 itself as decimals
        /// instead of calling MapSizes.
        /// </summary>
        private static Dictionary<string, string> ParseSIF(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref retDict, true);
            Map("01.03", request.Parts, "DE06", ref retDict, true);
            Map("01.02", request.Parts, "DE08", ref retDict, true);

            decimal dummy = 0;
            // The number style allows a sign, surrounding whitespace and a dot as the decimal
            // point, but no thousands separator. So "12.5" and " -3 " pass, while "1,250", "" and
            // a missing key all fail. Any failed check throws rather than skipping the key.
            if (request.Parts.ContainsKey("02.01") && (!string.IsNullOrWhiteSpace(request.Parts["02.01"])) && (decimal.TryParse(request.Parts["02.01"], NumberStyles.Number & ~NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out dummy)))
            {
                // TryParse reads a dot as the decimal point in every culture. ToString follows the
                // current culture, and replacing ',' with '.' makes the stored value always use a
                // dot. For example, 12.5 printed as "12,5"
                // under a comma culture is stored as "12.5". Decimal keeps the scale of the input,
                // so "12.50" stays "12.50".
                retDict.Add("DE15", dummy.ToString().Replace(',', '.'));
            }
            else
            {
                // Throws a generic exception with the text "MAPPING", which Parse wraps in
                // ParserException. A missing, blank or unparsable 02.01 therefore aborts the whole
                // SIF parse, and the three keys already mapped are lost with the discarded
                // dictionary.
                throw new Exception("MAPPING");
            }
            decimal dummy_02 = 0;

            // Uses the same checks and formatting as for 02.01 and produces DE16. Because 02.01 is
            // validated first, when both parts are bad the error comes from 02.01.
            if (request.Parts.ContainsKey("02.02") && (!string.IsNullOrWhiteSpace(request.Parts["02.02"])) && (decimal.TryParse(request.Parts["02.02"], NumberStyles.Number & ~NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out dummy_02)))
            {
                retDict.Add("DE16", dummy_02.ToString().Replace(',', '.'));
            }
            else
            {
                throw new Exception("MAPPING");
            }
            return retDict;


        }

        /// <summary>
        /// MF and MP produce identical mappings: DE06 from 01.01, plus the three size keys from
        /// 02.01.
        /// </summary>
        private static Dictionary<string, string> ParseMF(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE06", ref retDict, true);
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            return retDict;
        }

        private static Dictionary<string, string> ParseMP(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE06", ref retDict, true);
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            return retDict;
        }

        /// <summary>
        /// UCA maps 03.01 to DE2.1 with the true overload. DCA below uses the same size and DE2.1
        /// mappings but skips the 01.x parts.
        /// </summary>
        private static Dictionary<string, string> ParseUCA(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE04", ref retDict, true);
            Map("01.02", request.Parts, "DE06", ref retDict, true);
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            Map("03.01", request.Parts, "DE2.1", ref retDict, true);
            return retDict;
        }

        private static Dictionary<string, string> ParseKSF(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE07", ref retDict, true);
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            return retDict;
        }

        private static Dictionary<string, string> ParseKSFS(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE03", ref retDict, true);
            Map("01.02", request.Parts, "DE07", ref retDict, true);
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            Map("03.01", request.Parts, "DE3.2", ref retDict, "0");
            return retDict;
        }

        /// <summary>
        /// Extends KSFS with DE3 from 02.02, DE6.1 from 04.01 and DE6.0 from 05.01, and keeps the
        /// same DE3.2 mapping from 03.01 with "0".
        /// </summary>
        private static Dictionary<string, string> ParseKSFSSP(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE03", ref retDict, true);
            Map("01.02", request.Parts, "DE07", ref retDict, true);
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            Map("02.02", request.Parts, "DE3", ref retDict, true);
            Map("03.01", request.Parts, "DE3.2", ref retDict, "0");
            Map("04.01", request.Parts, "DE6.1", ref retDict, true);
            Map("05.01", request.Parts, "DE6.0", ref retDict, true);
            return retDict;
        }

        private static Dictionary<string, string> ParseDCA(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            Map("03.01", request.Parts, "DE2.1", ref retDict, true);
            return retDict;
        }

        /// <summary>
        /// PFC differs from PFS, PFN and PFG only in sending 01.01 to DE01 instead of A10056; those
        /// three methods are identical to each other.
        /// </summary>
        private static Dictionary<string, string> ParsePFC(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref retDict, true);
            Map("01.02", request.Parts, "DE04", ref retDict, true);
            Map("01.03", request.Parts, "DE07", ref retDict, true);
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            Map("02.02", request.Parts, "DE1.16", ref retDict, true);
            return retDict;
        }

        private static Dictionary<string, string> ParsePFS(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "A10056", ref retDict, true);
            Map("01.02", request.Parts, "DE04", ref retDict, true);
            Map("01.03", request.Parts, "DE07", ref retDict, true);
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            Map("02.02", request.Parts, "DE1.16", ref retDict, true);
            return retDict;
        }

        private static Dictionary<string, string> ParsePFN(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "A10056", ref retDict, true);
            Map("01.02", request.Parts, "DE04", ref retDict, true);
            Map("01.03", request.Parts, "DE07", ref retDict, true);
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            Map("02.02", request.Parts, "DE1.16", ref retDict, true);
            return retDict;
        }

        private static Dictionary<string, string> ParsePFG(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "A10056", ref retDict, true);
            Map("01.02", request.Parts, "DE04", ref retDict, true);
            Map("01.03", request.Parts, "DE07", ref retDict, true);
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            Map("02.02", request.Parts, "DE1.16", ref retDict, true);
            return retDict;
        }

        private static Dictionary<string, string> ParseMFI(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "A10056", ref retDict, true);
            Map("01.02", request.Parts, "DE04", ref retDict, true);
            // This three-argument Map overload receives the literal "0" and the target DE08 with
            // no source part. ParseMFC instead adds DE08 with "0" through retDict.Add.
            Map("0", "DE08", ref retDict);
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            // MFI and MFC map 02.02 into DE1.17, MFP and MFPCR use DE1.18, and the PF series use
            // DE1.16.
            Map("02.02", request.Parts, "DE1.17", ref retDict, true);
            Map("03.01", request.Parts, "DE2", ref retDict, "0");
            Map("04.01", request.Parts, "DE6.3", ref retDict, "0");
            Map("05.01", request.Parts, "DE6.9", ref retDict, "0");
            return retDict;
        }

        private static Dictionary<string, string> ParseMFE(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "A10056", ref retDict, true);
            Map("01.02", request.Parts, "DE04", ref retDict, true);
            // Unlike ParseSIF, this reads 02.01 without a ContainsKey or blank check, and a null
            // value would throw on StartsWith; Parse wraps either failure.
            if (request.Parts["02.01"].StartsWith("86.5x"))
            {
                // Rewrites the caller's request in place before MapSizes reads it, so "86.5x40x10"
                // becomes "86x40x10", and the change remains on request.Parts after Parse returns.
                // Replace changes every occurrence of "86.5x", not only the leading one.
                request.Parts["02.01"] = request.Parts["02.01"].Replace("86.5x", "86x");
            }
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            return retDict;
        }

        private static Dictionary<string, string> ParseMFC(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "A10056", ref retDict, true);
            Map("01.02", request.Parts, "DE04", ref retDict, true);
            // Added directly rather than through Map, always with the value "0" whatever the
            // request parts contain.
            retDict.Add("DE08", "0");
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            Map("02.02", request.Parts, "DE1.17", ref retDict, true);
            Map("03.01", request.Parts, "DE6.0", ref retDict, "0");
            Map("04.01", request.Parts, "DE6.3", ref retDict, true);
            Map("05.01", request.Parts, "DE6.9", ref retDict, "0");
            return retDict;
        }

        /// <summary>
        /// MFP and MFPCR below produce identical mappings, including DE1.18 from 02.02 and the "0"
        /// overload for DE2 and DE6.9.
        /// </summary>
        private static Dictionary<string, string> ParseMFP(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "A10056", ref retDict, true);
            Map("01.02", request.Parts, "DE04", ref retDict, true);
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            Map("02.02", request.Parts, "DE1.18", ref retDict, true);
            Map("03.01", request.Parts, "DE2", ref retDict, "0");
            Map("04.01", request.Parts, "DE6.3", ref retDict, true);
            Map("05.01", request.Parts, "DE6.9", ref retDict, "0");
            return retDict;
        }

        private static Dictionary<string, string> ParseMFCA(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref retDict, true);
            Map("01.02", request.Parts, "DE04", ref retDict, true);
            // Passes only two size targets, DE1.15 then DE1.11, unlike the three-key list most
            // series use.
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.15", "DE1.11" }, ref retDict);
            return retDict;
        }

        private static Dictionary<string, string> ParseMFPCR(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "A10056", ref retDict, true);
            Map("01.02", request.Parts, "DE04", ref retDict, true);
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            Map("02.02", request.Parts, "DE1.18", ref retDict, true);
            Map("03.01", request.Parts, "DE2", ref retDict, "0");
            Map("04.01", request.Parts, "DE6.3", ref retDict, true);
            Map("05.01", request.Parts, "DE6.9", ref retDict, "0");
            return retDict;
        }

        /// <summary>
        /// FHD maps 01.02 to DE08 with the "0" overload and takes DE1.15 from 02.02, whereas MFCA
        /// gets DE1.15 through MapSizes.
        /// </summary>
        private static Dictionary<string, string> ParseFHD(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref retDict, true);
            Map("01.02", request.Parts, "DE08", ref retDict, "0");
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            Map("02.02", request.Parts, "DE1.15", ref retDict, true);
            Map("03.01", request.Parts, "DE2", ref retDict, true);
            Map("04.01", request.Parts, "DE6.3", ref retDict, true);
            Map("05.01", request.Parts, "DE6.9", ref retDict, "0");
            return retDict;
        }

        /// <summary>
        /// Here 04.01 is mapped before 03.01, and the pairing of parts to keys differs from DFH:
        /// 04.01 goes to DE2, 03.01 to DE6.0 and 05.01 to DE6.3.
        /// </summary>
        private static Dictionary<string, string> ParseDFF(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref retDict, true);
            Map("01.02", request.Parts, "DE04", ref retDict, true);
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            Map("04.01", request.Parts, "DE2", ref retDict, "0");
            Map("03.01", request.Parts, "DE6.0", ref retDict, "0");
            Map("05.01", request.Parts, "DE6.3", ref retDict, true);
            return retDict;
        }

        private static Dictionary<string, string> ParseDFH(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref retDict, true);
            Map("01.02", request.Parts, "DE04", ref retDict, true);
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            Map("03.01", request.Parts, "DE2", ref retDict, "0");
            Map("04.01", request.Parts, "DE6.3", ref retDict, true);
            Map("05.01", request.Parts, "DE6.9", ref retDict, "0");
            return retDict;
        }

        /// <summary>
        /// Maps 01.01 into DE02 with the "0" overload, whereas SCF and SIF map 01.01 to DE02 with
        /// true.
        /// </summary>
        private static Dictionary<string, string> ParseACFI(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref retDict, "0");
            Map("01.02", request.Parts, "DE04", ref retDict, true);
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            Map("03.01", request.Parts, "DE6.3", ref retDict, "0");
            return retDict;
        }

        private static Dictionary<string, string> ParseACFC(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE04", ref retDict, true);
            // Passes two targets, DE1.15 and DE1.13, and leaves out DE1.11, unlike ACF and ACFI.
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.15", "DE1.13" }, ref retDict);
            return retDict;
        }

        /// <summary>
        /// Maps only the sizes and 03.01; any 01.x parts in the request are ignored for ACF.
        /// </summary>
        private static Dictionary<string, string> ParseACF(IParserInput request)
        {
            Dictionary<string, string> retDict = new Dictionary<string, string>();
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11", "DE1.13" }, ref retDict);
            Map("03.01", request.Parts, "DE6.3", ref retDict, "0");
            return retDict;
        }
        #endregion
    }
}
