/*
 * Turns a product request for one of several air-water series into a dictionary of feature codes
 * such as DE01 or DE1.12. EvaluateRequest decides from the series whether a request is handled
 * here, and for DID600B-L it also checks the LIGHTFITTING part. Parse then dispatches on the
 * trimmed, upper-cased series to one series-specific method. Most of those methods build a new
 * dictionary by splitting OPTIONS on '-' and SIZE on 'x' or 'X', then pass the tokens and raw
 * parts to helpers inherited from ParserBase. Token positions are fixed for each series, so a part
 * with too few tokens throws instead of returning a partial result.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;

namespace CYSADEX.Services.FeatureList.Parser
{
    internal class ParserAirWaterSystems : ParserBase
    {
        #region Constructors

        /// <summary>
        /// Private and empty, so the class cannot be instantiated; every member is static and is
        /// reached through the class name.
        /// </summary>
        private ParserAirWaterSystems()
        {
        }

        #endregion Constructors

        #region Methods

        /// <exclude />
        internal static bool EvaluateRequest(IParserInput request)
        {
            bool retVal = false;

            // Series are upper-cased but not trimmed here, so 'bid' is accepted while ' BID' falls
            // to the default branch and yields false.
            switch (request.Serie.ToUpperInvariant())
            {
                case "DID300B":
                case "DID312":
                case "DID604":
                case "DID632":
                case "QLI":
                case "BID":
                case "PKV":
                    retVal = true;
                    break;

                case "DID600B-L":
                    // DID600B-L is accepted only when LIGHTFITTING equals '0', ignoring case.
                    // ParseDID600B_L throws for any other value, so both methods apply the same
                    // condition.
                    retVal = string.Compare(request.Parts["LIGHTFITTING"], "0", StringComparison.InvariantCultureIgnoreCase) == 0;
                    break;

                // IDH is listed explicitly but yields false, the same as the default branch.
                case "IDH":
                    retVal = false;
                    break;

                default:
                    retVal = false;
                    break;
            }

            return retVal;
        }

        /// <exclude />
        internal static string GenerateArticle(IParserInput request)
        {
            // Returns an empty string for every request; nothing from the input is used.
            return string.Empty;
        }

        /// <exclude />
        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            Dictionary<string, string> result = null;

            // The series is trimmed before upper-casing. A series with no case here, IDH included,
            // leaves result null, so callers get null rather than an empty dictionary.
            switch (request.Serie.Trim().ToUpperInvariant())
            {
                case "BID":
                    result = ParseBID(request);
                    break;

                case "DID300B":
                    result = ParseDID300B(request);
                    break;

                case "DID312":
                    result = ParseDID312_DE(request);
                    break;

                case "DID600B-L":
                    result = ParseDID600B_L(request);
                    break;

                case "DID604":
                    result = ParseDID604_DE(request);
                    break;

                case "DID632":
                    result = ParseDID632_DE(request);
                    break;

                case "QLI":
                    result = ParseQLI(request);
                    break;

                case "PKV":
                    result = ParsePKV(request);
                    break;
            }

            return result;
        }

        /// <summary>
        /// Reads four dash-separated OPTIONS tokens into DE01 to DE04 and three SIZE dimensions
        /// into DE1.12, DE1.14 and DE1.15, then copies ACCESSORIES, SURFACE and COILFINISH
        /// unchanged. Empty tokens are dropped by the split, so 'A--B-C' yields three tokens and
        /// options[3] throws IndexOutOfRangeException.
        /// </summary>
        [SuppressMessage("Critical Bug", "S2259:Null pointers should not be dereferenced", Justification = "<Ausstehend>")]
        private static Dictionary<string, string> ParseBID(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            string[] options = request.Parts["OPTIONS"].Split(new[] { '-' }, StringSplitOptions.RemoveEmptyEntries);

            AddOptionToResult("DE01", options[0], result);
            AddOptionToResult("DE02", options[1], result);
            AddOptionToResult("DE03", options[2], result);
            AddOptionToResult("DE04", options[3], result);

            // '1200x600X300' splits on either case of x into three tokens; the values stay strings
            // and are not converted.
            string[] size = request.Parts["SIZE"].Split(new[] { 'x', 'X' }, StringSplitOptions.RemoveEmptyEntries);

            AddOptionToResult("DE1.12", size[0], result);
            AddOptionToResult("DE1.14", size[1], result);
            AddOptionToResult("DE1.15", size[2], result);

            AddOptionToResult("DE3", request.Parts["ACCESSORIES"], result);
            AddOptionToResult("DE4", request.Parts["SURFACE"], result);
            AddOptionToResult("DE6", request.Parts["COILFINISH"], result);

            return result;
        }

        /// <summary>
        /// Uses the same first four OPTIONS positions as ParseBID, plus an optional fifth token for
        /// DE05. Only the first two SIZE dimensions are used, DE6.99 is always '1', and DEB.03
        /// depends on the first dimension.
        /// </summary>
        private static Dictionary<string, string> ParseDID300B(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            string[] options = request.Parts["OPTIONS"].Split(new[] { '-' }, StringSplitOptions.RemoveEmptyEntries);

            AddOptionToResult("DE01", options[0], result);
            AddOptionToResult("DE02", options[1], result);
            AddOptionToResult("DE03", options[2], result);
            AddOptionToResult("DE04", options[3], result);

            if (options.Length > 4)
            {
                AddOptionToResult("DE05", options[4], result);
            }
            else
            {
                // With exactly four tokens DE05 is still written, as '0', so every DID300B result
                // has DE01 to DE05.
                AddOptionToResult("DE05", "0", result);
            }
            string[] size = request.Parts["SIZE"].Split(new[] { 'x', 'X' }, StringSplitOptions.RemoveEmptyEntries);

            AddOptionToResult("DE1.12", size[0], result);
            AddOptionToResult("DE1.14", size[1], result);

            string surface = request.Parts["SURFACE"];

            AddOptionToResult("DE4", surface, result);
            if (string.Compare("P1", surface, StringComparison.InvariantCultureIgnoreCase) == 0)
            {
                // The RAL color is recorded only for surface P1. 'RAL 9010' becomes '9010' because
                // the ordinal, case-sensitive Replace removes 'RAL' and Trim drops the space; 'ral
                // 9010' would keep its prefix.
                AddOptionToResult("DE5.1", request.Parts["RALCOLOR"].Replace("RAL", "").Trim(), result);
            }
            AddOptionToResult("DE6", request.Parts["COILFINISH"], result);
            AddOptionToResult("DE6.99", "1", result);
            // Convert.ToInt32 throws FormatException if the first dimension is not numeric.
            // Example: SIZE '1200x600' gives 1200, a listed value, so DEB.03 is '0'; '1250x600'
            // gives 1250, so DEB.03 is '1'.
            switch (Convert.ToInt32(size[0]))
            {
                case 900:
                case 1200:
                case 1500:
                case 1800:
                case 2100:
                case 2400:
                case 2700:
                case 3000:
                    AddOptionToResult("DEB.03", "0", result);
                    break;

                default:
                    AddOptionToResult("DEB.03", "1", result);
                    break;
            }

            return result;
        }

        private static Dictionary<string, string> ParseDID312_DE(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            string[] options = request.Parts["OPTIONS"].Split(new[] { '-' }, StringSplitOptions.RemoveEmptyEntries);
            //[0]Serie
            AddOptionToResult("DE01", options[1], result);
            AddOptionToResult("DE02", options[2], result);
            AddOptionToResult("DE03", options[3], result);
            AddOptionToResult("DE04", options[4], result);
            // Only exactly seven tokens give an explicit DE05; any other count sets DE05 to '0'
            // and takes DE06 from options[5]. Example: 'DID312-1-2-3-4-5-6' gives DE05 '5' and
            // DE06 '6', while 'DID312-1-2-3-4-6' gives DE05 '0' and DE06 '6'. Fewer than six
            // tokens throws at options[5].
            if (options.Length == 7)
            {
                AddOptionToResult("DE05", options[5], result);
                AddOptionToResult("DE06", options[6], result);
            }
            else
            {
                AddOptionToResult("DE05", "0", result);
                AddOptionToResult("DE06", options[5], result);
            }

            string[] size = request.Parts["SIZE"].Split(new[] { 'x', 'X' }, StringSplitOptions.RemoveEmptyEntries);

            AddOptionToResult("DE1.12", size[0], result);
            AddOptionToResult("DE1.14", size[1], result);
            // Here the third dimension goes to DE1.10, whereas ParseBID stores it in DE1.15.
            AddOptionToResult("DE1.10", size[2], result);

            string surface = request.Parts["SURFACE"];

            AddOptionToResult("DE4", surface, result);
            if (string.Compare("P1", surface, StringComparison.InvariantCultureIgnoreCase) == 0)
            {
                AddOptionToResult("DE5.1", request.Parts["RALCOLOR"].Replace("RAL", "").Trim(), result);
            }
            AddOptionToResult("DE6", request.Parts["COILFINISH"], result);

            return result;
        }

        /// <summary>
        /// Uses the same OPTIONS layout as ParseDID300B. DE1.10 is fixed at '593' instead of being
        /// read from SIZE, and a LIGHTFITTING of '0' maps to DE6.1 '1-028'.
        /// </summary>
        [SuppressMessage("Minor Code Smell", "S4143:Collection elements should not be replaced unconditionally", Justification = "<Ausstehend>")]
        private static Dictionary<string, string> ParseDID600B_L(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            string[] options = request.Parts["OPTIONS"].Split(new[] { '-' }, StringSplitOptions.RemoveEmptyEntries);

            AddOptionToResult("DE01", options[0], result);
            AddOptionToResult("DE02", options[1], result);
            AddOptionToResult("DE03", options[2], result);
            AddOptionToResult("DE04", options[3], result);

            if (options.Length > 4)
            {
                AddOptionToResult("DE05", options[4], result);
            }
            else
            {
                AddOptionToResult("DE05", "0", result);
            }

            string[] size = request.Parts["SIZE"].Split(new[] { 'x', 'X' }, StringSplitOptions.RemoveEmptyEntries);

            AddOptionToResult("DE1.12", size[0], result);
            AddOptionToResult("DE1.14", size[1], result);
            AddOptionToResult("DE1.10", "593", result);

            string surface = request.Parts["SURFACE"];

            AddOptionToResult("DE4", surface, result);
            if (string.Compare("P1", surface, StringComparison.InvariantCultureIgnoreCase) == 0)
            {
                AddOptionToResult("DE5.1", request.Parts["RALCOLOR"].Replace("RAL", "").Trim(), result);
            }
            AddOptionToResult("DE6", request.Parts["COILFINISH"], result);
            // Any LIGHTFITTING other than '0' throws InvalidOperationException, so no dictionary
            // is returned; EvaluateRequest returns false for the same input.
            if (string.Compare(request.Parts["LIGHTFITTING"], "0", StringComparison.InvariantCultureIgnoreCase) == 0)
            {
                AddOptionToResult("DE6.1", "1-028", result);
            }
            else
            {
                throw new InvalidOperationException("Invalid Lightfitting");
            }
            AddOptionToResult("DE6.99", "1", result);

            return result;
        }

        /// <summary>
        /// OPTIONS is not split here. Each CheckOptions call gets the name of the part to read, a
        /// target key and the tokens allowed for that key, and some calls pass an extra '0'. SIZE
        /// supplies DE1.12 and DE1.11 from its first two dimensions.
        /// </summary>
        private static Dictionary<string, string> ParseDID604_DE(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            CheckOptions(request.Parts, "OPTIONS", "DE02", new[] { "2", "4" }, result);
            CheckOptions(request.Parts, "OPTIONS", "DE03", new[] { "G", "M", "Z" }, "0", result);
            CheckOptions(request.Parts, "OPTIONS", "DE04", new[] { "HL", "VR" }, result);
            CheckOptions(request.Parts, "OPTIONS", "DE07", new[] { "A1" }, "0", result);

            string[] size = request.Parts["SIZE"].Split(new[] { 'x', 'X' }, StringSplitOptions.RemoveEmptyEntries);

            AddOptionToResult("DE1.12", size[0], result);
            AddOptionToResult("DE1.11", size[1], result);

            string surface = request.Parts["SURFACE"];

            AddOptionToResult("DE4", surface, result);
            if (string.Compare("P1", surface, StringComparison.InvariantCultureIgnoreCase) == 0)
            {
                AddOptionToResult("DE5.1", request.Parts["RALCOLOR"].Replace("RAL", "").Trim(), result);
            }
            CheckOptions(request.Parts, "COILFINISH", "DE6", new[] { "G1" }, "0", result);
            CheckOptions(request.Parts, "AIRLEADINGBLADES", "DE6.1", new[] { "LE" }, "0", result);

            return result;
        }

        /// <summary>
        /// Needs at least seven OPTIONS tokens, and the first one is skipped. Tokens 1 to 6 go to
        /// DE01 to DE05 and DE07, so DE06 is never set. AIRLEADINGBLADES is copied to DE6.1 as it
        /// is.
        /// </summary>
        private static Dictionary<string, string> ParseDID632_DE(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            string[] options = request.Parts["OPTIONS"].Split(new[] { '-' }, StringSplitOptions.RemoveEmptyEntries);
            //[0]Serie
            AddOptionToResult("DE01", options[1], result);
            AddOptionToResult("DE02", options[2], result);
            AddOptionToResult("DE03", options[3], result);
            AddOptionToResult("DE04", options[4], result);
            AddOptionToResult("DE05", options[5], result);
            AddOptionToResult("DE07", options[6], result);

            string[] size = request.Parts["SIZE"].Split(new[] { 'x', 'X' }, StringSplitOptions.RemoveEmptyEntries);

            AddOptionToResult("DE1.12", size[0], result);
            AddOptionToResult("DE1.14", size[1], result);
            AddOptionToResult("DE1.10", size[2], result);

            string surface = request.Parts["SURFACE"];

            AddOptionToResult("DE4", surface, result);
            if (string.Compare("P1", surface, StringComparison.InvariantCultureIgnoreCase) == 0)
            {
                AddOptionToResult("DE5.1", request.Parts["RALCOLOR"].Replace("RAL", "").Trim(), result);
            }
            AddOptionToResult("DE6", request.Parts["COILFINISH"], result);
            AddOptionToResult("DE6.1", request.Parts["AIRLEADINGBLADES"], result);

            return result;
        }

        /// <summary>
        /// Uses Map, which takes the value first and the key second, instead of AddOptionToResult.
        /// OPTIONS tokens 0 to 3 go to DE01, DE03, DE05 and DE06, leaving out DE02 and DE04. SIZE
        /// is passed whole rather than split.
        /// </summary>
        private static Dictionary<string, string> ParseQLI(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            string[] options = request.Parts["OPTIONS"].Split(new[] { '-' }, StringSplitOptions.RemoveEmptyEntries);

            Map(options[0], "DE01", ref result);
            Map(options[1], "DE03", ref result);
            Map(options[2], "DE05", ref result);
            Map(options[3], "DE06", ref result);
            Map(request.Parts["SIZE"], "DE1.12", ref result);
            Map(request.Parts["ACCESSORIES"], "DE2", ref result);
            Map(request.Parts["SURFACE"], "DE4", ref result);

            return result;
        }

        private static Dictionary<string, string> ParsePKV(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            // OPTIONS is padded to the four expected positions: a missing leading 'R' is replaced
            // by '0', and a missing trailing 'E' or 'H' is filled with '0'. Example: 'A-B' becomes
            // '0','A','B','0', while 'R-A-B-E' stays as it is. Both comparisons are
            // case-sensitive, and an empty OPTIONS throws at options[0].
            var options = new List<string>(request.Parts["OPTIONS"].Split(new[] { '-' }, StringSplitOptions.RemoveEmptyEntries));
            if (options[0] != "R")
            {
                options.Insert(0, "0");
            }
            if (options[options.Count - 1] != "E" && options[options.Count - 1] != "H")
            {
                options.Add("0");
            }

            AddOptionToResult("DE01", options[0], result);
            AddOptionToResult("DE02", options[1], result);
            AddOptionToResult("DE03", options[2], result);
            AddOptionToResult("DE04", options[3], result);

            string[] size = request.Parts["SIZE"].Split(new[] { 'x', 'X' }, StringSplitOptions.RemoveEmptyEntries);

            // The SIZE order differs from the other series: the second dimension goes to DE1.10
            // and the third to DE1.11.
            AddOptionToResult("DE1.12", size[0], result);
            AddOptionToResult("DE1.10", size[1], result);
            AddOptionToResult("DE1.11", size[2], result);

            string surface = request.Parts["SURFACE"];

            AddOptionToResult("DE4", surface, result);
            if (string.Compare("P1", surface, StringComparison.InvariantCultureIgnoreCase) == 0)
            {
                AddOptionToResult("DE5.1", request.Parts["RALCOLOR"].Replace("RAL", "").Trim(), result);
            }
            AddOptionToResult("DE6", request.Parts["COILFINISH"], result);

            return result;
        }

        /// <summary>
        /// Checks OPTIONS through CheckOptions, stores the whole SIZE string in DE1.14, and checks
        /// that surface P0 comes with RAL 9010 and surface P1 with RAL 9005. A mismatch throws a
        /// plain Exception; no RAL value is added to the result.
        /// </summary>
        private static Dictionary<string, string> ParseIDH(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            CheckOptions(request.Parts, "OPTIONS", "DE01", new[] { "1", "2" }, result);
            CheckOptions(request.Parts, "OPTIONS", "DE02", new[] { "WT" }, "0", result);
            CheckOptions(request.Parts, "OPTIONS", "DE03", new[] { "E1", "E2", "E3" }, result);

            string[] size = request.Parts["SIZE"].Split(new[] { 'x', 'X' }, StringSplitOptions.RemoveEmptyEntries);

            AddOptionToResult("DE1.14", request.Parts["SIZE"], result);

            string surface = request.Parts["SURFACE"];

            AddOptionToResult("DE4", surface, result);

            // Any other surface skips the RAL check. Example: SURFACE 'P1' with RALCOLOR 'RAL
            // 9005' passes, while 'RAL 9010' throws with 'Surface P1 and RAL code 9010 do not
            // match!'.
            if (string.Compare("P0", surface, StringComparison.InvariantCultureIgnoreCase) == 0)
            {
                if (string.Compare("9010", request.Parts["RALCOLOR"].Replace("RAL", "").Trim(), StringComparison.InvariantCultureIgnoreCase) != 0)
                {
                    throw new Exception(string.Format("Surface {0} and RAL code {1} do not match!", request.Parts["SURFACE"], request.Parts["RALCOLOR"].Replace("RAL", "").Trim()));
                }
            }
            else if (string.Compare("P1", surface, StringComparison.InvariantCultureIgnoreCase) == 0)
            {
                if (string.Compare("9005", request.Parts["RALCOLOR"].Replace("RAL", "").Trim(), StringComparison.InvariantCultureIgnoreCase) != 0)
                {
                    throw new Exception(string.Format("Surface {0} and RAL code {1} do not match!", request.Parts["SURFACE"], request.Parts["RALCOLOR"].Replace("RAL", "").Trim()));
                }
            }

            return result;
        }

        #endregion Methods
    }
}
