/*
 * Maps lab-control accessory requests to article data. EvaluateRequest admits seven series.
 * GenerateArticle turns the upper-cased order code into a key through a table that is built on
 * first use and reused by later calls. Parse picks a private builder by the trimmed, upper-cased
 * series and then by the order code, compared ignoring case; each builder starts a fresh
 * dictionary and fills it through the base Map helper. Only three order codes across BE-LAB and
 * ZL-LAB yield entries, and any exception raised inside Parse reaches the caller wrapped in a
 * ParserException.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser
{
    internal class ParserLabControlAccessories : ParserBase
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserLabControlAccessories).FullName);

        /// <summary>
        /// Holds the order-code table; it stays null until MappingDic is first read.
        /// </summary>
        private static Dictionary<string, string> _MappingDic;

        private ParserLabControlAccessories()
        {
        }

        /// <summary>
        /// Mapping of order code to CYSADEX skey.
        /// </summary>
        private static Dictionary<string, string> MappingDic
        {
            get
            {
                // The table is built on the first read only, so every later lookup reuses the same
                // instance.
                if (_MappingDic == null)
                {
                    _MappingDic = CreateMappingDic();
                }
                return _MappingDic;
            }
        }

        internal static Boolean EvaluateRequest(IParserInput request)
        {
            // Matching upper-cases the series without trimming, so "be-lab" passes but a padded "
            // BE-LAB " does not; a null series throws.
            return new string[] { "BE-LAB", "EW-LAB", "SE-LAB", "UE-LAB", "KF-LAB", "ZB-LAB", "ZL-LAB" }.Contains(request.Serie.ToUpperInvariant());
        }

        /// <summary>
        /// Returns the table value for the upper-cased order code, or an empty string when there is
        /// none; for example "lon-wa5/b" becomes "LON-WA5/B" and yields "DELON".
        /// </summary>
        internal static string GenerateArticle(IParserInput request)
        {
            string result = string.Empty;
            // Keys are compared after upper-casing, so mapping entries holding lower-case letters
            // can never match; a null order code throws.
            string ocKey = request.Ordercode.ToUpperInvariant();
            if (MappingDic.ContainsKey(ocKey))
            {
                result = MappingDic[ocKey];
            }
            return result;
        }

        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            Dictionary<string, string> article = new Dictionary<string, string>();

            try
            {
                // A null request or an empty order code leaves orderCode empty, so no branch below
                // matches and the empty dictionary is returned.
                string orderCode = (request != null && !String.IsNullOrEmpty(request.Ordercode)) ? request.Ordercode.ToUpperInvariant() : string.Empty;
                // With a null request the switch value is null and no case matches; a request
                // whose series is null throws in Trim, and the catch wraps that exception.
                switch (request?.Serie.Trim().ToUpperInvariant())
                {
                    case "BE-LAB":
                        // Any other BE-LAB order code leaves the dictionary empty.
                        if (string.Compare("BT-TCU-LON II", orderCode, StringComparison.OrdinalIgnoreCase) == 0)
                        {
                            article = ParseBELabDEBED_TERMINAL(request);
                        }
                        break;

                    case "ZL-LAB":
                        // Both router order codes share one builder, which derives its value from
                        // the text after the slash.
                        if (string.Compare("LON FT10/FT10", orderCode, StringComparison.OrdinalIgnoreCase) == 0)
                        {
                            article = ParseZLLabDEROUTER(request);
                        }
                        else if (string.Compare("LON FT10/XF1250", orderCode, StringComparison.OrdinalIgnoreCase) == 0)
                        {
                            article = ParseZLLabDEROUTER(request);
                        }
                        else if (string.Compare("LON-WA5/B", orderCode, StringComparison.OrdinalIgnoreCase) == 0)
                        {
                            article = ParseZLLabDELON(request);
                        }
                        break;
                }
            }
            catch (Exception excp)
            {
                throw new ParserException(request, excp);
            }
            return article;
        }

        private static Dictionary<string, string> ParseZLLabDEROUTER(IParserInput request)
        {
            Dictionary<string, string> article = new Dictionary<string, string>();
            // Strips the nine-character prefix "LON FT10/" from the order code as supplied, not
            // from the upper-cased copy: "LON FT10/XF1250" gives "XF1250" and a lower-case "lon
            // ft10/ft10" gives "ft10". That remainder goes to Map under DE02.
            Map(request.Ordercode.Remove(0, "LON FT10/".Length), "DE02", ref article);
            return article;
        }

        private static Dictionary<string, string> ParseZLLabDELON(IParserInput request)
        {
            Dictionary<string, string> article = new Dictionary<string, string>();
            // Uses a fixed value that does not depend on the request.
            Map("M516EE7", "DE01", ref article);
            return article;
        }

        private static Dictionary<string, string> ParseBELabDEBED_TERMINAL(IParserInput request)
        {
            Dictionary<string, string> article = new Dictionary<string, string>();
            Map("B588NQ7", "DE02", ref article);
            return article;
        }

        /// <summary>
        /// Creates the static mapping dictionary.
        /// </summary>
        private static Dictionary<string, string> CreateMappingDic()
        {
            // Keys must match the upper-cased order code exactly, including the double space in
            // the EASYCONNECT entries. Values joined by "+" are returned as one string, and a
            // repeated key would make Add throw on first access.
            Dictionary<string, string> mapping = new Dictionary<string, string>();
            mapping.Add("BE-SEG-02", "A00000043807");
            mapping.Add("BE-SEG-03", "A00000043808");
            mapping.Add("BE-ADP-21", "A00000049099");
            mapping.Add("BE-LCD-01", "B580TA6");
            mapping.Add("EM-AUTOZERO", "M536HE0");
            mapping.Add("EM-TRF", "M536HD3");
            mapping.Add("EM-TRF-USV", "M536HD4+M536BA1");
            mapping.Add("EM-LIGHT", "M516SM0");
            mapping.Add("EM-BAC-MOD-01", "M536HD7");
            mapping.Add("EM-IP", "A00000043840");
            mapping.Add("EM-IP-RTC", "A00000043840+M536EE0");
            mapping.Add("VS-TRD", "M546EL1");
            mapping.Add("DS-TRD-02", "A00000026007");
            mapping.Add("PT-699", "A00000018730");
            mapping.Add("PT-699 LCD", "A00000018729");
            mapping.Add("PT-699-DUCT", "A00000072624");
            mapping.Add("PT-GB604", "M546GA5");
            mapping.Add("PT-GB604-CAL", "A00000018737");
            mapping.Add("TBS", "A00000018743");
            mapping.Add("TFM-1", "B580TP0");
            mapping.Add("TFM-1 230 V", "B580TP2");
            mapping.Add("TFM-2/TPM", "B580TP1");
            mapping.Add("EASYCONNECT  CAB", "B588NF4");
            mapping.Add("EASYCONNECT  BC", "B588NF5");
            mapping.Add("CAB-BE", "B588DT1");
            mapping.Add("CAB-TRD", "M536BA9");
            mapping.Add("CAB-MCONNECT", "M546EW5");
            mapping.Add("LON FT10/FT10", "DEROUTER");
            mapping.Add("LON FT10/XF1250", "DEROUTER");
            mapping.Add("LON LS-13333", "A00000018787");
            mapping.Add("LON LIP-3", "A00000018786");
            mapping.Add("LON LIP-3333", "A00000018785");
            mapping.Add("LON-TERMINATOR FT10", "M546ER6");
            mapping.Add("LON-WA5/B", "DELON");
            mapping.Add("BACNET ROUTER", "A00000028017");
            return mapping;
        }
    }
}
