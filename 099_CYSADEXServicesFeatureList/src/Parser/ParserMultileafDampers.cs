/*
 * Maps multi-leaf damper requests of the JZ series to a "DEJZ-..." family string and to a
 * dictionary of fields. EvaluateRequest filters by series, by "ZEX" in the order code and by ERP
 * attributes 06.01 and 02.02. GenerateArticle builds the family string from attributes 01.00,
 * 01.01 and 01.02. Parse calls GenerateArticle and uses that string to pick one of ten building
 * rules. Each rule fills its own dictionary through the ParserBase Map helpers, so the article
 * format and the case labels in Parse must stay in step.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Reflection;
using NLog;
using CYSADEX.Services.FeatureList.Serie;

namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// Parser class for multi-leaf dampers.
    /// </summary>
    internal class ParserMultileafDampers : ParserBase
    {
        #region Class attributes (private)

        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserMultileafDampers).FullName);
        /// <summary>
        /// Prefix for the debug message in Parse, joined with the method name obtained by
        /// reflection.
        /// </summary>
        private static readonly string LogTypeName = "ParserMultileafDampers";

        #endregion Class attributes (private)

        private ParserMultileafDampers() { }

        internal static bool EvaluateRequest(IParserInput request)
        {
            var canParse = false;

            // This check runs before any series test and is case-sensitive, since Ordercode is not
            // upper-cased: "ZEX" rejects the request, but "zex" does not.
            if (request.Ordercode.Contains("ZEX"))
            {
                return false;
            }

            // Serie is trimmed and upper-cased here, as in GenerateArticle.
            switch (request.Serie.Trim().ToUpperInvariant())
            {
                // JZ-LUFTDICHT and JZ-ST are accepted only when the value returned for 06.01 is
                // null, empty or whitespace; JZ-LUFTDICHT-ALU is accepted whenever that value is
                // not exactly "PS".
                case "JZ-LUFTDICHT":
                    canParse = string.IsNullOrWhiteSpace(GetErpAttributeValue("06.01", request.Parts, false));
                    break;

                case "JZ-LUFTDICHT-ALU":
                    canParse = GetErpAttributeValue("06.01", request.Parts, false) != "PS";
                    break;

                // JZ-AL needs both conditions to hold: 06.01 is not "PS" and 02.02 is not "1050".
                // Both comparisons are exact, ordinal string equality.
                case "JZ-AL":
                    canParse = GetErpAttributeValue("06.01", request.Parts, false) != "PS" &&
                               GetErpAttributeValue("02.02", request.Parts, false) != "1050";
                    break;

                case "JZ-ST":
                    canParse = string.IsNullOrWhiteSpace(GetErpAttributeValue("06.01", request.Parts, false));
                    break;
                
                // Any other series is rejected, whatever its attributes.
                default:
                    // Nothing to do just default return value.
                    break;
            }

            return canParse;
        }

        /// <summary>
        /// Generates the article number based on the request data.
        /// </summary>
        /// <param name="request">The <see cref="IParserInput"/> instance.</param>
        /// <returns>
        /// The generated article number.
        /// </returns>
        internal static string GenerateArticle(IParserInput request)
        {
            // The result is an empty string for series without a case. Parse switches on this
            // string, so it must equal one of Parse's case labels for Parse to build a dictionary.
            string article = string.Empty;
            string attribute01 = string.Empty;
            string attribute02 = string.Empty;
            string attribute03 = string.Empty;

            switch (request.Serie.Trim().ToUpperInvariant())
            {
                case "JZ-LUFTDICHT":
                    attribute01 = GetErpAttributeValue("01.01", request.Parts);
                    attribute02 = GetErpAttributeValue("01.02", request.Parts, false);
                    // With 01.02 blank, only 01.01 is used: 01.01 "HL" gives "DEJZ-HL". With 01.01
                    // "LL" and 01.02 "A2", the result is "DEJZ-LL-A2", which Parse routes to
                    // ParseJZ_LL_A2.
                    if (string.IsNullOrWhiteSpace(attribute02))
                    {
                        article = $"DEJZ-{attribute01}";
                    }
                    else
                    {
                        article = $"DEJZ-{attribute01}-{attribute02}";
                    }

                    break;

                case "JZ-LUFTDICHT-ALU":
                    // Both attributes are read with the two-argument overload and always joined,
                    // so 01.01 "LL" and 01.02 "AL" give "DEJZ-LL-AL", which Parse routes to
                    // ParseJZ_ALU_LL.
                    attribute01 = GetErpAttributeValue("01.01", request.Parts);
                    attribute02 = GetErpAttributeValue("01.02", request.Parts);
                    article = $"DEJZ-{attribute01}-{attribute02}";
                    break;

                case "JZ-AL":
                    // JZ-AL reads no attributes and always produces the family that ParseJZ_ALU
                    // handles.
                    article = "DEJZ-AL";
                    break;

                case "JZ-ST":
                    // JZ-ST takes its first segment from 01.00 rather than 01.01: "S" gives
                    // "DEJZ-S", and "P" with 01.02 "A2" gives "DEJZ-P-A2".
                    attribute03 = GetErpAttributeValue("01.00", request.Parts);
                    attribute02 = GetErpAttributeValue("01.02", request.Parts, false);
                    if (string.IsNullOrWhiteSpace(attribute02))
                    {
                        article = $"DEJZ-{attribute03}";
                    }
                    else
                    {
                        article = $"DEJZ-{attribute03}-{attribute02}";
                    }

                    break;

                default:
                    // Nothing to do just default return value.
                    break;
            }

            return article;
        }

        /// <summary>
        /// Parse a request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The dictionary containing the complement fields.</returns>
        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            // result stays null when the family has no case, so this Parse can return null, unlike
            // ParserLabControlAccessories.Parse, which returns an empty dictionary.
            Dictionary<string, string> result = null;
            // GenerateArticle runs before the try block, so any exception it raises while reading
            // attributes reaches the caller as is, not as ParserException.
            var family = GenerateArticle(request);

            // The guard skips the reflection call and the string formatting when debug logging is
            // off.
            if (Log.IsDebugEnabled)
            {
                Log.Debug($"{LogTypeName}.{MethodBase.GetCurrentMethod().Name} with discriminator={family}.");
            }

            try
            {
                // Upper-casing makes routing independent of attribute casing, so "dejz-ll" also
                // reaches ParseJZ_LL.
                switch (family.ToUpperInvariant())
                {
                    case "DEJZ-LL":
                        result = ParseJZ_LL(request);
                        break;

                    case "DEJZ-LL-A2":
                        result = ParseJZ_LL_A2(request);
                        break;

                    case "DEJZ-HL":
                        result = ParseJZ_HL(request);
                        break;

                    case "DEJZ-LL-AL":
                        result = ParseJZ_ALU_LL(request);
                        break;

                    case "DEJZ-HL-AL":
                        result = ParseJZ_ALU_HL(request);
                        break;

                    case "DEJZ-AL":
                        result = ParseJZ_ALU(request);
                        break;

                    case "DEJZ-S":
                        result = ParseJZ_ST_S(request);
                        break;

                    case "DEJZ-P":
                        result = ParseJZ_ST_P(request);
                        break;

                    case "DEJZ-S-A2":
                        result = ParseJZ_ST_S_A2(request);
                        break;

                    case "DEJZ-P-A2":
                        result = ParseJZ_ST_P_A2(request);
                        break;

                    default:
                        // Nothing to do just default return value. 
                        break;
                }
            }
            catch (Exception e)
            {
                // Errors from the rule methods, including NotSupportedException and the
                // Convert.ToInt32 exceptions in the ALU rules, reach the caller as ParserException
                // wrapping the original.
                throw new ParserException(request, e);
            }

            return result;
        }

        #region JZ family

        /// <summary>
        /// Attribute 01.03 is read as letter flags and turned into DE02 (G or 0), DE03 (E, else M,
        /// else 0) and DE04 (V or 0). Example: "GMV" gives G, M and V, and "EM" gives DE03 "E"
        /// because E is checked first. The letter checks are case-sensitive, so "g" sets DE02 to
        /// "0".
        /// </summary>
        private static Dictionary<string, string> ParseJZ_ST_S(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            string attribute1;

            // When 01.03 is null, empty or whitespace, all three flag fields are written as "0",
            // so the keys are present either way.
            attribute1 = GetErpAttributeValue("01.03", request.Parts, false);
            if (string.IsNullOrWhiteSpace(attribute1))
            {
                Map("0",
                    "DE02",
                    ref result);
                Map("0",
                    "DE03",
                    ref result);
                Map("0",
                    "DE04",
                    ref result);
            }
            else
            {
                Map(attribute1.Contains("G")
                        ? "G"
                        : "0",
                    "DE02",
                    ref result);
                Map(attribute1.Contains("E")
                        ? "E"
                        : attribute1.Contains("M")
                            ? "M"
                            : "0",
                    "DE03",
                    ref result);
                Map(attribute1.Contains("V")
                        ? "V"
                        : "0",
                    "DE04",
                    ref result);
            }

            // Dimensions 02.01 and 02.02 go to DE1.10 and DE1.11 through the overload with
            // isPartNumberDimenstioned set. Attributes 03.01, 04.01 and 05.01 then go to DE2.1,
            // DE3 and DE30 with "0" as the extra argument.
            Map("02.01",
                request.Parts,
                "DE1.10",
                ref result,
                isPartNumberDimenstioned: true);

            Map("02.02",
                request.Parts,
                "DE1.11",
                ref result,
                isPartNumberDimenstioned: true);

            Map("03.01",
                request.Parts,
                "DE2.1",
                ref result,
                "0");

            Map("04.01",
                request.Parts,
                "DE3",
                ref result,
                "0");

            Map("05.01",
                request.Parts,
                "DE30",
                ref result,
                "0");

            return result;
        }

        /// <summary>
        /// Same steps and keys as ParseJZ_ST_S; editing one of these methods does not change the
        /// other.
        /// </summary>
        private static Dictionary<string, string> ParseJZ_ST_P(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            string attribute1;

            attribute1 = GetErpAttributeValue("01.03", request.Parts, false);
            if (string.IsNullOrWhiteSpace(attribute1))
            {
                Map("0",
                    "DE02",
                    ref result);
                Map("0",
                    "DE03",
                    ref result);
                Map("0",
                    "DE04",
                    ref result);
            }
            else
            {
                Map(attribute1.Contains("G")
                        ? "G"
                        : "0",
                    "DE02",
                    ref result);
                Map(attribute1.Contains("E")
                        ? "E"
                        : attribute1.Contains("M")
                            ? "M"
                            : "0",
                    "DE03",
                    ref result);
                Map(attribute1.Contains("V")
                        ? "V"
                        : "0",
                    "DE04",
                    ref result);
            }

            Map("02.01",
                request.Parts,
                "DE1.10",
                ref result,
                isPartNumberDimenstioned: true);

            Map("02.02",
                request.Parts,
                "DE1.11",
                ref result,
                isPartNumberDimenstioned: true);

            Map("03.01",
                request.Parts,
                "DE2.1",
                ref result,
                "0");

            Map("04.01",
                request.Parts,
                "DE3",
                ref result,
                "0");

            Map("05.01",
                request.Parts,
                "DE30",
                ref result,
                "0");

            return result;
        }

        /// <summary>
        /// Same steps and keys as ParseJZ_ST_S; editing one of these methods does not change the
        /// other.
        /// </summary>
        private static Dictionary<string, string> ParseJZ_ST_S_A2(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            string attribute1;

            attribute1 = GetErpAttributeValue("01.03", request.Parts, false);
            if (string.IsNullOrWhiteSpace(attribute1))
            {
                Map("0",
                    "DE02",
                    ref result);
                Map("0",
                    "DE03",
                    ref result);
                Map("0",
                    "DE04",
                    ref result);
            }
            else
            {
                Map(attribute1.Contains("G")
                        ? "G"
                        : "0",
                    "DE02",
                    ref result);
                Map(attribute1.Contains("E")
                        ? "E"
                        : attribute1.Contains("M")
                            ? "M"
                            : "0",
                    "DE03",
                    ref result);
                Map(attribute1.Contains("V")
                        ? "V"
                        : "0",
                    "DE04",
                    ref result);
            }

            Map("02.01",
                request.Parts,
                "DE1.10",
                ref result,
                isPartNumberDimenstioned: true);

            Map("02.02",
                request.Parts,
                "DE1.11",
                ref result,
                isPartNumberDimenstioned: true);

            Map("03.01",
                request.Parts,
                "DE2.1",
                ref result,
                "0");

            Map("04.01",
                request.Parts,
                "DE3",
                ref result,
                "0");

            Map("05.01",
                request.Parts,
                "DE30",
                ref result,
                "0");

            return result;
        }

        /// <summary>
        /// Same steps and keys as ParseJZ_ST_S; editing one of these methods does not change the
        /// other.
        /// </summary>
        private static Dictionary<string, string> ParseJZ_ST_P_A2(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            string attribute1;

            attribute1 = GetErpAttributeValue("01.03", request.Parts, false);
            if (string.IsNullOrWhiteSpace(attribute1))
            {
                Map("0",
                    "DE02",
                    ref result);
                Map("0",
                    "DE03",
                    ref result);
                Map("0",
                    "DE04",
                    ref result);
            }
            else
            {
                Map(attribute1.Contains("G")
                        ? "G"
                        : "0",
                    "DE02",
                    ref result);
                Map(attribute1.Contains("E")
                        ? "E"
                        : attribute1.Contains("M")
                            ? "M"
                            : "0",
                    "DE03",
                    ref result);
                Map(attribute1.Contains("V")
                        ? "V"
                        : "0",
                    "DE04",
                    ref result);
            }

            Map("02.01",
                request.Parts,
                "DE1.10",
                ref result,
                isPartNumberDimenstioned: true);

            Map("02.02",
                request.Parts,
                "DE1.11",
                ref result,
                isPartNumberDimenstioned: true);

            Map("03.01",
                request.Parts,
                "DE2.1",
                ref result,
                "0");

            Map("04.01",
                request.Parts,
                "DE3",
                ref result,
                "0");

            Map("05.01",
                request.Parts,
                "DE30",
                ref result,
                "0");

            return result;
        }

        /// <summary>
        /// This rule differs from ParseJZ_ST_S and its copies in two places: the V flag goes to
        /// DE05 instead of DE04, and the dimensions go to DE1.20 and DE1.21 instead of DE1.10 and
        /// DE1.11. The rest, including the E-before-M order, is the same.
        /// </summary>
        private static Dictionary<string, string> ParseJZ_LL(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            string attribute1;

            attribute1 = GetErpAttributeValue("01.03",
                request.Parts,
                false);

            if (string.IsNullOrWhiteSpace(attribute1))
            {
                Map("0",
                    "DE02",
                    ref result);
                Map("0",
                    "DE03",
                    ref result);
                // DE05 is written in both the blank branch and the flag branch, so a result from
                // this rule never contains DE04.
                Map("0",
                    "DE05",
                    ref result);
            }
            else
            {
                Map(attribute1.Contains("G")
                        ? "G"
                        : "0",
                    "DE02",
                    ref result);
                Map(attribute1.Contains("E")
                        ? "E"
                        : attribute1.Contains("M")
                            ? "M"
                            : "0",
                    "DE03",
                    ref result);
                Map(attribute1.Contains("V")
                        ? "V"
                        : "0",
                    "DE05",
                    ref result);
            }

            // The DE1.20 and DE1.21 keys are used only by this rule.
            Map("02.01",
                request.Parts,
                "DE1.20",
                ref result,
                isPartNumberDimenstioned: true);

            Map("02.02",
                request.Parts,
                "DE1.21",
                ref result,
                isPartNumberDimenstioned: true);

            Map("03.01",
                request.Parts,
                "DE2.1",
                ref result,
                "0");

            Map("04.01",
                request.Parts,
                "DE3",
                ref result,
                "0");

            Map("05.01",
                request.Parts,
                "DE30",
                ref result,
                "0");

            return result;
        }

        /// <summary>
        /// Same steps and keys as ParseJZ_ST_S, not as ParseJZ_LL, despite the family name; it
        /// writes DE04 and DE1.10/DE1.11.
        /// </summary>
        private static Dictionary<string, string> ParseJZ_LL_A2(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            string attribute1;

            attribute1 = GetErpAttributeValue("01.03",
                request.Parts,
                false);

            if (string.IsNullOrWhiteSpace(attribute1))
            {
                Map("0",
                    "DE02",
                    ref result);
                Map("0",
                    "DE03",
                    ref result);
                Map("0",
                    "DE04",
                    ref result);
            }
            else
            {
                Map(attribute1.Contains("G")
                        ? "G"
                        : "0",
                    "DE02",
                    ref result);
                Map(attribute1.Contains("E")
                        ? "E"
                        : attribute1.Contains("M")
                            ? "M"
                            : "0",
                    "DE03",
                    ref result);
                Map(attribute1.Contains("V")
                        ? "V"
                        : "0",
                    "DE04",
                    ref result);
            }

            Map("02.01",
                request.Parts,
                "DE1.10",
                ref result,
                isPartNumberDimenstioned: true);

            Map("02.02",
                request.Parts,
                "DE1.11",
                ref result,
                isPartNumberDimenstioned: true);

            Map("03.01",
                request.Parts,
                "DE2.1",
                ref result,
                "0");

            Map("04.01",
                request.Parts,
                "DE3",
                ref result,
                "0");

            Map("05.01",
                request.Parts,
                "DE30",
                ref result,
                "0");

            return result;
        }

        /// <summary>
        /// Same steps and keys as ParseJZ_ST_S; editing one of these methods does not change the
        /// other.
        /// </summary>
        private static Dictionary<string, string> ParseJZ_HL(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            string attribute1;

            attribute1 = GetErpAttributeValue("01.03",
                request.Parts,
                false);

            if (string.IsNullOrWhiteSpace(attribute1))
            {
                Map("0",
                    "DE02",
                    ref result);
                Map("0",
                    "DE03",
                    ref result);
                Map("0",
                    "DE04",
                    ref result);
            }
            else
            {
                Map(attribute1.Contains("G")
                        ? "G"
                        : "0",
                    "DE02",
                    ref result);
                Map(attribute1.Contains("E")
                        ? "E"
                        : attribute1.Contains("M")
                            ? "M"
                            : "0",
                    "DE03",
                    ref result);
                Map(attribute1.Contains("V")
                        ? "V"
                        : "0",
                    "DE04",
                    ref result);
            }

            Map("02.01",
                request.Parts,
                "DE1.10",
                ref result,
                isPartNumberDimenstioned: true);

            Map("02.02",
                request.Parts,
                "DE1.11",
                ref result,
                isPartNumberDimenstioned: true);

            Map("03.01",
                request.Parts,
                "DE2.1",
                ref result,
                "0");

            Map("04.01",
                request.Parts,
                "DE3",
                ref result,
                "0");

            Map("05.01",
                request.Parts,
                "DE30",
                ref result,
                "0");

            return result;
        }

        /// <summary>
        /// This rule reads no letter flags from 01.03. It maps 04.01 through the dimensioned-part
        /// overload instead of passing "0", then writes 06.01 to DE4 and, only for "P1", adds DE5
        /// and DE5.1 built from attribute 06.02.
        /// </summary>
        private static Dictionary<string, string> ParseJZ_ALU_LL(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("02.01",
                request.Parts,
                "DE1.10",
                ref result,
                isPartNumberDimenstioned: true);

            Map("02.02",
                request.Parts,
                "DE1.11",
                ref result,
                isPartNumberDimenstioned: true);

            Map("03.01",
                request.Parts,
                "DE2.1",
                ref result,
                "0");

            Map("04.01",
                request.Parts,
                "DE3",
                ref result,
                isPartNumberDimenstioned: true);

            Map("05.01",
                request.Parts,
                "DE30",
                ref result,
                "0");

            // 06.01 is read with "0" as the third argument, and the value goes into DE4 before the
            // switch checks it, so an unsupported value still throws after DE4 was set. The partly
            // filled dictionary is then never returned.
            var servSeriesDE4 = GetErpAttributeValue("06.01",
                request.Parts,
                "0");
            Map(servSeriesDE4,
                "DE4",
                ref result);

            switch (servSeriesDE4)
            {
                case "P1":
                    // The RAL text is upper-cased, the "RAL" prefix is removed and the rest is
                    // trimmed, so "ral 9010" becomes "9010". Convert.ToInt32 then needs a plain
                    // integer, and any other leftover text throws, which Parse wraps in
                    // ParserException.
                    var stringRAL = GetErpAttributeValue("06.02",
                                                         request.Parts,
                                                         isPartNumberDimenstioned: true)
                        .ToUpper()
                        .Replace("RAL",
                            "")
                        .Trim();

                    // DE5 gets what GetRalGlossLevel returns for the number, and DE5.1 gets the
                    // cleaned code text.
                    Map(GetRalGlossLevel(Convert.ToInt32(stringRAL)),
                        "DE5",
                        ref result);
                    Map(stringRAL,
                        "DE5.1",
                        ref result);
                    break;

                // Any 06.01 value other than P1, S3, PS and 0 throws. The default label appearing
                // before the remaining cases does not change matching. S3, PS and 0 add nothing
                // beyond DE4.
                default:
                    throw new NotSupportedException();

                case "S3":
                case "PS":
                case "0":
                    break;
            }

            return result;
        }

        /// <summary>
        /// Same steps and keys as ParseJZ_ALU_LL, including the accepted 06.01 values and the RAL
        /// handling for P1.
        /// </summary>
        private static Dictionary<string, string> ParseJZ_ALU_HL(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("02.01",
                request.Parts,
                "DE1.10",
                ref result,
                isPartNumberDimenstioned: true);

            Map("02.02",
                request.Parts,
                "DE1.11",
                ref result,
                isPartNumberDimenstioned: true);

            Map("03.01",
                request.Parts,
                "DE2.1",
                ref result,
                "0");

            Map("04.01",
                request.Parts,
                "DE3",
                ref result,
                isPartNumberDimenstioned: true);

            Map("05.01",
                request.Parts,
                "DE30",
                ref result,
                "0");

            var servSeriesDE4 = GetErpAttributeValue("06.01",
                request.Parts,
                "0");
            Map(servSeriesDE4,
                "DE4",
                ref result);

            switch (servSeriesDE4)
            {
                case "P1":
                    var stringRAL = GetErpAttributeValue("06.02",
                                                         request.Parts,
                                                         isPartNumberDimenstioned: true)
                        .ToUpper()
                        .Replace("RAL",
                            "")
                        .Trim();

                    Map(GetRalGlossLevel(Convert.ToInt32(stringRAL)),
                        "DE5",
                        ref result);
                    Map(stringRAL,
                        "DE5.1",
                        ref result);
                    break;

                default:
                    throw new NotSupportedException();

                case "S3":
                case "PS":
                case "0":
                    break;
            }

            return result;
        }

        /// <summary>
        /// Same as ParseJZ_ALU_LL, except that 04.01 is mapped with "Z00" as the extra argument
        /// instead of through the dimensioned-part overload.
        /// </summary>
        private static Dictionary<string, string> ParseJZ_ALU(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("02.01",
                request.Parts,
                "DE1.10",
                ref result,
                isPartNumberDimenstioned: true);

            Map("02.02",
                request.Parts,
                "DE1.11",
                ref result,
                isPartNumberDimenstioned: true);

            Map("03.01",
                request.Parts,
                "DE2.1",
                ref result,
                "0");

            Map("04.01",
                request.Parts,
                "DE3",
                ref result,
                "Z00");

            Map("05.01",
                request.Parts,
                "DE30",
                ref result,
                "0");

            var servSeriesDE4 = GetErpAttributeValue("06.01",
                request.Parts,
                "0");
            Map(servSeriesDE4,
                "DE4",
                ref result);

            // Accepts the same 06.01 values as the other ALU rules: P1 adds the RAL fields, S3, PS
            // and 0 add nothing, and any other value throws.
            switch (servSeriesDE4)
            {
                case "P1":
                    var stringRAL = GetErpAttributeValue("06.02",
                                                         request.Parts,
                                                         isPartNumberDimenstioned: true)
                        .ToUpper()
                        .Replace("RAL",
                            "")
                        .Trim();

                    Map(GetRalGlossLevel(Convert.ToInt32(stringRAL)),
                        "DE5",
                        ref result);
                    Map(stringRAL,
                        "DE5.1",
                        ref result);
                    break;

                default:
                    throw new NotSupportedException();

                case "S3":
                case "PS":
                case "0":
                    break;
            }

            return result;
        }

        #endregion JZ family
    }
}
