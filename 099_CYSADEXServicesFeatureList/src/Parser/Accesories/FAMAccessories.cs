/*
 * Maps the field-module series "FAM-2014" to a single feature article. EvaluatePriceRequest checks
 * request.Serie against a one-element list. GenerateArticle looks the same Serie up in a static
 * nested dictionary that is built on first use, and returns the article or an empty string.
 * GetMappingDictionary exposes that inner dictionary. The list entry is a constant that evaluates
 * to "FAM-2014", the same as the dictionary key, so the two methods agree.
 */
using System;
using System.Collections.Generic;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser.Accesories
{
    public class FAMAccessories : ParserBase
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(FAMAccessories).FullName);

        private static Dictionary<string, Dictionary<string, string>> _MappingDic = null;
        /// <summary>
        /// Built on first read by CreateMappingDic and cached in _MappingDic, so every later read
        /// returns the same instance.
        /// </summary>
        private static Dictionary<string, Dictionary<string, string>> MappingDic
        {
            get
            {
                return (_MappingDic != null) ? _MappingDic : (_MappingDic = CreateMappingDic());
            }
        }

        #region Field

        ///<summary>FAM-2014</summary>
        private static List<string> Series = new List<string>() { GeneralArticleConstants.CYSADEX_NAME_FIELD_MODULES_FAM_FULL };

        #endregion

        #region Private Methods

        private static Dictionary<string, Dictionary<string, string>> CreateMappingDic()
        {
            _MappingDic = new Dictionary<string, Dictionary<string, string>>();

            var mapping = new Dictionary<string, string>();
            // This key must equal the Series entry exactly, because both lookups use
            // case-sensitive ordinal string equality; for example, "fam-2014" matches neither.
            mapping.Add("FAM-2014", "A00000088399");
            _MappingDic.Add(DEFAULT_MAPPING_KEY, mapping);

            return _MappingDic;
        }

        #endregion

        #region Public Methods

        public static bool EvaluatePriceRequest(IParserInput request)
        {
            return Series.Contains(request.Serie);
        }

        public static string GenerateArticle(IParserInput request)
        {
            var result = string.Empty;

            // A Serie without an entry yields an empty string, but a null Serie makes TryGetValue
            // throw ArgumentNullException.
            if (!MappingDic[DEFAULT_MAPPING_KEY].TryGetValue(request.Serie, out result))
            {
                return string.Empty;
            }
            return result;
        }

        /// <summary>
        /// Returns the static dictonary used for mapping the Serie-Input to a feature-article
        /// </summary>
        /// <returns>Static dictionary which maps the partnumber with the feature article</returns>
        public static IDictionary<string, string> GetMappingDictionary()
        {
            // Hands out the inner dictionary itself, not a copy, so entries a caller adds are also
            // seen by GenerateArticle.
            return MappingDic[DEFAULT_MAPPING_KEY];
        }

        #endregion
    }
}
