/*
 * Recognises ten generic FSL accessory series and turns each one into its article number.
 * EvaluatePriceRequest checks request.Serie against the Series list. GenerateArticle looks the
 * same Serie up in a static dictionary stored under DEFAULT_MAPPING_KEY, which is built on first
 * use, and returns String.Empty when the Serie is absent. The list and the dictionary hold the
 * same ten keys and every value is non-empty, so a Serie that passes EvaluatePriceRequest always
 * yields an article.
 */
using System;
using System.Collections.Generic;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser.Accesories
{
    public class FSLGenericAccesories : ParserBase
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(FSLGenericAccesories).FullName);

        private static Dictionary<string, Dictionary<string, string>> _MappingDic = null;
        /// <summary>
        /// Built on first read by CreateMappingDic and cached in _MappingDic; later reads reuse
        /// that instance.
        /// </summary>
        private static Dictionary<string, Dictionary<string, string>> MappingDic
        {
            get
            {
                return (_MappingDic != null) ? _MappingDic : (_MappingDic = CreateMappingDic());
            }
        }

        #region Field

        ///<summary>FSL-ACC-A059069-2014, FSL-ACC-A079777-2014, FSL-ACC-A079778-2014, FSL-ACC-A079779-2014, FSL-ACC-A081503-2014,
        /// FSL-ACC-A081579-2014, FSL-ACC-A082515-2014, FSL-ACC-A086157-2014,FSL-ACC-M536BA4-2014, FSL-ACC-M546FB8-2014 -generic accessories</summary>
        private static List<string> Series = new List<string>() {"FSL-ACC-A059069-2014" , "FSL-ACC-A079777-2014" ,
            "FSL-ACC-A079778-2014" , "FSL-ACC-A079779-2014" , "FSL-ACC-A081503-2014" , "FSL-ACC-A081579-2014" ,"FSL-ACC-A082515-2014" ,
            "FSL-ACC-A086157-2014" , "FSL-ACC-M536BA4-2014" , "FSL-ACC-M546FB8-2014" };

        #endregion

        #region Private methods

        /// <summary>
        /// Each series may appear only once here, because a repeated key makes Add throw
        /// ArgumentException on the first read of MappingDic. Any new key must also go into the
        /// Series list, or the two public checks would disagree.
        /// </summary>
        private static Dictionary<string, Dictionary<string, string>> CreateMappingDic()
        {
            _MappingDic = new Dictionary<string, Dictionary<string, string>>();

            var mapping = new Dictionary<string, string>();
            // The first eight series map to numbers of the form "A00000059069". The last two map
            // to the short codes "M536BA4" and "M546FB8" instead.
            mapping.Add("FSL-ACC-A059069-2014", "A00000059069");
            mapping.Add("FSL-ACC-A079777-2014", "A00000079777");
            mapping.Add("FSL-ACC-A079778-2014", "A00000079778");
            mapping.Add("FSL-ACC-A079779-2014", "A00000079779");
            mapping.Add("FSL-ACC-A081503-2014", "A00000081503");
            mapping.Add("FSL-ACC-A081579-2014", "A00000081579");
            mapping.Add("FSL-ACC-A082515-2014", "A00000082515");
            mapping.Add("FSL-ACC-A086157-2014", "A00000086157");
            mapping.Add("FSL-ACC-M536BA4-2014", "M536BA4");
            mapping.Add("FSL-ACC-M546FB8-2014", "M546FB8");
            _MappingDic.Add(DEFAULT_MAPPING_KEY, mapping);

            return _MappingDic;
        }

        #endregion

        #region Public Methods

        public static bool EvaluatePriceRequest(IParserInput request)
        {
            // Exact, case-sensitive match against the ten series; a null Serie returns false.
            return Series.Contains(request.Serie);
        }

        public static string GenerateArticle(IParserInput request)
        {
            var result = string.Empty;

            // For example, "FSL-ACC-A081503-2014" gives "A00000081503", while "FSL-2014" has no
            // entry and gives String.Empty. A null Serie makes TryGetValue throw instead.
            if (!MappingDic[DEFAULT_MAPPING_KEY].TryGetValue(request.Serie, out result))
            {
                return String.Empty;
            }

            return result;
        }

        /// <summary>
        /// Returns the static dictonary used for mapping the Serie-Input to a feature-article
        /// </summary>
        /// <returns>Static dictionary which maps the partnumber with the feature article</returns>
        public static IDictionary<string, string> GetMappingDictionary()
        {
            // Returns the same live dictionary that GenerateArticle reads, so any change a caller
            // makes affects later lookups.
            return MappingDic[DEFAULT_MAPPING_KEY];
        }

        #endregion
    }
}
