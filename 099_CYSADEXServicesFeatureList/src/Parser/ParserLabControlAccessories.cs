/*
 * Maps LAB control accessory order codes to article numbers, and for three LON order codes builds
 * a small dictionary of fields. EvaluateRequest accepts a request by its series. GenerateArticle
 * looks up the upper-cased order code in a static table that is built on first use. Parse picks a
 * per-order-code rule from the series and the order code, and returns that rule's dictionary. The
 * table is created once through MappingDic and is shared by GenerateArticle and
 * GetMappingDictionary.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using NLog;
using CYSADEX.Services.FeatureList.Serie;

namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// Parser class for LAB control accessories.
    /// </summary>
    public class ParserLabControlAccessories : ParserBase
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserLabControlAccessories).FullName);

        /// <summary>
        /// Backing store for MappingDic; it stays null until the first read and then holds the
        /// single table instance.
        /// </summary>
        private static Dictionary<string, string> _MappingDic;

        #region Construction / Helpers

        private ParserLabControlAccessories() { }

        private static Dictionary<string, string> MappingDic
        {
            get
            {
                // The null-coalescing assignment builds the table only on the first read, and
                // later reads return that same instance, so entries a caller adds through
                // GetMappingDictionary are also seen by GenerateArticle.
                return _MappingDic ?? (_MappingDic = CreateMappingDic());
            }
        }

        #endregion Construction / Helpers

        /// <summary>
        /// Public wrapper for MappingDic getter.
        /// </summary>
        /// <returns>The mapping dictionary.</returns>
        public static Dictionary<string, string> GetMappingDictionary()
        {
            return MappingDic;
        }

        internal static bool EvaluateRequest(IParserInput request)
        {
            // Matching is exact after upper-casing, and Serie is not trimmed here, so " BE-LAB" is
            // rejected even though Parse trims it. Series other than BE-LAB and ZL-LAB are
            // accepted, but Parse returns an empty dictionary for them.
            string[] supportedSeries = { "BE-LAB", "EW-LAB", "SE-LAB", "UE-LAB", "KF-LAB", "ZB-LAB", "ZL-LAB", "EM-TUN-2014" };

            return supportedSeries.Contains(request.Serie.ToUpperInvariant());
        }

        internal static string GenerateArticle(IParserInput request)
        {
            var article = string.Empty;
            // The table keys are upper-case and the dictionary uses the default case-sensitive
            // comparer, so upper-casing makes the lookup case-insensitive. Whitespace is kept, so
            // "EASYCONNECT  CAB" needs both spaces. Example: "pt-699 lcd" becomes "PT-699 LCD" and
            // yields "A00000018729"; an unknown code yields an empty string.
            var ordercode = request.Ordercode.ToUpperInvariant();

            if (MappingDic.ContainsKey(ordercode))
            {
                article = MappingDic[ordercode];
            }

            return article;
        }

        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            try
            {
                // familyName falls back to an empty string when request or Ordercode is null, and
                // no case below matches it.
                var familyName = (request?.Ordercode?.ToUpperInvariant()) ?? string.Empty;

                // A series without a case, or a listed series with an unlisted order code, leaves
                // result as the empty dictionary created above rather than null.
                switch (request?.Serie.Trim().ToUpperInvariant())
                {
                    case "BE-LAB":
                        if (string.Compare("BT-TCU-LON II", familyName, StringComparison.OrdinalIgnoreCase) == 0)
                        {
                            result = ParseBELabDEBED_TERMINAL(request);
                        }

                        break;

                    case "ZL-LAB":
                        // Both LON FT10 order codes share ParseZLLabDEROUTER, which uses the text
                        // after the "LON FT10/" prefix as the DE02 value.
                        if (string.Compare("LON FT10/FT10", familyName, StringComparison.OrdinalIgnoreCase) == 0)
                        {
                            result = ParseZLLabDEROUTER(request);
                        }
                        else if (string.Compare("LON FT10/XF1250", familyName, StringComparison.OrdinalIgnoreCase) == 0)
                        {
                            result = ParseZLLabDEROUTER(request);
                        }
                        else if (string.Compare("LON-WA5/B", familyName, StringComparison.OrdinalIgnoreCase) == 0)
                        {
                            result = ParseZLLabDELON(request);
                        }

                        break;

                    default:
                        // Nothing to do just default return value. 
                        break;
                }
            }
            catch (Exception e)
            {
                // Any exception thrown inside the try, such as one from Trim on a null Serie, is
                // rethrown as ParserException carrying the request.
                throw new ParserException(request, e);
            }

            return result;
        }

        #region CCU - Zubehör building rules

        // Formula forDEROUTER
        private static Dictionary<string, string> ParseZLLabDEROUTER(IParserInput request)
        {
            // The Map call removes the first nine characters, the length of "LON FT10/", from the
            // raw Ordercode: "LON FT10/XF1250" maps "XF1250" and "LON FT10/FT10" maps "FT10" under
            // DE02. Parse matched the code case-insensitively, but this works on the unmodified
            // string, so the original casing is kept.
            var result = new Dictionary<string, string>();

            // Mapping wird ausgeführt und neue Rückgabewerte werden ermittelt
            Map(request.Ordercode.Remove(0, "LON FT10/".Length), "DE02", ref result);

            return result;
        }

        // Formula für LONWA5
        private static Dictionary<string, string> ParseZLLabDELON(IParserInput request)
        {
            // The DE01 value is a fixed constant and does not depend on the request.
            var result = new Dictionary<string, string>();

            // Mapping wird ausgeführt und neue Rückgabewerte werden ermittelt
            Map(@"M516EE7", "DE01", ref result);

            return result;
        }

        // Formula DEBED_TERMINAL
        private static Dictionary<string, string> ParseBELabDEBED_TERMINAL(IParserInput request)
        {
            // Like ParseZLLabDELON, this rule writes one fixed value, here under DE02.
            var result = new Dictionary<string, string>();

            // Mapping wird ausgeführt und neue Rückgabewerte werden ermittelt
            Map("B588NQ7", "DE02", ref result);

            return result;
        }

        /// <summary>
        /// The keys are matched against the upper-cased order code. The three LON router and
        /// adapter keys map to DEROUTER or DELON, which are the rule names Parse uses for those
        /// order codes. GenerateArticle returns every other value as it stands. EM-BAC-MOD and
        /// EM-BAC-MOD-01 share one value.
        /// </summary>
        private static Dictionary<string, string> CreateMappingDic()
        {
            return new Dictionary<string, string>
                {
                    { "BE-SEG-02", "A00000043807" },
                    { "BE-SEG-03", "A00000043808" },
                    { "BE-ADP-21", "A00000049099" },
                    { "CP_TOUCH_4_3", "A00000082981" },
                    { "EM-AUTOZERO", "M536HE0" },
                    { "EM-TRF", "M536HD3" },
                    { "EM-LIGHT", "M516SM0" },
                    { "EM-IP", "A00000043840" },
                    { "EM-IP-RTC", "A00000043840+M536EE0" },
                    { "EM-TRF-USV", "M536HD4" },
                    { "EM-TRF-USV-AKKU", "M536BA1" },
                    { "EM-BAC-MOD", "M536HD7" },
                    { "EM-BAC-MOD-01", "M536HD7" },
                    { "EM-V", "P0010282" },
                    { "VS-TRD", "P0012252" },
                    { "DS-TRD-02", "A00000026007" },
                    { "PT-699", "A00000018730" },
                    { "PT-699 LCD", "A00000018729" },
                    { "PT-699-DUCT", "A00000072624" },
                    { "PT-GB604", "M546GA5" },
                    { "PT-GB604-CAL", "A00000018737" },
                    { "TBS", "A00000018743" },
                    { "TFM-1", "B580TP0" },
                    { "TFM-1 230 V", "B580TP2" },
                    { "TFM-2/TPM", "B580TP1" },
                    { "EASYCONNECT  CAB", "B588NF4" },
                    { "EASYCONNECT  BC", "B588NF5" },
                    { "CAB-BE", "B588DT1" },
                    { "CAB-TRD", "M536BA9" },
                    { "CAB-MCONNECT", "M546EW5" },
                    { "LON FT10/FT10", "DEROUTER" }, // DE02
                    { "LON FT10/XF1250", "DEROUTER" }, // DE02
                    { "LON LS-13333", "A00000018787" },
                    { "LON LIP-3", "A00000018786" },
                    { "LON LIP-3333", "A00000018785" },
                    { "LON-TERMINATOR FT10", "M546ER6" },
                    { "LON-WA5/B", "DELON" }, // DE01
                    { "BACNET ROUTER", "A00000028017" }
                };
        }

        #endregion CCU - Zubehör building rules
    }
}
