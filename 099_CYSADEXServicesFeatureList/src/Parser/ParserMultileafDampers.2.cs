/*
 * Turns multileaf damper requests into feature dictionaries in two steps. GenerateArticle builds a
 * discriminator such as "DEJZ-LL-A2" from the series and ERP attributes 01.00 to 01.02, and Parse
 * upper-cases it to choose one of ten builders. GenerateArticle runs before Parse's try block, so
 * its exceptions reach the caller unwrapped, while exceptions from the builders are wrapped in
 * ParserException. EvaluateRequest decides admission on its own, using the ZEX order-code test and
 * attributes 06.01 and 02.02. Each builder reads its attributes through the base helpers and
 * returns a fresh dictionary.
 */
using System;
using System.Collections.Generic;
using System.Reflection;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser
{
    internal class ParserMultileafDampers : ParserBase
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserMultileafDampers).FullName);

        /// <summary>
        /// Type name that Parse puts in front of its debug message.
        /// </summary>
        private static readonly string LogTypeName = "ParserMultileafDampers";

        private ParserMultileafDampers()
        {
        }

        internal static Boolean EvaluateRequest(IParserInput request)
        {
            // Starts as false, so any series outside the four cases is refused.
            Boolean result = false;

            // Contains is ordinal and case-sensitive, so a lower-case "zex" does not exclude the
            // request; a null order code throws.
            if (request.Ordercode.Contains("ZEX"))
            {
                result = false;
            }
            else
            {
                // Series is trimmed here, as in GenerateArticle and Parse.
                switch (request.Serie.Trim().ToUpperInvariant())
                {
                    case "JZ-LUFTDICHT":
                        // Plain airtight dampers qualify only when attribute 06.01 comes back
                        // null, empty or white space.
                        result = string.IsNullOrWhiteSpace(GetErpAttributeValue("06.01", request.Parts, false));
                        break;
                    case "JZ-LUFTDICHT-ALU":
                        // Qualifies unless 06.01 equals "PS" exactly; the comparison is
                        // case-sensitive, so "ps" still qualifies.
                        result = GetErpAttributeValue("06.01", request.Parts, false) != "PS";
                        break;
                    case "JZ-AL":
                        // Both conditions must hold: 06.01 is not "PS" and 02.02 is not "1050",
                        // compared as exact strings.
                        result = GetErpAttributeValue("06.01", request.Parts, false) != "PS" && GetErpAttributeValue("02.02", request.Parts, false) != "1050";
                        break;
                    case "JZ-ST":
                        result = string.IsNullOrWhiteSpace(GetErpAttributeValue("06.01", request.Parts, false));
                        break;
                    default:
                        break;
                }
            }

            return result;
        }

        /// <summary>
        /// Returns an empty string for any series outside the four cases, and Parse then finds no
        /// builder for it.
        /// </summary>
        internal static string GenerateArticle(IParserInput request)
        {
            string article = string.Empty;
            string l1 = string.Empty;
            string l2 = string.Empty;
            string s01 = string.Empty;

            // The series is trimmed and upper-cased, so " jz-st " selects JZ-ST.
            switch (request.Serie.Trim().ToUpperInvariant())
            {
                case "JZ-LUFTDICHT":
                    // 01.01 is fetched with the flag true and 01.02 with false. When 01.02 is
                    // blank the suffix is dropped, so "LL" alone gives "DEJZ-LL" and "LL" with
                    // "A2" gives "DEJZ-LL-A2".
                    l1 = GetErpAttributeValue("01.01", request.Parts, true);
                    l2 = GetErpAttributeValue("01.02", request.Parts, false);
                    if (string.IsNullOrWhiteSpace(l2))
                    {
                        article = "DEJZ-" + l1;
                    }
                    else
                    {
                        article = "DEJZ-" + l1 + "-" + l2;
                    }
                    break;

                case "JZ-LUFTDICHT-ALU":
                    l1 = GetErpAttributeValue("01.01", request.Parts, true);
                    l2 = GetErpAttributeValue("01.02", request.Parts, true);
                    // Both parts are always joined: "LL" and "AL" give "DEJZ-LL-AL", which Parse
                    // sends to ParseJZ_ALU_LL.
                    article = "DEJZ-" + l1 + "-" + l2;
                    break;

                case "JZ-AL":
                    // Every JZ-AL request gets the same discriminator, so all of them reach
                    // ParseJZ_ALU.
                    article = "DEJZ-AL";
                    break;

                case "JZ-ST":
                    // Reads 01.00 instead of 01.01: "S" with a blank 01.02 gives "DEJZ-S", and "P"
                    // with "A2" gives "DEJZ-P-A2".
                    s01 = GetErpAttributeValue("01.00", request.Parts, true);
                    l2 = GetErpAttributeValue("01.02", request.Parts, false);
                    if (string.IsNullOrWhiteSpace(l2))
                    {
                        article = "DEJZ-" + s01;
                    }
                    else
                    {
                        article = "DEJZ-" + s01 + "-" + l2;
                    }
                    break;

                default:
                    break;
            }
            return article;
        }

        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            Dictionary<string, string> article = null;
            string discriminator = GenerateArticle(request);
            // The guard skips the reflection call to GetCurrentMethod when debug logging is off;
            // the name it yields here is "Parse".
            if (Log.IsDebugEnabled)
            {
                Log.Debug("{0}.{1} with discriminator={2}.", LogTypeName, MethodBase.GetCurrentMethod().Name, discriminator);
            }
            try
            {
                // Upper-casing lets lower-case attribute values reach the same builders. A
                // discriminator that matches no case, the empty one included, leaves article null.
                switch (discriminator.ToUpperInvariant())
                {
                    case "DEJZ-LL":
                        article = ParseJZ_LL(request);
                        break;
                    case "DEJZ-LL-A2":
                        article = ParseJZ_LL_A2(request);
                        break;
                    case "DEJZ-HL":
                        article = ParseJZ_HL(request);
                        break;
                    case "DEJZ-LL-AL":
                        article = ParseJZ_ALU_LL(request);
                        break;
                    case "DEJZ-HL-AL":
                        article = ParseJZ_ALU_HL(request);
                        break;
                    case "DEJZ-AL":
                        article = ParseJZ_ALU(request);
                        break;
                    case "DEJZ-S":
                        article = ParseJZ_ST_S(request);
                        break;
                    case "DEJZ-P":
                        article = ParseJZ_ST_P(request);
                        break;
                    case "DEJZ-S-A2":
                        article = ParseJZ_ST_S_A2(request);
                        break;
                    case "DEJZ-P-A2":
                        article = ParseJZ_ST_P_A2(request);
                        break;
                }
            }
            catch (Exception excp)
            {
                throw new ParserException(request, excp);
            }

            return article;
        }

        private static Dictionary<string, string> ParseJZ_ST_S(IParserInput request)
        {
            Dictionary<string, string> article = new Dictionary<string, string>();
            // 01.03 is a set of letter flags read into three features: G sets DE02, E (or else M)
            // sets DE03, and V sets DE04. For example "GMV" gives G, M and V, and "EM" gives E for
            // DE03 because E is tested first. Matching is case-sensitive, and a blank value sets
            // all three to "0".
            string l3 = GetErpAttributeValue("01.03", request.Parts, false);
            if (string.IsNullOrWhiteSpace(l3))
            {
                Map("0", "DE02", ref article);
                Map("0", "DE03", ref article);
                Map("0", "DE04", ref article);
            }
            else
            {
                Map(l3.Contains("G") ? "G" : "0", "DE02", ref article);
                Map(l3.Contains("E") ? "E" : (l3.Contains("M") ? "M" : "0"), "DE03", ref article);
                Map(l3.Contains("V") ? "V" : "0", "DE04", ref article);
            }
            Map("02.01", request.Parts, "DE1.10", ref article, true);
            Map("02.02", request.Parts, "DE1.11", ref article, true);
            Map("03.01", request.Parts, "DE2.1", ref article, "0");
            Map("04.01", request.Parts, "DE3", ref article, "0");
            Map("05.01", request.Parts, "DE30", ref article, "0");
            return article;
        }

        /// <summary>
        /// Performs exactly the same mapping as ParseJZ_ST_S, so DEJZ-S and DEJZ-P produce
        /// identical feature sets from identical attributes.
        /// </summary>
        private static Dictionary<string, string> ParseJZ_ST_P(IParserInput request)
        {
            Dictionary<string, string> article = new Dictionary<string, string>();
            string l3 = GetErpAttributeValue("01.03", request.Parts, false);
            if (string.IsNullOrWhiteSpace(l3))
            {
                Map("0", "DE02", ref article);
                Map("0", "DE03", ref article);
                Map("0", "DE04", ref article);
            }
            else
            {
                Map(l3.Contains("G") ? "G" : "0", "DE02", ref article);
                Map(l3.Contains("E") ? "E" : (l3.Contains("M") ? "M" : "0"), "DE03", ref article);
                Map(l3.Contains("V") ? "V" : "0", "DE04", ref article);
            }
            Map("02.01", request.Parts, "DE1.10", ref article, true);
            Map("02.02", request.Parts, "DE1.11", ref article, true);
            Map("03.01", request.Parts, "DE2.1", ref article, "0");
            Map("04.01", request.Parts, "DE3", ref article, "0");
            Map("05.01", request.Parts, "DE30", ref article, "0");
            return article;
        }

        /// <summary>
        /// Also identical to ParseJZ_ST_S; the A2 suffix of the discriminator changes nothing in
        /// the output.
        /// </summary>
        private static Dictionary<string, string> ParseJZ_ST_S_A2(IParserInput request)
        {
            Dictionary<string, string> article = new Dictionary<string, string>();
            string l3 = GetErpAttributeValue("01.03", request.Parts, false);
            if (string.IsNullOrWhiteSpace(l3))
            {
                Map("0", "DE02", ref article);
                Map("0", "DE03", ref article);
                Map("0", "DE04", ref article);
            }
            else
            {
                Map(l3.Contains("G") ? "G" : "0", "DE02", ref article);
                Map(l3.Contains("E") ? "E" : (l3.Contains("M") ? "M" : "0"), "DE03", ref article);
                Map(l3.Contains("V") ? "V" : "0", "DE04", ref article);
            }
            Map("02.01", request.Parts, "DE1.10", ref article, true);
            Map("02.02", request.Parts, "DE1.11", ref article, true);
            Map("03.01", request.Parts, "DE2.1", ref article, "0");
            Map("04.01", request.Parts, "DE3", ref article, "0");
            Map("05.01", request.Parts, "DE30", ref article, "0");
            return article;
        }

        /// <summary>
        /// Matches ParseJZ_ST_S step for step.
        /// </summary>
        private static Dictionary<string, string> ParseJZ_ST_P_A2(IParserInput request)
        {
            Dictionary<string, string> article = new Dictionary<string, string>();
            string l3 = GetErpAttributeValue("01.03", request.Parts, false);
            if (string.IsNullOrWhiteSpace(l3))
            {
                Map("0", "DE02", ref article);
                Map("0", "DE03", ref article);
                Map("0", "DE04", ref article);
            }
            else
            {
                Map(l3.Contains("G") ? "G" : "0", "DE02", ref article);
                Map(l3.Contains("E") ? "E" : (l3.Contains("M") ? "M" : "0"), "DE03", ref article);
                Map(l3.Contains("V") ? "V" : "0", "DE04", ref article);
            }
            Map("02.01", request.Parts, "DE1.10", ref article, true);
            Map("02.02", request.Parts, "DE1.11", ref article, true);
            Map("03.01", request.Parts, "DE2.1", ref article, "0");
            Map("04.01", request.Parts, "DE3", ref article, "0");
            Map("05.01", request.Parts, "DE30", ref article, "0");
            return article;
        }

        /// <summary>
        /// Uses different target keys from the other letter-flag builders: the V flag goes to DE05
        /// instead of DE04, and 02.01 and 02.02 go to DE1.20 and DE1.21 instead of DE1.10 and
        /// DE1.11.
        /// </summary>
        private static Dictionary<string, string> ParseJZ_LL(IParserInput request)
        {
            Dictionary<string, string> article = new Dictionary<string, string>();
            string l3 = GetErpAttributeValue("01.03", request.Parts, false);
            if (string.IsNullOrWhiteSpace(l3))
            {
                Map("0", "DE02", ref article);
                Map("0", "DE03", ref article);
                Map("0", "DE05", ref article);
            }
            else
            {
                Map(l3.Contains("G") ? "G" : "0", "DE02", ref article);
                Map(l3.Contains("E") ? "E" : (l3.Contains("M") ? "M" : "0"), "DE03", ref article);
                Map(l3.Contains("V") ? "V" : "0", "DE05", ref article);
            }
            Map("02.01", request.Parts, "DE1.20", ref article, true);
            Map("02.02", request.Parts, "DE1.21", ref article, true);
            Map("03.01", request.Parts, "DE2.1", ref article, "0");
            Map("04.01", request.Parts, "DE3", ref article, "0");
            Map("05.01", request.Parts, "DE30", ref article, "0");
            return article;
        }

        /// <summary>
        /// Uses the DE04 and DE1.10/DE1.11 keys, so DEJZ-LL-A2 yields the same key layout as the
        /// steel builders rather than that of ParseJZ_LL.
        /// </summary>
        private static Dictionary<string, string> ParseJZ_LL_A2(IParserInput request)
        {
            Dictionary<string, string> article = new Dictionary<string, string>();
            string l3 = GetErpAttributeValue("01.03", request.Parts, false);
            if (string.IsNullOrWhiteSpace(l3))
            {
                Map("0", "DE02", ref article);
                Map("0", "DE03", ref article);
                Map("0", "DE04", ref article);
            }
            else
            {
                Map(l3.Contains("G") ? "G" : "0", "DE02", ref article);
                Map(l3.Contains("E") ? "E" : (l3.Contains("M") ? "M" : "0"), "DE03", ref article);
                Map(l3.Contains("V") ? "V" : "0", "DE04", ref article);
            }
            Map("02.01", request.Parts, "DE1.10", ref article, true);
            Map("02.02", request.Parts, "DE1.11", ref article, true);
            Map("03.01", request.Parts, "DE2.1", ref article, "0");
            Map("04.01", request.Parts, "DE3", ref article, "0");
            Map("05.01", request.Parts, "DE30", ref article, "0");
            return article;
        }

        /// <summary>
        /// Same mapping as ParseJZ_ST_S.
        /// </summary>
        private static Dictionary<string, string> ParseJZ_HL(IParserInput request)
        {
            Dictionary<string, string> article = new Dictionary<string, string>();
            string l3 = GetErpAttributeValue("01.03", request.Parts, false);
            if (string.IsNullOrWhiteSpace(l3))
            {
                Map("0", "DE02", ref article);
                Map("0", "DE03", ref article);
                Map("0", "DE04", ref article);
            }
            else
            {
                Map(l3.Contains("G") ? "G" : "0", "DE02", ref article);
                Map(l3.Contains("E") ? "E" : (l3.Contains("M") ? "M" : "0"), "DE03", ref article);
                Map(l3.Contains("V") ? "V" : "0", "DE04", ref article);
            }
            Map("02.01", request.Parts, "DE1.10", ref article, true);
            Map("02.02", request.Parts, "DE1.11", ref article, true);
            Map("03.01", request.Parts, "DE2.1", ref article, "0");
            Map("04.01", request.Parts, "DE3", ref article, "0");
            Map("05.01", request.Parts, "DE30", ref article, "0");
            return article;
        }

        /// <summary>
        /// Aluminium builder without the letter flags. Unlike the steel builders, it passes 04.01
        /// with the flag true rather than "0", and the surface code from 06.01 decides the colour
        /// features.
        /// </summary>
        private static Dictionary<string, string> ParseJZ_ALU_LL(IParserInput request)
        {
            Dictionary<string, string> article = new Dictionary<string, string>();
            Map("02.01", request.Parts, "DE1.10", ref article, true);
            Map("02.02", request.Parts, "DE1.11", ref article, true);
            Map("03.01", request.Parts, "DE2.1", ref article, "0");
            Map("04.01", request.Parts, "DE3", ref article, true);
            Map("05.01", request.Parts, "DE30", ref article, "0");
            // The surface is read with "0" as the string argument and written to DE4 before the
            // switch, so DE4 is set whichever branch follows.
            string surface = GetErpAttributeValue("06.01", request.Parts, "0");
            Map(surface, "DE4", ref article);
            switch (surface)
            {
                case "P1":
                    // For surface P1 the colour in 06.02 is upper-cased, stripped of "RAL" and
                    // trimmed, so "ral 9010" becomes "9010". That text is converted to 9010 for
                    // GetRalGlossLevel (DE5) and also kept as text in DE5.1. A non-numeric
                    // remainder makes Convert.ToInt32 throw, and Parse wraps that exception.
                    string ralNr = GetErpAttributeValue("06.02", request.Parts, true).ToUpper().Replace("RAL", "").Trim();
                    Map(GetRalGlossLevel(Convert.ToInt32(ralNr)), "DE5", ref article);
                    Map(ralNr, "DE5.1", ref article);
                    break;

                case "0":
                case "S3":
                case "PS":
                    break;

                default:
                    // Any surface other than P1, 0, S3 or PS aborts the build; Parse wraps the
                    // NotSupportedException, so no dictionary is returned.
                    throw new NotSupportedException();
            }
            return article;
        }

        /// <summary>
        /// Same steps and keys as ParseJZ_ALU_LL.
        /// </summary>
        private static Dictionary<string, string> ParseJZ_ALU_HL(IParserInput request)
        {
            Dictionary<string, string> article = new Dictionary<string, string>();
            Map("02.01", request.Parts, "DE1.10", ref article, true);
            Map("02.02", request.Parts, "DE1.11", ref article, true);
            Map("03.01", request.Parts, "DE2.1", ref article, "0");
            Map("04.01", request.Parts, "DE3", ref article, true);
            Map("05.01", request.Parts, "DE30", ref article, "0");
            string surface = GetErpAttributeValue("06.01", request.Parts, "0");
            Map(surface, "DE4", ref article);
            switch (surface)
            {
                case "P1":
                    string ralNr = GetErpAttributeValue("06.02", request.Parts, true).ToUpper().Replace("RAL", "").Trim();
                    Map(GetRalGlossLevel(Convert.ToInt32(ralNr)), "DE5", ref article);
                    Map(ralNr, "DE5.1", ref article);
                    break;

                case "0":
                case "S3":
                case "PS":
                    break;

                default:
                    throw new NotSupportedException();
            }
            return article;
        }

        /// <summary>
        /// Same as ParseJZ_ALU_LL, except that 04.01 is passed with the string "Z00" instead of the
        /// flag true.
        /// </summary>
        private static Dictionary<string, string> ParseJZ_ALU(IParserInput request)
        {
            Dictionary<string, string> article = new Dictionary<string, string>();

            Map("02.01", request.Parts, "DE1.10", ref article, true);
            Map("02.02", request.Parts, "DE1.11", ref article, true);
            Map("03.01", request.Parts, "DE2.1", ref article, "0");
            Map("04.01", request.Parts, "DE3", ref article, "Z00");
            Map("05.01", request.Parts, "DE30", ref article, "0");
            string surface = GetErpAttributeValue("06.01", request.Parts, "0");
            Map(surface, "DE4", ref article);
            switch (surface)
            {
                case "P1":
                    string ralNr = GetErpAttributeValue("06.02", request.Parts, true).ToUpper().Replace("RAL", "").Trim();
                    Map(GetRalGlossLevel(Convert.ToInt32(ralNr)), "DE5", ref article);
                    Map(ralNr, "DE5.1", ref article);
                    break;

                case "0":
                case "S3":
                case "PS":
                    break;

                default:
                    throw new NotSupportedException();
            }

            return article;
        }
    }
}
