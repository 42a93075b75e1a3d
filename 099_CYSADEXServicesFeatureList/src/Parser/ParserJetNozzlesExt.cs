using System;
using System.Collections.Generic;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// Parser for TJN features from ECData
    /// </summary>
    internal class ParserJetNozzlesExt : ParserBase
    {
        /// <summary>
        /// Requests static class should be constructed by calling members, never it's constructor automatically.
        ///     Making private the default constructor keeps this parser from being instantiated and used elsewhere than intended..
        /// </summary>
        private ParserJetNozzlesExt()
        {
        }

        /// <summary>
        /// Evaluate the parser request.
        /// </summary>
        /// <param name="request">Parser request</param>
        /// <returns>Return true if triggered for creating FeatureList, otherwise false.</returns>
        internal static bool EvaluateRequest(IParserInput request)
        {
            bool returnValue = false;

            // There is no Trim here, unlike Parse. Only the exact value "TJN", in any case, is
            // accepted.
            if (request.Serie.ToUpperInvariant() == "TJN")
            {
                returnValue = true;
            }
            else
            {
                returnValue = false;
            }

            return returnValue;
        }

        /// <summary>
        /// Generate Article from request
        /// </summary>
        /// <param name="request">Parser request</param>
        /// <returns>Return generated article</returns>
        internal static string GenerateArticle(IParserInput request)
        {
            string returnValue = string.Empty;

            if (request.Serie.ToUpperInvariant() == "TJN")
            {
                returnValue = "DETJN";
            }
            else
            {
                // Serie is appended as given, without trimming or upper-casing. Example: "abc"
                // gives "DEabc".
                returnValue = "DE" + request.Serie;
            }

            return returnValue;
        }

        /// <summary>
        /// Generate feature list
        /// </summary>
        /// <param name="request">Parser request</param>
        /// <returns>Return created dictionary. Null if list can not be created.</returns>
        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            // Unlike the fire damper parser, a non-TJN series returns null rather than an empty
            // dictionary.
            Dictionary<string, string> returnValue = null;

            try
            {
                if (request.Serie.Trim().ToUpperInvariant() == "TJN")
                {
                    returnValue = ParseTJN(request);
                }
            }
            catch (Exception e)
            {
                // Any mapping failure reaches the caller as ParserException, with no partial list.
                throw new ParserException(request, e);
            }

            return returnValue;
        }

        /// <summary>
        /// Generate external feature list for jet nozzles
        /// </summary>
        /// <param name="request">Parser request</param>
        /// <returns>Return created dictionary</returns>
        private static Dictionary<string, string> ParseTJN(IParserInput request)
        {
            Dictionary<string, string> featureListResult = new Dictionary<string, string>();

            // position
            Map("01.01", request.Parts, "DE02", ref featureListResult, "0");
            Map("01.02", request.Parts, "DE03", ref featureListResult, "0");

            // mounting form type
            Map("02.01", request.Parts, "DE1.14", ref featureListResult, true);

            // mounting form shape
            Map("02.02", request.Parts, "DE1.15", ref featureListResult, false);

            // air flow direction
            Map("03.01", request.Parts, "DE2", ref featureListResult, "0");

            // accessory
            Map("04.01", request.Parts, "DE3", ref featureListResult, "0");

            // connection type
            Map("05.01", request.Parts, "DE4", ref featureListResult, "0");

            // I00072 is always written with "1", independent of the request parts.
            Map("1", "I00072", ref featureListResult);

            return featureListResult;
        }

        /// <summary>
        /// Log helper
        /// </summary>
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserJetNozzlesExt).FullName);
    }
}
