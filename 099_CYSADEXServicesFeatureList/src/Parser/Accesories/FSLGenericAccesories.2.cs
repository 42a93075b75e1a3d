/*
 * Maps FSL accessory series names to article numbers. EvaluatePriceRequest checks the request's
 * Serie against a fixed list, and GenerateArticle looks up the same Serie in a lazily built
 * dictionary held under one default key. The list and the dictionary are kept separately, so a
 * series must appear in both to be accepted and to yield an article. Both methods are static and
 * read class-level state only.
 */
using System.Collections.Generic;
using CYSADEX.Services.FeatureList;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser.Accesories
{
    /// <devdoc>
    /// Mapping orderocode <=> article for FSL related accessories
    /// </devdoc>
    public class FSLGenericAccesories : ParserBase
    {
        private static readonly NLog.ILogger Log = LogManager.GetLogger(typeof(FSLGenericAccesories).FullName);

        private static readonly string DEFAULT_MAPPING_KEY = "DEFAULT";
        /// <summary>
        /// Read only by EvaluatePriceRequest; its ten entries match the ten keys of the default
        /// mapping.
        /// </summary>
        private static List<string> Series = new List<string>
        {
            "FSL-ACC-A059069-2014", 
            "FSL-ACC-A079777-2014",
            "FSL-ACC-A079778-2014",
            "FSL-ACC-A079779-2014",
            "FSL-ACC-A081503-2014",
            "FSL-ACC-A081579-2014",
            "FSL-ACC-A082515-2014",
            "FSL-ACC-A086157-2014",
            "FSL-ACC-M536BA4-2014",
            "FSL-ACC-M546FB8-2014"
        };
        private static Dictionary<string, Dictionary<string, string>> _MappingDic;
        /// <summary>
        /// Built on first access and then reused; CreateMappingDic also assigns the backing field
        /// itself.
        /// </summary>
        private static Dictionary<string, Dictionary<string, string>> MappingDic => _MappingDic ?? (_MappingDic = CreateMappingDic());

        private static Dictionary<string, Dictionary<string, string>> CreateMappingDic()
        {
            _MappingDic = new Dictionary<string, Dictionary<string, string>>();

            var defaultDic = new Dictionary<string, string>
            {
                {"FSL-ACC-A059069-2014", "A00000059069"},
                {"FSL-ACC-A079777-2014", "A00000079777"},
                {"FSL-ACC-A079778-2014", "A00000079778"},
                {"FSL-ACC-A079779-2014", "A00000079779"},
                {"FSL-ACC-A081503-2014", "A00000081503"},
                {"FSL-ACC-A081579-2014", "A00000081579"},
                {"FSL-ACC-A082515-2014", "A00000082515"},
                {"FSL-ACC-A086157-2014", "A00000086157"},
                {"FSL-ACC-M536BA4-2014", "M536BA4"},
                {"FSL-ACC-M546FB8-2014", "M546FB8"}
            };

            // Only the DEFAULT key is ever added, so GenerateArticle's indexer lookup finds it.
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
            // Exact, case-sensitive match; a null Serie returns false.
            return Series.Contains(request.Serie);
        }

        /// <summary>
        /// Generates the article number based on configured mapping dictionary
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns></returns>
        public static string GenerateArticle(IParserInput request)
        {
            // An unknown series gives an empty string, e.g. "FSL-ACC-M536BA4-2014" yields
            // "M536BA4"; a null Serie makes TryGetValue throw.
            return !MappingDic[DEFAULT_MAPPING_KEY].TryGetValue(request.Serie, out var article) ? string.Empty : article;
        }
    }
}
