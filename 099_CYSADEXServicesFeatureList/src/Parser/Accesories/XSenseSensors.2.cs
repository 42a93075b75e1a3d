using System.Collections.Generic;
using CYSADEX.Services.FeatureList;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser.Accesories
{
    /// <devdoc>
    /// Mapping orderocode <=> article for FSL related accessories
    /// </devdoc>
    class XSenseSensors : ParserBase
    {
        private static readonly NLog.ILogger Log = LogManager.GetLogger(typeof(XSenseSensors).FullName);

        /// <summary>
        /// Determines whether the ordercode is contained in mapping dictionary
        /// </summary>
        /// <returns>
        ///   <c>true</c> if [is price request] [the specified ordercode]; otherwise, <c>false</c>.
        /// </returns>
        public static bool EvaluatePriceRequest(IParserInput request)
        {
            // The match is on the order code, not the series. A null order code throws here.
            return _knownOrdercodes.ContainsKey(request.Ordercode);
        }

        /// <summary>
        /// X-SENS-CO2-EXH is known but carries no article. It passes EvaluatePriceRequest, and
        /// GenerateArticle then returns null for it rather than an empty string.
        /// </summary>
        static Dictionary<string, string> _knownOrdercodes = new Dictionary<string, string>
        {
            {"X-SENS-SPLITTER", "A00000027528"},
            {"X-SENS-TEMP-PT1000", "A00000027530"},
            {"X-SENS-TEMP-RH-EXH", "A00000027537"},
            {"X-SENS-VOC-EXH", "A00000031935"},
            {"X-SENS-CO2-EXH", null},
            {"X-SENS-CO2-RH", "A00000053260"},
            {"X-SENS-PIR-SM", "A00000053264"},
            {"X-SENS-PIR-FM", "A00000053265"},
            {"X-SENS-DEWPT", "A00000064985"}
        };


        /// <summary>
        /// Generates the article number based on configured mapping dictionary
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns></returns>
        public static string GenerateArticle(IParserInput request)
        {
            // Unknown order codes give an empty string. A known code returns its stored value,
            // which may be null.
            return !_knownOrdercodes.TryGetValue(request.Ordercode, out var article) ? string.Empty : article;
        }
    }
}
