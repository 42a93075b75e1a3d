using System;
using System.Collections.Generic;
using CYSADEX.Services.FeatureList.Serie;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// Handles series TX and TS only. Other series give false from EvaluateRequest and null from
    /// Parse.
    /// </summary>
    internal class ParserLabControlSilencers : ParserBase
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserLabControlSilencers).FullName);

        private ParserLabControlSilencers() { }

        /// <summary>
        /// Check that this parser can parse the specified request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns><c>true</c> if the request can be parsed, <c>false</c> otherwise.</returns>
        /// <remarks>Don't call this method directly. Use <see cref="ParserFactory.CanParseRequest"/> instead.</remarks>
        internal static bool EvaluateRequest(IParserInput request)
        {
            var canParse = false;

            // Trimmed and upper-cased before matching; a null Serie throws.
            switch (request.Serie.Trim().ToUpperInvariant())
            {
                case "TX":
                    canParse = true;
                    break;

                case "TS":
                    canParse = true;
                    break;
            }

            return canParse;
        }

        /// <summary>
        /// Parse a request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The dictionary containing the complement fields.</returns>
        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            // Stays null for any series other than TX or TS, so callers get null rather than an
            // empty dictionary. Exceptions from the builders are rethrown wrapped in
            // ParserException.
            Dictionary<string, string> result = null;

            try
            {
                switch (request.Serie.Trim().ToUpperInvariant())
                {
                    case "TX":
                        result = ParseTX(request);
                        break;

                    case "TS":
                        result = ParseTS(request);
                        break;

                    default:
                        // Nothing to do just default return value. 
                        break;
                }
            }
            catch (Exception e)
            {
                throw new ParserException(request, e);
            }

            return result;
        }

        // Creates complements for TS series.
        private static Dictionary<string, string> ParseTS(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            // TS feeds attribute 02.01 into the single key DE1.14.
            Map("02.01", request.Parts, "DE1.14", ref result, isPartNumberDimenstioned: true);

            return result;
        }

        private static Dictionary<string, string> ParseTX(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            // TX spreads attribute 02.01 over two keys; the list DE1.10, DE1.11 is passed to
            // MapSizes in this order.
            MapSizes("02.01", request.Parts, new List<string>{"DE1.10", "DE1.11"}, ref result);

            return result;
        }
    }
}
