/*
 * Maps five generic TR2 accessory order codes to article numbers. Unlike the series-based
 * accessory parsers, both EvaluatePriceRequest and GenerateArticle key on request.Ordercode rather
 * than request.Serie. The first checks the code against orderCodesList. The second looks it up in
 * a static dictionary stored under DEFAULT_MAPPING_KEY that is built on first read. Both
 * collections hold the same five codes, so a code that passes the check always maps to a non-empty
 * article.
 */
using System;
using System.Collections.Generic;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser.Accesories
{
    public class TR2GenericAccessories : ParserBase
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(TR2GenericAccessories).FullName);

        private static Dictionary<string, Dictionary<string, string>> _MappingDic = null;
        /// <summary>
        /// Built once by CreateMappingDic on first access, then served from _MappingDic.
        /// </summary>
        private static Dictionary<string, Dictionary<string, string>> MappingDic
        {
            get
            {
                return (_MappingDic != null) ? _MappingDic : (_MappingDic = CreateMappingDic());
            }
        }

        #region Field

        ///<summary>KTF2VAR, KTF3VAR, RTF3VAR, STG3VAR, STG3DIS -generic accessories</summary>
        private static List<string> orderCodesList = new List<string>() { "KTF2VAR", "KTF3VAR", "RTF3VAR", "STG3VAR", "STG3DIS" };

        #endregion

        #region Private methods
        private static Dictionary<string, Dictionary<string, string>> CreateMappingDic()
        {
            _MappingDic = new Dictionary<string, Dictionary<string, string>>();

            var mapping = new Dictionary<string, string>();
            // These values are eight-digit numbers, unlike the "A0000…" articles in the other
            // accessory maps; for example, "STG3VAR" gives "10030325".
            mapping.Add("KTF2VAR", "10059757");
            mapping.Add("KTF3VAR", "10059758");
            mapping.Add("RTF3VAR", "10059759");
            mapping.Add("STG3VAR", "10030325");
            mapping.Add("STG3DIS", "10030332");
            _MappingDic.Add(DEFAULT_MAPPING_KEY, mapping);

            return _MappingDic;
        }
        #endregion

        #region Public Methods

        /// <summary>
        /// Internal, so only code in the same assembly can run this check, while GenerateArticle is
        /// public.
        /// </summary>
        internal static bool EvaluatePriceRequest(IParserInput request)
        {
            return orderCodesList.Contains(request.Ordercode);
        }

        public static string GenerateArticle(IParserInput request)
        {
            var result = string.Empty;

            // For example, Ordercode "KTF2VAR" returns "10059757", and a code outside the five
            // returns String.Empty.
            if (!MappingDic[DEFAULT_MAPPING_KEY].TryGetValue(request.Ordercode, out result))
            {
                return String.Empty;
            }

            return result;
        }

        /// <summary>
        /// Returns the static dictonary used for mapping the Serie-Input to a feature-article
        /// </summary>
        /// <returns>Static dictionary which maps the partnumber with the feature article</returns>
        public static Dictionary<string, string> GetMappingDictionary()
        {
            // Returns the concrete inner Dictionary instance, so callers can modify the live
            // mapping.
            return MappingDic[DEFAULT_MAPPING_KEY];
        }
        #endregion
    }
}
