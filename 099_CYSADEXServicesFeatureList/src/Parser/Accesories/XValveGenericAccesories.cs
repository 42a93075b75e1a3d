/*
 * Maps twenty X-VALVE accessory order codes to article numbers, keyed on request.Ordercode.
 * EvaluatePriceRequest checks the code against orderCodesList. GenerateArticle looks it up in a
 * static dictionary that CreateMappingDic builds on the first read of MappingDic and stores under
 * DEFAULT_MAPPING_KEY; it returns String.Empty when there is no entry. The list and the dictionary
 * hold the same twenty codes, so the two methods agree for every non-null code.
 * GetMappingDictionary hands out the inner dictionary itself rather than a copy.
 */
using System;
using System.Collections.Generic;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser.Accesories
{
    public class XValveGenericAccesories : ParserBase
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(XValveGenericAccesories).FullName);

        private static Dictionary<string, Dictionary<string, string>> _MappingDic = null;
        /// <summary>
        /// Returns the cached dictionary, creating it through CreateMappingDic only when
        /// _MappingDic is still null.
        /// </summary>
        private static Dictionary<string, Dictionary<string, string>> MappingDic
        {
            get
            {
                return (_MappingDic != null) ? _MappingDic : (_MappingDic = CreateMappingDic());
            }
        }

        #region Field

        /// <summary>
        /// X-VALVE-MOD-KP-MD15-Q-J6, X-VALVE-MOD-KP-MD15-RZ-J6, X-VALVE-ANA-KP-MD15-Q, X-VALVE-ANA-BE-SZ, X-VALVE-ANA-KP-MD15-RZ, X-VALVE-MP-BE-MPL,
        /// KP-Q-30/210, KP-Q-150/700, KP-Q-200/1300, KP-Q-250/1800, BE-C2-15, BE-C2-20, BE-C4-15, BE-C4-20, KP-RZ-15-02, KP-RZ-15-04,
        /// KP-RZ-15-06, KP-RZ-15-10 KP-RZ-15-25, KP-RZ-20-40 -generic accessories</summary>
        private static List<string> orderCodesList = new List<string>() { "X-VALVE-MOD-KP-MD15-Q-J6",
            "X-VALVE-MOD-KP-MD15-RZ-J6", "X-VALVE-ANA-KP-MD15-Q", "X-VALVE-ANA-BE-SZ", "X-VALVE-ANA-KP-MD15-RZ",
            "X-VALVE-MP-BE-MPL", "KP-Q-30-210", "KP-Q-150-700" , "KP-Q-200-1300" , "KP-Q-250-1800" , "BE-C2-15",
            "BE-C2-20" , "BE-C4-15" , "BE-C4-20" , "KP-RZ-15-02" , "KP-RZ-15-04" , "KP-RZ-15-06" ,"KP-RZ-15-10" , "KP-RZ-15-25" , "KP-RZ-20-40" };

        #endregion

        #region Public Methods

        /// <summary>
        /// Codes must be in hyphenated form, such as "KP-Q-30-210". The slash spelling
        /// "KP-Q-30/210" used in the field summary matches no entry, so it returns false.
        /// </summary>
        internal static bool EvaluatePriceRequest(IParserInput request)
        {
            return orderCodesList.Contains(request.Ordercode);
        }

        public static string GenerateArticle(IParserInput request)
        {
            var result = string.Empty;

            // An unknown code such as "KP-Q-30/210" falls through to String.Empty. A null
            // Ordercode does not, because TryGetValue throws ArgumentNullException first.
            if (!MappingDic[DEFAULT_MAPPING_KEY].TryGetValue(request.Ordercode, out result))
            {
                return String.Empty;
            }

            return result;
        }
        #endregion

        #region Private methods

        /// <summary>
        /// Every key added here must also be in orderCodesList, and the reverse, for the two public
        /// methods to agree. A repeated key makes Add throw on the first MappingDic read.
        /// </summary>
        private static Dictionary<string, Dictionary<string, string>> CreateMappingDic()
        {
            _MappingDic = new Dictionary<string, Dictionary<string, string>>();

            var mapping = new Dictionary<string, string>();
            // For example, Ordercode "X-VALVE-MOD-KP-MD15-Q-J6" resolves to article
            // "A00000073472".
            mapping.Add("X-VALVE-MOD-KP-MD15-Q-J6", "A00000073472");
            mapping.Add("X-VALVE-MOD-KP-MD15-RZ-J6", "A00000073470");
            mapping.Add("X-VALVE-ANA-KP-MD15-Q", "A00000078911");
            mapping.Add("X-VALVE-ANA-BE-SZ", "A00000078750");
            mapping.Add("X-VALVE-ANA-KP-MD15-RZ", "A00000069590");
            mapping.Add("X-VALVE-MP-BE-MPL", "A00000072101");
            mapping.Add("KP-Q-30-210", "A00000080015");
            mapping.Add("KP-Q-150-700", "A00000078346");
            mapping.Add("KP-Q-200-1300", "A00000078760");
            mapping.Add("KP-Q-250-1800", "A00000078761");
            mapping.Add("BE-C2-15", "A00000054242");
            mapping.Add("BE-C2-20", "A00000078754");
            mapping.Add("BE-C4-15", "A00000078751");
            mapping.Add("BE-C4-20", "A00000078752");
            mapping.Add("KP-RZ-15-02", "A00000078755");
            mapping.Add("KP-RZ-15-04", "A00000069591");
            mapping.Add("KP-RZ-15-06", "A00000078756");
            mapping.Add("KP-RZ-15-10", "A00000069592");
            mapping.Add("KP-RZ-15-25", "A00000078757");
            mapping.Add("KP-RZ-20-40", "A00000078758");
            _MappingDic.Add(DEFAULT_MAPPING_KEY, mapping);

            return _MappingDic;
        }

        /// <summary>
        /// Returns the static dictonary used for mapping the Serie-Input to a feature-article
        /// </summary>
        /// <returns>Static dictionary which maps the partnumber with the feature article</returns>
        public static Dictionary<string, string> GetMappingDictionary()
        {
            // Returns the live dictionary that GenerateArticle reads, not a copy.
            return MappingDic[DEFAULT_MAPPING_KEY];
        }
        #endregion
    }
}
