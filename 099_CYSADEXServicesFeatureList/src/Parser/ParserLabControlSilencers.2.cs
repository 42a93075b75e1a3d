/*
 * Handles the silencer series TX and TS; EvaluateRequest and Parse both trim and upper-case the
 * series, so " tx " counts as TX. Parse sends TS to a builder that maps attribute 02.01 to DE1.14,
 * and TX to one that hands 02.01 to the base MapSizes helper with the target keys DE1.10 and
 * DE1.11. Exceptions inside Parse come back wrapped in ParserException.
 */
using System;
using System.Collections.Generic;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser
{
    internal class ParserLabControlSilencers : ParserBase
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserLabControlSilencers).FullName);

        private ParserLabControlSilencers()
        {
        }

        internal static Boolean EvaluateRequest(IParserInput request)
        {
            Boolean result = false;
            // A null series throws here; unlike Parse, EvaluateRequest has no catch that wraps the
            // exception.
            switch (request.Serie.Trim().ToUpperInvariant())
            {
                case "TX":
                    result = true;
                    break;
                case "TS":
                    result = true;
                    break;
                default:
                    break;
            }
            return result;
        }

        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            // Stays null for any other series, so callers receive null rather than an empty
            // dictionary.
            Dictionary<string, string> article = null;

            try
            {
                switch (request.Serie.Trim().ToUpperInvariant())
                {
                    case "TX":
                        article = ParseTX(request);
                        break;
                    case "TS":
                        article = ParseTS(request);
                        break;
                    default:
                        break;
                }
            }
            catch (Exception excp)
            {
                throw new ParserException(request, excp);
            }

            return article;
        }

        private static Dictionary<string, string> ParseTS(IParserInput request)
        {
            Dictionary<string, string> article = new Dictionary<string, string>();
            Map("02.01", request.Parts, "DE1.14", ref article, true);
            return article;
        }

        private static Dictionary<string, string> ParseTX(IParserInput request)
        {
            Dictionary<string, string> article = new Dictionary<string, string>();
            // One source attribute is paired with two target keys.
            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11" }, ref article);
            return article;
        }
    }
}
