/*
 * Handles the smoke detector series. EvaluateRequest admits RM-O-VS-D, RM-O-3-D and RM-ET requests
 * unless the order code contains AS-I, 24 V or LON, or an RM-O-3-D has a parent series outside a
 * fixed list. GenerateArticle returns a fixed family for the two RM-O series, chosen by whether a
 * parent series is present, and looks up RM-ET by attribute 01.01 in a static table built on first
 * use. Parse fills DE02 and DE03 only for RM-O-VS-D and for RM-O-3-D without a parent.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using NLog;
using CYSADEX.Services.FeatureList.Serie;

namespace CYSADEX.Services.FeatureList.Parser
{
    public class ParserSmokeDetectors : ParserBase
    {
        #region Fields used to build up the mapping dictionary:

        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserSmokeDetectors).FullName);

        // cysadexKey             		                        partnumber
        // ===========            	                        =========
        // Spannungsüberwachungsmodul                       M516EJ4
        // Rauchmeldekopf für RM-O-VS-D                     M536HC5
        // Rauchmeldekopf für RM-O-3-D                      M536HC7
        // Rauchmeldekopf für RM-O/2                        B020PD4

        #endregion

        #region Construction / Helpers

        private ParserSmokeDetectors() { }

        /// <summary>
        /// Stays null until the first read through MappingDic, then holds the single shared
        /// instance.
        /// </summary>
        private static Dictionary<string, string> _MappingDic;

        /// <summary>
        /// Gets the mapping dictionary.
        /// </summary>
        /// <value>
        /// The mapping dictionary.
        /// </value>
        private static Dictionary<string, string> MappingDic
        {
            // The table is built on the first read and reused, and GetMappingDictionary hands out
            // this same instance.
            get
            {
                if (_MappingDic == null)
                {
                    _MappingDic = CreateMappingDic();
                }
                return _MappingDic;
            }
        }

        #endregion


        #region Parser implementation (internal API)


        /// <summary>
        /// Check that this parser can parse the specified request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns><c>true</c> if the request can be parsed, <c>false</c> otherwise.</returns>
        /// <remarks>Don't call this method directly. Use <see cref="ParserFactory.CanParseRequest"/> instead.</remarks>
        internal static bool EvaluateRequest(IParserInput request)
        {
            var supportedSeries = new List<string>();
            supportedSeries.Add("RM-O-VS-D");
            supportedSeries.Add("RM-O-3-D");
            supportedSeries.Add("RM-ET");

            // The series is trimmed and upper-cased and must equal one of the three entries
            // exactly.
            var series = request.Serie.Trim().ToUpperInvariant();

            // not supported series
            if (!supportedSeries.Contains(series))
                return false;

            // Upper-casing first makes the substring checks below case-insensitive, so "AS-i" and
            // "as-i" are both rejected.
            var ordercode = request.Ordercode.Trim().ToUpperInvariant();

            // not for bus scenarios, which are orderplan products
            if (ordercode.Contains("AS-I") || ordercode.Contains("24 V") || ordercode.Contains("LON"))
                return false;

            // A null or blank ParentSeries becomes an empty string, which skips the parent check
            // below.
            string parentSeries = string.IsNullOrWhiteSpace(request.ParentSeries)
                ? string.Empty
                : request.ParentSeries.Trim().ToUpperInvariant();

            List<string> fireProtectionModuleParentSeries = new List<string>();
            fireProtectionModuleParentSeries.Add("FK-EU");
            fireProtectionModuleParentSeries.Add("FKS-EU");
            fireProtectionModuleParentSeries.Add("FKRS-EU");
            fireProtectionModuleParentSeries.Add("FKR-EU");
            fireProtectionModuleParentSeries.Add("FK-EU-AIRTRANSFER");

            // RM-O-3-D with a parent is only supported for these parent series
            if (!string.IsNullOrWhiteSpace(parentSeries) && series == "RM-O-3-D" && !fireProtectionModuleParentSeries.Contains(parentSeries))
                return false;

            // The request is accepted here when there is no parent, when the series is not
            // RM-O-3-D, or when the parent is one of the five listed series. RM-O-VS-D and RM-ET
            // are never restricted by their parent.
            return true;
        }

        internal static string GenerateArticle(IParserInput request)
        {
            var article = string.Empty;

            var seriesForABCDE = new[]
                {
                    "RM-O-VS-D",
                    "RM-O-3-D"
                };

            var series = request.Serie.Trim().ToUpperInvariant();

            // Example: RM-O-3-D with parent FK-EU gives "KOASRMUE", and without a parent it gives
            // "DERM-O". The parent test here uses the raw ParentSeries. Series in neither list
            // give an empty string.
            if (seriesForABCDE.Contains(series))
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
            else if (new[]
                {
                    "RM-ET"
                }.Contains(request.Serie.Trim().ToUpperInvariant()))
            {
                // The 01.01 value must equal a table key exactly, including case and umlauts. A
                // miss throws KeyNotFoundException, which is not wrapped in ParserException
                // because GenerateArticle has no try block.
                var cysadexKey = GetErpAttributeValue("01.01", request.Parts, true);
                if (MappingDic.ContainsKey(cysadexKey))
                {
                    article = MappingDic[cysadexKey];
                }
                else
                {
                    throw new KeyNotFoundException($"Mapping failed: mappingDic does not contain cysadexKey {cysadexKey}.");

                }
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
            Dictionary<string, string> result = new Dictionary<string, string>();

            try
            {
                switch (request.Serie.Trim().ToUpperInvariant())
                {
                    case "RM-O-VS-D":
                        result = ParseRM_O(request);
                        break;

                    case "RM-O-3-D":
                        // With a parent series, RM-O-3-D gets no fields and the empty dictionary
                        // created above is returned. RM-ET takes the default branch and also
                        // returns an empty dictionary.
                        if (string.IsNullOrWhiteSpace(request.ParentSeries))
                        {
                            result = ParseRM_O(request);
                        }
                        break;

                    default:
                        // Nothing to do just default return value. 
                        break;
                }
            }
            catch (Exception e)
            {
                result = null;
                throw new ParserException(request, e);
            }


            return result;
        }

        private static Dictionary<string, string> ParseRM_O(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            string modulplatinenversionImRauchMelder;
            string schnittstelle;

            // Matches Serie after trim and upper-case, as Parse does. Any other series lands in
            // default here and throws InvalidOperationException, which Parse wraps.
            switch (request.Serie.Trim().ToUpperInvariant())
            {
                case "RM-O-VS-D":
                    modulplatinenversionImRauchMelder = "VSD";
                    // Unlike EvaluateRequest, these checks use the raw Ordercode and are
                    // case-sensitive. Requests that passed EvaluateRequest contain no LON or AS-I
                    // in any casing, so they get "VSD" and DE03 "0".
                    if (request.Ordercode.Contains("LON"))
                    {
                        modulplatinenversionImRauchMelder = "VSL";
                    }

                    Map(modulplatinenversionImRauchMelder, "DE02", ref result);
                    Map(request.Ordercode.Contains("AS-i")
                            ? "1"
                            : "0",
                        "DE03",
                        ref result);
                    break;

                case "RM-O-3-D":
                    Map("3D",
                        "DE02",
                        ref result);
                    schnittstelle = request.Ordercode.Contains("AS-i")
                        ? "1"
                        : "0";
                    Map(schnittstelle,
                        "DE03",
                        ref result);

                    break;

                default:
                    // This branch is reached only when ParseRM_O is called with a series other
                    // than the two above, which Parse never does.
                    throw new System.InvalidOperationException($"Mapping failed: Unknown series {request.Serie}.");
            }

            return result;
        }

        #endregion Parser implementation (internal API)

        private static Dictionary<string, string> CreateMappingDic()
        {
            // The keys are the descriptive 01.01 values that GenerateArticle looks up for RM-ET,
            // and they must match exactly, including spaces and umlauts.
            var dic = new Dictionary<string, string>
                {
                    { "Spannungsüberwachungsmodul", "M516EJ4" },
                    { "Rauchmeldekopf für RM-O-VS-D", "M536HC5" },
                    { "Rauchmeldekopf für RM-O-3-D", "M536HC7" },
                    { "Rauchmeldekopf für RM-O/2", "B020PD4" }
                };

            return dic;
        }

        /// <summary>
        /// Public wrapper for MappingDic getter.
        /// </summary>
        /// <returns>The mapping dictionary.</returns>
        public static Dictionary<string, string> GetMappingDictionary()
        {
            return MappingDic;
        }

    }
}
