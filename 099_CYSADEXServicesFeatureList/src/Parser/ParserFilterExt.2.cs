/*
 * Converts an order request into a dictionary of target feature keys, choosing a mapping by the
 * request's series code. EvaluateRequest decides whether a request is handled: it accepts 25
 * series codes, but rejects SIF and KSFSSP requests whose order code contains STA. Parse uses the
 * same 25 codes to dispatch to one private method per series. Each of these builds a fresh
 * dictionary by calling the helpers Map and MapSizes with source keys from request.Parts and fixed
 * target keys. Any exception during parsing reaches the caller as a ParserException that carries
 * the request.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser
{
    internal class ParserFilterExt : ParserBase
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserFilterExt).FullName);

        /// <summary>
        /// Private and empty, so no instance can be created and every member is reached through the
        /// type itself.
        /// </summary>
        private ParserFilterExt()
        {
        }


        /// <summary>
        /// Returns true only for a series code that Parse can dispatch, so a new series must be
        /// added to both switches. A null Serie, or a null Ordercode for SIF or KSFSSP, throws
        /// here, because nothing in this method catches the exception.
        /// </summary>
        internal static bool EvaluateRequest(IParserInput request)
        {
            var result = false;
            // Unlike Parse, the series is only upper-cased and not trimmed, so "scf" matches SCF
            // but " SCF" with a space falls to the default case and yields false.
            switch (request.Serie.ToUpperInvariant())
            {
                case "SCF":
                case "SIF":
                case "MF":
                case "MP":
                    // Within this group only SIF depends on the order code. For example,
                    // "ab-sta-1" upper-cases to "AB-STA-1", which contains STA, so the result is
                    // false; SCF, MF and MP are always accepted.
                    if (request.Serie.ToUpperInvariant() == "SIF")
                    {
                        result = !request.Ordercode.ToUpperInvariant().Contains("STA");
                    }
                    else
                    result = true;
                    break;
                case "UCA":
                case "KSF":
                case "KSFS":
                case "KSFSSP":
                case "DCA":
                    // Same order-code rule as SIF, applied to KSFSSP only; UCA, KSF, KSFS and DCA
                    // are accepted without looking at the order code.
                    if (request.Serie.ToUpperInvariant() == "KSFSSP")
                    {
                        result = !request.Ordercode.ToUpperInvariant().Contains("STA");
                    }
                    else
                        result = true;
                    break;
                // The PF, MF, DF and ACF groups below all set true with no further check; they are
                // kept as separate cases although each gives the same result.
                case "PFC":
                case "PFS":
                case "PFN":
                case "PFG":
                    result = true;
                    break;
                case "MFI":
                case "MFE":
                case "MFC":
                case "MFP":
                case "MFCA":
                case "MFPCR":
                case "FHD":
                    result = true;
                    break;
                case "DFF":
                case "DFH":
                    result = true;
                    break;
                case "ACFI":
                case "ACFC":
                case "ACF":
                    result = true;
                    break;
                // Any code not listed above, including an empty string, is rejected.
                default:
                    result = false;
                    break;
            }
            return result; 
        }


        /// <summary>
        /// Returns the mapped features for the request's series, or null when the trimmed,
        /// upper-cased series matches no case. The order code is not consulted here, so the STA
        /// rule applies only to callers that use EvaluateRequest.
        /// </summary>
        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            Dictionary<string, string> ret = null;
            try
            {
                // Trimming before upper-casing lets " mfe " reach ParseMFE; a null Serie throws
                // inside the try and is wrapped below.
                switch (request.Serie.Trim().ToUpperInvariant())
                {
                    case "SCF":
                        ret = ParseSCF(request);
                        break;
                    case "SIF":
                        ret = ParseSIF(request);
                        break;
                    case "MF":
                        ret = ParseMF(request);
                        break;
                    case "MP":
                        ret = ParseMP(request);
                        break;
                    case "UCA":
                        ret = ParseUCA(request);
                        break;
                    case "KSF":
                        ret = ParseKSF(request);
                        break;
                    case "KSFS":
                        ret = ParseKSFS(request);
                        break;
                    case "KSFSSP":
                        ret = ParseKSFSSP(request);
                        break;
                    case "DCA":
                        ret = ParseDCA(request);
                        break;
                    case "PFC":
                        ret = ParsePFC(request);
                        break;
                    case "PFS":
                        ret = ParsePFS(request);
                        break;
                    case "PFN":
                        ret = ParsePFN(request);
                        break;
                    case "PFG":
                        ret = ParsePFG(request);
                        break;
                    case "MFI":
                        ret = ParseMFI(request);
                        break;
                    case "MFE":
                        ret = ParseMFE(request);
                        break;
                    case "MFC":
                        ret = ParseMFC(request);
                        break;
                    case "MFP":
                        ret = ParseMFP(request);
                        break;
                    case "MFCA":
                        ret = ParseMFCA(request);
                        break;
                    case "MFPCR":
                        ret = ParseMFPCR(request);
                        break;
                    case "FHD":
                        ret = ParseFHD(request);
                        break;
                    case "DFF":
                        ret = ParseDFF(request);
                        break;
                    case "DFH":
                        ret = ParseDFH(request);
                        break;
                    case "ACFC":
                        ret = ParseACFC(request);
                        break;
                    case "ACF":
                        ret = ParseACF(request);
                        break;
                    case "ACFI":
                        ret = ParseACFI(request);
                        break;
                }
                // Stays null for an unknown series, because no case assigned it; callers must
                // handle the null.
                return ret;
            }
            catch (Exception e1)
            {
                // Every failure, including the "MAPPING" exceptions from ParseSIF and missing keys
                // in ParseMFE, becomes a ParserException tied to the request; the partly built
                // dictionary is dropped.
                throw new ParserException(request, e1);
            }
        }

        /// <summary>
        /// Maps three 01.xx parts with the true flag, passes the 02.01 part to MapSizes with three
        /// size targets, and maps 03.01 with the "0" argument.
        /// </summary>
        private static Dictionary<string, string> ParseSCF(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref response, true);
            Map("01.03", request.Parts, "DE06", ref response, true);
            Map("01.02", request.Parts, "DE08", ref response, true);
            MapSizes("02.01", request.Parts, new List<string> {"DE1.10", "DE1.11", "DE1.13"}, ref response);
            // The series methods differ only in source keys, target keys and whether Map gets true
            // or "0" as its last argument.
            Map("03.01", request.Parts, "DE6.3", ref response,"0");

            return response;
        }

        /// <summary>
        /// Maps the same three 01.xx parts as SCF. It then reads 02.01 and 02.02 itself as
        /// invariant-culture decimals instead of using MapSizes, and writes them to DE15 and DE16.
        /// </summary>
        private static Dictionary<string, string> ParseSIF(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref response, true);
            Map("01.03", request.Parts, "DE06", ref response, true);
            Map("01.02", request.Parts, "DE08", ref response, true);

            decimal tempDecimal;
            tempDecimal = 0;
            // The checks short-circuit in order: ContainsKey guards the indexer, the whitespace
            // test rejects blanks, and TryParse rejects text with a thousands separator because
            // AllowThousands is masked out of Number. For example, "12.5" parses to 12.5, while
            // "1,250" fails.
            if (request.Parts.ContainsKey("02.01")
            && !string.IsNullOrWhiteSpace(request.Parts["02.01"])
            && decimal.TryParse(request.Parts["02.01"], NumberStyles.Number & ~NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out tempDecimal))
            {
                // ToString uses the current culture, so a comma decimal separator is turned into a
                // point. For example, 12,5 becomes "12.5". The parse on the line above reads a
                // dot as the decimal point in every culture.
                response.Add("DE15", tempDecimal.ToString().Replace(',', '.'));
            }
            else
            {
                // Reached when 02.01 is missing, blank or not a plain decimal; DE16 is then never
                // attempted.
                throw new Exception("MAPPING");
            }

            decimal tempDecimal2;
            tempDecimal2 = 0;
            // Same three checks as for 02.01, applied to the 02.02 part.
            if (request.Parts.ContainsKey("02.02")
            && !string.IsNullOrWhiteSpace(request.Parts["02.02"])
            && decimal.TryParse(request.Parts["02.02"], NumberStyles.Number & ~NumberStyles.AllowThousands, CultureInfo.InvariantCulture, out tempDecimal2))
            {
                // The decimal is written with the same culture handling as DE15, so both values
                // always use a point as the decimal separator.
                response.Add("DE16", tempDecimal2.ToString().Replace(',', '.'));
            }
            else
            {
                // A missing or unparsable 02.02 fails the whole request, even though DE15 was
                // already added.
                throw new Exception("MAPPING");
            }

            return response;
        }

        /// <summary>
        /// Takes only the first part to DE06 and the sizes; ParseMP performs exactly the same
        /// calls.
        /// </summary>
        private static Dictionary<string, string> ParseMF(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE06", ref response, true);
            MapSizes("02.01", request.Parts, new List<string> { "DE1.10", "DE1.11", "DE1.13"}, ref response);

            return response;
        }

        private static Dictionary<string, string> ParseMP(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE06", ref response, true);
            MapSizes("02.01", request.Parts, new List<string> { "DE1.10", "DE1.11", "DE1.13" }, ref response);

            return response;
        }

        /// <summary>
        /// Like MF, but 01.01 goes to DE04 and 01.02 to DE06, and 03.01 is added as DE2.1.
        /// </summary>
        private static Dictionary<string, string> ParseUCA(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE04", ref response, true);
            Map("01.02", request.Parts, "DE06", ref response, true);
            MapSizes("02.01", request.Parts, new List<string> {"DE1.10", "DE1.11", "DE1.13" }, ref response);
            Map("03.01", request.Parts, "DE2.1", ref response, true);

            return response;
        }


        /// <summary>
        /// Only one 01.xx part, mapped to DE07, plus the sizes.
        /// </summary>
        private static Dictionary<string, string> ParseKSF(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE07", ref response, true);
            MapSizes("02.01", request.Parts, new List<string> { "DE1.10", "DE1.11", "DE1.13" }, ref response);

            return response;
        }

        /// <summary>
        /// 01.01 and 01.02 go to DE03 and DE07; 03.01 goes to DE3.2 with the "0" argument.
        /// </summary>
        private static Dictionary<string, string> ParseKSFS(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE03", ref response, true);
            Map("01.02", request.Parts, "DE07", ref response, true);
            MapSizes("02.01", request.Parts, new List<string> { "DE1.10", "DE1.11", "DE1.13" }, ref response);
            Map("03.01", request.Parts, "DE3.2", ref response, "0");

            return response;
        }

        /// <summary>
        /// Makes the same calls as ParseKSFS and adds 02.02 to DE3, 04.01 to DE6.1 and 05.01 to
        /// DE6.0.
        /// </summary>
        private static Dictionary<string, string> ParseKSFSSP(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE03", ref response, true);
            Map("01.02", request.Parts, "DE07", ref response, true);
            MapSizes("02.01", request.Parts, new List<string> { "DE1.10", "DE1.11", "DE1.13" }, ref response);
            Map("02.02", request.Parts, "DE3", ref response, true);
            Map("03.01", request.Parts, "DE3.2", ref response, "0");
            Map("04.01", request.Parts, "DE6.1", ref response, true);
            Map("05.01", request.Parts, "DE6.0", ref response, true);

            return response;
        }
        /// <summary>
        /// Maps no 01.xx parts, only the sizes and 03.01 to DE2.1, as UCA does.
        /// </summary>
        private static Dictionary<string, string> ParseDCA(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            MapSizes("02.01", request.Parts, new List<string> { "DE1.10", "DE1.11", "DE1.13" }, ref response);
            Map("03.01", request.Parts, "DE2.1", ref response, true);

            return response;
        }
        /// <summary>
        /// Maps three 01.xx parts, the sizes and 02.02 to DE1.16. PFS, PFN and PFG make the same
        /// calls except that 01.01 goes to A10056 instead of DE01.
        /// </summary>
        private static Dictionary<string, string> ParsePFC(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref response, true);
            Map("01.02", request.Parts, "DE04", ref response, true);
            Map("01.03", request.Parts, "DE07", ref response, true);
            MapSizes("02.01", request.Parts, new List<string>{ "DE1.10", "DE1.11", "DE1.13" }, ref response);
            Map("02.02", request.Parts, "DE1.16", ref response, true);

            return response;
        }

        /// <summary>
        /// PFS, PFN and PFG are identical mappings, so a change to one usually needs repeating in
        /// the other two.
        /// </summary>
        private static Dictionary<string, string> ParsePFS(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "A10056", ref response, true);
            Map("01.02", request.Parts, "DE04", ref response, true);
            Map("01.03", request.Parts, "DE07", ref response, true);
            MapSizes("02.01", request.Parts, new List<string> { "DE1.10", "DE1.11", "DE1.13" }, ref response);
            Map("02.02", request.Parts, "DE1.16", ref response, true);

            return response;
        }

        private static Dictionary<string, string> ParsePFN(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "A10056", ref response, true);
            Map("01.02", request.Parts, "DE04", ref response, true);
            Map("01.03", request.Parts, "DE07", ref response, true);
            MapSizes("02.01", request.Parts, new List<string> { "DE1.10", "DE1.11", "DE1.13" }, ref response);
            Map("02.02", request.Parts, "DE1.16", ref response, true);

            return response;
        }

        private static Dictionary<string, string> ParsePFG(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "A10056", ref response, true);
            Map("01.02", request.Parts, "DE04", ref response, true);
            Map("01.03", request.Parts, "DE07", ref response, true);
            MapSizes("02.01", request.Parts, new List<string>{"DE1.10", "DE1.11", "DE1.13" }, ref response);
            Map("02.02", request.Parts, "DE1.16", ref response, true);

            return response;
        }

        /// <summary>
        /// Besides the mapped parts, MFI sets DE08 from the fixed value "0" through the overload
        /// that takes no source part. It then maps 02.02 to DE1.17 and three later parts with the
        /// "0" argument.
        /// </summary>
        private static Dictionary<string, string> ParseMFI(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "A10056", ref response, true);
            Map("01.02", request.Parts, "DE04", ref response, true);
            // This Map overload receives a literal value and a target key instead of a source key
            // and Parts.
            Map("0", "DE08", ref response);
            MapSizes("02.01", request.Parts, new List<string> { "DE1.10", "DE1.11", "DE1.13" }, ref response);
            Map("02.02", request.Parts, "DE1.17", ref response, true);
            Map("03.01", request.Parts, "DE2", ref response, "0");
            Map("04.01", request.Parts, "DE6.3", ref response, "0");
            Map("05.01", request.Parts, "DE6.9", ref response, "0");

            return response;
        }
        /// <summary>
        /// Maps the first two parts and the sizes only, after adjusting the size text in
        /// request.Parts.
        /// </summary>
        private static Dictionary<string, string> ParseMFE(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "A10056", ref response, true);
            Map("01.02", request.Parts, "DE04", ref response, true);
            
            //als Sonderlocke gegenüber Basismapping
            if (request.Parts["02.01"].StartsWith("86.5x"))
            {
                // Replace rewrites every occurrence, not only the leading one. For example,
                // "86.5x120" becomes "86x120", and this entry of request.Parts is what MapSizes
                // reads next.
                request.Parts["02.01"] = request.Parts["02.01"].Replace("86.5x", "86x");
            }
            MapSizes("02.01", request.Parts, new List<string>{"DE1.10", "DE1.11", "DE1.13" }, ref response);

            return response;
        }
        /// <summary>
        /// Like MFI, but DE08 is added directly, 03.01 goes to DE6.0 and 04.01 is mapped with the
        /// true flag.
        /// </summary>
        private static Dictionary<string, string> ParseMFC(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "A10056", ref response, true);
            Map("01.02", request.Parts, "DE04", ref response, true);
            // Dictionary.Add throws if DE08 is already present, whereas the Map overload in MFI is
            // called with the key instead.
            response.Add("DE08", "0");
            MapSizes("02.01", request.Parts, new List<string> { "DE1.10", "DE1.11", "DE1.13" }, ref response);
            Map("02.02", request.Parts, "DE1.17", ref response, true);
            Map("03.01", request.Parts, "DE6.0", ref response, "0");
            Map("04.01", request.Parts, "DE6.3", ref response, true);
            Map("05.01", request.Parts, "DE6.9", ref response, "0");

            return response;
        }
        /// <summary>
        /// ParseMFPCR makes the same calls; 02.02 goes to DE1.18, where MFI and MFC use DE1.17.
        /// </summary>
        private static Dictionary<string, string> ParseMFP(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "A10056", ref response, true);
            Map("01.02", request.Parts, "DE04", ref response, true);
            MapSizes("02.01", request.Parts, new List<string> { "DE1.10", "DE1.11", "DE1.13" }, ref response);
            Map("02.02", request.Parts, "DE1.18", ref response, true);
            Map("03.01", request.Parts, "DE2", ref response, "0");
            Map("04.01", request.Parts, "DE6.3", ref response, true);
            Map("05.01", request.Parts, "DE6.9", ref response, "0");

            return response;
        }
        /// <summary>
        /// Maps 01.01 to DE01, 01.02 to DE04 and the sizes, with no later parts.
        /// </summary>
        private static Dictionary<string, string> ParseMFCA(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref response, true);
            Map("01.02", request.Parts, "DE04", ref response, true);
            // MapSizes gets two targets here, DE1.15 and DE1.11, where most series pass DE1.10,
            // DE1.11 and DE1.13.
            MapSizes("02.01", request.Parts, new List<string>{ "DE1.15", "DE1.11" }, ref response);

            return response;
        }
        /// <summary>
        /// Identical to ParseMFP call for call.
        /// </summary>
        private static Dictionary<string, string> ParseMFPCR(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "A10056", ref response, true);
            Map("01.02", request.Parts, "DE04", ref response, true);
            MapSizes("02.01", request.Parts, new List<string>{ "DE1.10", "DE1.11", "DE1.13"}, ref response);
            Map("02.02", request.Parts, "DE1.18", ref response, true);
            Map("03.01", request.Parts, "DE2", ref response, "0");
            Map("04.01", request.Parts, "DE6.3", ref response, true);
            Map("05.01", request.Parts, "DE6.9", ref response, "0");

            return response;
        }
        /// <summary>
        /// Unlike the other series, 01.02 goes to DE08 with the "0" argument, and 02.02 goes to
        /// DE1.15.
        /// </summary>
        private static Dictionary<string, string> ParseFHD(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref response, true);
            Map("01.02", request.Parts, "DE08", ref response, "0");
            
            MapSizes("02.01", request.Parts, new List<string>{"DE1.10", "DE1.11", "DE1.13" }, ref response);
            Map("02.02", request.Parts, "DE1.15", ref response, true);
            Map("03.01", request.Parts, "DE2", ref response, true);
            Map("04.01", request.Parts, "DE6.3", ref response, true);
            Map("05.01", request.Parts, "DE6.9", ref response, "0");

            return response;
        }
        /// <summary>
        /// The source keys are not read in numeric order, and their targets differ from DFH: DE2
        /// comes from 04.01 and DE6.0 from 03.01, while 05.01 goes to DE6.3.
        /// </summary>
        private static Dictionary<string, string> ParseDFF(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref response, true);
            Map("01.02", request.Parts, "DE04", ref response, true);
            MapSizes("02.01", request.Parts, new List<string>{ "DE1.10", "DE1.11", "DE1.13" }, ref response);
            // Kept before 03.01; the ordering of the Map calls is otherwise the same as in the
            // other series.
            Map("04.01", request.Parts, "DE2", ref response, "0");
            Map("03.01", request.Parts, "DE6.0", ref response, "0");
            Map("05.01", request.Parts, "DE6.3", ref response, true);

            return response;
        }
        /// <summary>
        /// Same shape as DFF for the first three calls; then 03.01 goes to DE2, 04.01 to DE6.3 and
        /// 05.01 to DE6.9.
        /// </summary>
        private static Dictionary<string, string> ParseDFH(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref response, true);
            Map("01.02", request.Parts, "DE04", ref response, true);
            MapSizes("02.01", request.Parts, new List<string>{ "DE1.10", "DE1.11", "DE1.13" }, ref response);
            Map("03.01", request.Parts, "DE2", ref response, "0");
            Map("04.01", request.Parts, "DE6.3", ref response, true);
            Map("05.01", request.Parts, "DE6.9", ref response, "0");

            return response;
        }
        /// <summary>
        /// 01.01 goes to DE02 with the "0" argument, whereas SCF maps the same target with the true
        /// flag.
        /// </summary>
        private static Dictionary<string, string> ParseACFI(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref response, "0");
            Map("01.02", request.Parts, "DE04", ref response, true);
            MapSizes("02.01", request.Parts, new List<string>{ "DE1.10", "DE1.11", "DE1.13"}, ref response);
            Map("03.01", request.Parts, "DE6.3", ref response, "0");

            return response;
        }
        /// <summary>
        /// Maps one part to DE04 and passes MapSizes the two targets DE1.15 and DE1.13.
        /// </summary>
        private static Dictionary<string, string> ParseACFC(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE04", ref response, true);
            MapSizes("02.01", request.Parts, new List<string>{"DE1.15", "DE1.13" }, ref response);

            return response;
        }
        /// <summary>
        /// Maps no 01.xx parts; only the sizes and 03.01 to DE6.3 with the "0" argument.
        /// </summary>
        private static Dictionary<string, string> ParseACF(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            MapSizes("02.01", request.Parts, new List<string>{"DE1.10", "DE1.11", "DE1.13"}, ref response);
            Map("03.01", request.Parts, "DE6.3", ref response, "0");

            return response;
        }
    }
}
