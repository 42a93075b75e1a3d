/*
 * Maps X-Valve accessory order codes to article numbers, matching on the request's Ordercode
 * rather than its Serie. EvaluatePriceRequest tests the order code against a fixed list, and
 * GenerateArticle looks it up in a dictionary built on first use under a single default key. The
 * list and the dictionary keys hold the same twenty codes, so adding a code means editing both, or
 * it will be accepted without an article or have an article without being accepted.
 * EvaluatePriceRequest is internal, while GenerateArticle is public.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Services.FeatureList;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser.Accesories
{
    /// <devdoc>
    /// Mapping orderocode <=> article for FSL related accessories
    /// </devdoc>
    public class XValveGenericAccesories : ParserBase
    {
        private static readonly NLog.ILogger Log = LogManager.GetLogger(typeof(XValveGenericAccesories).FullName);

        private static readonly string DEFAULT_MAPPING_KEY = "DEFAULT";
        /// <summary>
        /// Read only by EvaluatePriceRequest; entries must match the dictionary keys exactly, since
        /// both lookups use ordinal string comparison.
        /// </summary>
        private static List<string> orderCodesList = new List<string>
        {
            "X-VALVE-MOD-KP-MD15-Q-J6",
            "X-VALVE-MOD-KP-MD15-RZ-J6",
            "X-VALVE-ANA-KP-MD15-Q",
            "X-VALVE-ANA-BE-SZ",
            "X-VALVE-ANA-KP-MD15-RZ",
            "X-VALVE-MP-BE-MPL",
            "KP-Q-30-210",
            "KP-Q-150-700",
            "KP-Q-200-1300",
            "KP-Q-250-1800",
            "BE-C2-15",
            "BE-C2-20",
            "BE-C4-15",
            "BE-C4-20",
            "KP-RZ-15-02",
            "KP-RZ-15-04",
            "KP-RZ-15-06",
            "KP-RZ-15-10",
            "KP-RZ-15-25",
            "KP-RZ-20-40"
        };
        private static Dictionary<string, Dictionary<string, string>> _MappingDic;
        /// <summary>
        /// The first read calls CreateMappingDic; later reads return the same instance.
        /// </summary>
        private static Dictionary<string, Dictionary<string, string>> MappingDic => _MappingDic ?? (_MappingDic = CreateMappingDic());

        internal static bool EvaluatePriceRequest(IParserInput request)
        {
            // Case-sensitive match on the whole order code, e.g. "KP-Q-30-210" is accepted but
            // "kp-q-30-210" is not; a null Ordercode returns false.
            return orderCodesList.Contains(request.Ordercode);
        }

        /// <summary>
        /// Generates the article number based on configured mapping dictionary
        /// </summary>
        /// <param name="request">The request containing ordercode.</param>
        /// <returns></returns>
        public static string GenerateArticle(IParserInput request)
        {
            // An unmapped code yields an empty string, e.g. "BE-C2-15" gives "A00000054242"; a
            // null Ordercode makes TryGetValue throw.
            return !MappingDic[DEFAULT_MAPPING_KEY].TryGetValue(request.Ordercode, out var article) ? string.Empty : article;
        }

        private static Dictionary<string, Dictionary<string, string>> CreateMappingDic()
        {
            // Assigns the backing field directly, so the map is stored even before the property's
            // own assignment runs.
            _MappingDic = new Dictionary<string, Dictionary<string, string>>();

            var defaultDic = new Dictionary<string, string>
            {
                {"X-VALVE-MOD-KP-MD15-Q-J6", "A00000073472"},
                {"X-VALVE-MOD-KP-MD15-RZ-J6", "A00000073470"},
                {"X-VALVE-ANA-KP-MD15-Q", "A00000078911"},
                {"X-VALVE-ANA-BE-SZ", "A00000078750"},
                {"X-VALVE-ANA-KP-MD15-RZ", "A00000069590"},
                {"X-VALVE-MP-BE-MPL", "A00000072101"},
                {"KP-Q-30-210", "A00000080015"},
                {"KP-Q-150-700", "A00000078346"},
                {"KP-Q-200-1300", "A00000078760"},
                {"KP-Q-250-1800", "A00000078761"},
                {"BE-C2-15", "A00000054242"},
                {"BE-C2-20", "A00000078754"},
                {"BE-C4-15", "A00000078751"},
                {"BE-C4-20", "A00000078752"},
                {"KP-RZ-15-02", "A00000078755"},
                {"KP-RZ-15-04", "A00000069591"},
                {"KP-RZ-15-06", "A00000078756"},
                {"KP-RZ-15-10", "A00000069592"},
                {"KP-RZ-15-25", "A00000078757"},
                {"KP-RZ-20-40", "A00000078758"}
            };

            // The sole entry, so the DEFAULT indexer in GenerateArticle always succeeds.
            _MappingDic.Add(DEFAULT_MAPPING_KEY, defaultDic);
            return _MappingDic;
        }
    }
}
