/*
 * Handles smoke-detector requests. EvaluateRequest admits three series and refuses order codes
 * naming AS-I, 24 V or LON; for RM-O-3-D with a parent series, it also requires one of five
 * compatible parents. GenerateArticle returns a fixed key for the two RM-O series, chosen by
 * whether a parent series is set. For RM-ET it looks up the attribute 01.01 value in a table built
 * on first use. Parse fills a dictionary only for RM-O-VS-D and for RM-O-3-D without a parent, and
 * wraps any exception in ParserException.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser
{
    internal class ParserSmokeDetectors : ParserBase
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserSmokeDetectors).FullName);

        /// <summary>
        /// Presentation-name table; it stays null until MappingDic is first read.
        /// </summary>
        private static Dictionary<string, string> _MappingDic;

        private ParserSmokeDetectors()
        {
        }

        /// <summary>
        /// Mapping of PresentationName and CYSADEX Skey.
        /// </summary>
        private static Dictionary<string, string> MappingDic
        {
            get
            {
                if (_MappingDic == null)
                {
                    _MappingDic = CreateMappingDic();
                }
                return _MappingDic;
            }
        }

        internal static Boolean EvaluateRequest(IParserInput request)
        {
            List<string> validSeries = new List<string>();
            validSeries.Add("RM-O-VS-D");
            validSeries.Add("RM-O-3-D");
            validSeries.Add("RM-ET");

            string serie = request.Serie.Trim().ToUpperInvariant();
            if (!validSeries.Contains(serie))
            {
                return false;
            }
            string oc = request.Ordercode.Trim().ToUpperInvariant();
            // The order code has been upper-cased, so "AS-i", "as-i" and "AS-I" are all refused;
            // "24 V" must appear with its space.
            if (oc.Contains("AS-I") || oc.Contains("24 V") || oc.Contains("LON"))
            {
                return false;
            }
            // A null or blank parent series becomes empty, which skips the compatibility check
            // below.
            string parentSerie = string.IsNullOrWhiteSpace(request.ParentSeries) ? string.Empty : request.ParentSeries.Trim().ToUpperInvariant();
            List<string> compatibleFKSeries = new List<string>() { "FK-EU", "FKS-EU", "FKRS-EU", "FKR-EU", "FK-EU-AIRTRANSFER" };
            // Only RM-O-3-D with a parent is checked. A parent of " fks-eu " becomes "FKS-EU" and
            // passes, and any other parent fails; RM-O-VS-D passes with any parent.
            if (!string.IsNullOrWhiteSpace(parentSerie) && serie == "RM-O-3-D" && !compatibleFKSeries.Contains(parentSerie))
            {
                return false;
            }
            return true;
        }

        internal static string GenerateArticle(IParserInput request)
        {
            string article = string.Empty;

            if (new[] { "RM-O-VS-D", "RM-O-3-D" }.Contains(request.Serie.Trim().ToUpperInvariant()))
            {
                if (string.IsNullOrWhiteSpace(request.ParentSeries))
                {
                    article = "DERM-O";
                }
                else
                {
                    article = "KOASRMUE";
                }
            }
            else if (new[] { "RM-ET" }.Contains(request.Serie.Trim().ToUpperInvariant()))
            {
                // The lookup uses the exact, case-sensitive presentation name; an unknown name
                // throws KeyNotFoundException, and GenerateArticle does not wrap it.
                string zaehlId = GetErpAttributeValue("01.01", request.Parts, true);
                if (MappingDic.ContainsKey(zaehlId))
                {
                    article = MappingDic[zaehlId];
                }
                else
                {
                    throw new KeyNotFoundException(string.Format("Mapping failed: mappingDic does not contain cysadexKey {0}.", zaehlId));
                }
            }
            return article;
        }

        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            Dictionary<string, string> article = new Dictionary<string, string>();

            try
            {
                switch (request.Serie.Trim().ToUpperInvariant())
                {
                    case "RM-O-VS-D":
                        article = ParseRM_O(request);
                        break;
                    case "RM-O-3-D":
                        // RM-O-3-D with a parent series, and RM-ET in every case, fall through and
                        // return the empty dictionary.
                        if (String.IsNullOrWhiteSpace(request.ParentSeries))
                        {
                            article = ParseRM_O(request);
                        }
                        break;
                }
            }
            catch (Exception excp)
            {
                article = null;
                throw new ParserException(request, excp);
            }

            return article;
        }

        private static Dictionary<string, string> ParseRM_O(IParserInput request)
        {
            Dictionary<string, string> article = new Dictionary<string, string>();
            switch (request.Serie.Trim().ToUpperInvariant())
            {
                case "RM-O-VS-D":
                    // The raw order code is checked case-sensitively here: "LON" selects VSL for
                    // DE02, and only the exact spelling "AS-i" sets DE03 to "1".
                    Map(request.Ordercode.Contains("LON") ? "VSL" : "VSD", "DE02", ref article);
                    Map(request.Ordercode.Contains("AS-i") ? "1" : "0", "DE03", ref article);
                    break;

                case "RM-O-3-D":
                    Map("3D", "DE02", ref article);
                    Map(request.Ordercode.Contains("AS-i") ? "1" : "0", "DE03", ref article);
                    break;

                default:
                    throw new InvalidOperationException(string.Format("Mapping failed: Unknown series {0}.", request.Serie));
            }
            return article;
        }

        /// <summary>
        /// Creates the static mapping dictionary.
        /// </summary>
        private static Dictionary<string, string> CreateMappingDic()
        {
            // Keys are German presentation names that must match 01.01 exactly; a repeated key
            // would make Add throw on first access.
            Dictionary<string, string> mapping = new Dictionary<string, string>();
            mapping.Add("Spannungsüberwachungsmodul", "M516EJ4");
            mapping.Add("Rauchmeldekopf für RM-O-VS-D", "M536HC5");
            mapping.Add("Rauchmeldekopf für RM-O-3-D", "M536HC7");
            mapping.Add("Rauchmeldekopf für RM-O/2", "B020PD4");
            return mapping;
        }
    }
}
