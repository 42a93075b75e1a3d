namespace CYSADEX.Services.FeatureList.Parser
{
    using System;
    using System.Collections.Generic;

    /// <summary>
    /// Class Parser for jet nozzle products
    /// </summary>
    internal class ParserJetNozzlesExt : ParserBase
    {
        /// <summary>
        /// NLog logger object
        /// </summary>
        private static readonly NLog.ILogger Log = NLog.LogManager.GetLogger(typeof(ParserJetNozzlesExt).FullName);

        /// <summary>
        /// Private constructor to prevent instantiation.
        /// </summary>
        private ParserJetNozzlesExt()
        {
        }

        /// <summary>
        /// Evaluates the request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>System.Boolean.</returns>
        internal static bool EvaluateRequest(IParserInput request)
        {
            var result = false;
            // This test does not trim, unlike Parse, so " TJN" is rejected here even though Parse
            // would accept it.
            if (request.Serie.ToUpperInvariant() == "TJN")
            {
                result = true;
            }
            else
            {
                result = false;
            }

            return result;
        }

        /// <summary>
        /// Generates the article.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>System.String.</returns>
        internal static string GenerateArticle(IParserInput request)
        {
            var result = string.Empty;
            if (request.Serie.ToUpperInvariant() == "TJN")
            {
                result = "DETJN";
            }
            else
            {
                // With EvaluateRequest gating on TJN, this branch is only reached if
                // GenerateArticle is called without that check. The series is then used as given,
                // without upper-casing.
                result = "DE" + request.Serie;
            }

            return result;
        }

        /// <summary>
        /// Parses the specified request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>Dictionary&lt;System.String, System.String&gt;.</returns>
        /// <exception cref="ParserException">
        /// </exception>
        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            // A series other than TJN returns null here, whereas the fire damper parser returns an
            // empty dictionary.
            Dictionary<string, string> result = null;

            try
            {
                if (request.Serie.Trim().ToUpperInvariant() == "TJN")
                {
                    result = ParseTJN(request);
                }
            }
            catch (Exception ex)
            {
                throw new ParserException(request, ex);
            }

            return result;
        }

        /// <summary>
        /// Parses the TJN.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>Dictionary&lt;System.String, System.String&gt;.</returns>
        private static Dictionary<string, string> ParseTJN(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE02", ref result, "0");
            Map("01.02", request.Parts, "DE03", ref result, "0");
            Map("02.01", request.Parts, "DE1.14", ref result, true);
            // Only this position passes false to Map, unlike the true used for 02.01.
            Map("02.02", request.Parts, "DE1.15", ref result, false);
            Map("03.01", request.Parts, "DE2", ref result, "0");
            Map("04.01", request.Parts, "DE3", ref result, "0");
            Map("05.01", request.Parts, "DE4", ref result, "0");
            // I00072 is always set to "1" for TJN, independent of the order code.
            Map("1", "I00072", ref result);

            return result;
        }
    }
}
