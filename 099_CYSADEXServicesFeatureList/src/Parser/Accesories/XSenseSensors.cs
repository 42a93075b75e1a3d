using System;
using System.Collections.Generic;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser.Accesories
{
    /// <summary>
    /// Parser for X-SENSE sensors, matched on Ordercode. One dictionary serves as both the accepted
    /// list and the mapping, so the two cannot drift apart.
    /// </summary>
    public class XSenseSensors : ParserBase
    {
        #region Field

        /// <summary>
        /// All known ordercodes of X-SENSE sensors
        /// </summary>
        private static Dictionary<string, string> _knownOrdercodes = new Dictionary<string, string>()
        {
            { "X-SENS-SPLITTER", "A00000027528" },
            { "X-SENS-TEMP-PT1000", "A00000027530" },
            { "X-SENS-TEMP-RH-EXH", "A00000027537" },
            { "X-SENS-VOC-EXH", "A00000031935" },
            { "X-SENS-CO2-EXH", "A00000074341" },
            { "X-SENS-CO2-RH", "A00000053260" },
            { "X-SENS-PIR-SM", "A00000053264" },
            { "X-SENS-PIR-FM", "A00000053265" },
            { "X-SENS-DEWPT", "A00000064985" }
        };

        #endregion

        #region Public Methods

        public static bool EvaluatePriceRequest(IParserInput request)
        {
            // ContainsKey throws ArgumentNullException for a null Ordercode rather than returning
            // false.
            return _knownOrdercodes.ContainsKey(request.Ordercode);
        }

        public static string GenerateArticle(IParserInput request)
        {
            if (!_knownOrdercodes.TryGetValue(request.Ordercode, out var article))
            {
                return String.Empty;
            }

            return article;
        }

        /// <summary>
        /// Returns the static dictonary used for mapping the Serie-Input to a feature-article
        /// </summary>
        /// <returns>Static dictionary which maps the partnumber with the feature article</returns>
        public static Dictionary<string, string> GetMappingDictionary()
        {
            // Hands out the static dictionary itself, not a copy.
            return _knownOrdercodes;
        }

        #endregion
    }
}
