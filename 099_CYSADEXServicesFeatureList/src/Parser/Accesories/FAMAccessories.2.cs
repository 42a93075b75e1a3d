using System.Collections.Generic;
using CYSADEX.Services.FeatureList;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser.Accesories
{
    /// <devdoc>
    /// Mapping orderocode <=> article for FAM related accessories
    /// </devdoc>
    public class FAMAccessories
    {
        private static readonly NLog.ILogger Log = LogManager.GetLogger(typeof(FAMAccessories).FullName);

        private static readonly string DEFAULT_MAPPING_KEY = "DEFAULT";
        private static List<string> Series = new List<string> { "FAM-2014" };
        private static Dictionary<string, Dictionary<string, string>> _MappingDic;
        /// <summary>
        /// The mapping is built on first access and then cached for the life of the process. Later
        /// reads reuse the same dictionary.
        /// </summary>
        private static Dictionary<string, Dictionary<string, string>> MappingDic => _MappingDic ?? (_MappingDic = CreateMappingDic());

        private static Dictionary<string, Dictionary<string, string>> CreateMappingDic()
        {
            // The field is assigned here as well as by the caller. Both end up holding the same
            // instance.
            _MappingDic = new Dictionary<string, Dictionary<string, string>>();

            var defaultDic = new Dictionary<string, string>
            {
                {"FAM-2014", "A00000088399"},
             };

            _MappingDic.Add(DEFAULT_MAPPING_KEY, defaultDic);
            return _MappingDic;
        }

        /// <summary>
        /// Determines whether the ordercode is contained in mapping dictionary
        /// </summary>
        /// <returns>
        ///   <c>true</c> if [is price request] [the specified ordercode]; otherwise, <c>false</c>.
        /// </returns>
        public static bool EvaluatePriceRequest(IParserInput request)
        {
            // Only the series is matched, not the order code. A null series gives false.
            return Series.Contains(request.Serie);
        }

        /// <summary>
        /// Generates the article number based on configured mapping dictionary
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns></returns>
        public static string GenerateArticle(IParserInput request)
        {
            // Unknown series yield an empty string, never null. A null series throws, because
            // dictionary keys cannot be null.
            return !MappingDic[DEFAULT_MAPPING_KEY].TryGetValue(request.Serie, out var article) ? string.Empty : article;
        }
    }
}
