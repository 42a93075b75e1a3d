/*
 * Handles the WG and WGK series: it builds an article number from the series and the 01.01 value,
 * then fills a feature dictionary from the request parts. Parse calls GenerateArticle and uses the
 * resulting article to choose one of four Parse methods. Each Parse method maps the same basic
 * parts and, except for A2, adds coating features according to the 04.01 value. Articles with no
 * matching Parse method give a null result rather than an empty dictionary.
 */
using NLog;
using System;
using System.Collections.Generic;
using System.Reflection;

namespace CYSADEX.Services.FeatureList.Parser
{
    class ParserWeatherLouvre : ParserBase
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserWeatherLouvre).FullName);
        private static readonly string LogTypeName = "ParserWeatherLouvre";

        private ParserWeatherLouvre() { }

        /// <summary>
        /// Accepts only WG and WGK, ignoring case. Unlike GenerateArticle, this test does not trim
        /// the series.
        /// </summary>
        internal static bool EvaluateRequest(IParserInput request)
        {
            switch (request.Serie.ToUpperInvariant())
            {
                case "WG":
                    return true;
                case "WGK":
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// For WG, a blank 01.01 value gives "DEWG", and any other value v gives "DEWG-v", e.g.
        /// "A2" gives "DEWG-A2". For WGK, "DEWGK-" is always prefixed. Any other series gives an
        /// empty string.
        /// </summary>
        internal static string GenerateArticle(IParserInput request)
        {
            string articleNumber = string.Empty;
            string articleDiscriminant = string.Empty;

            switch (request.Serie.Trim().ToUpperInvariant())
            {
                case "WG":
                    articleDiscriminant = ParserBase.GetErpAttributeValue("01.01", request.Parts, false);
                    if (string.IsNullOrWhiteSpace(articleDiscriminant))
                    {
                        articleNumber = "DEWG";
                    }
                    else
                    {
                        articleNumber = string.Concat("DEWG-", articleDiscriminant);
                    }
                    break;
                case "WGK":
                    articleDiscriminant = ParserBase.GetErpAttributeValue("01.01", request.Parts, true);
                    articleNumber = string.Concat("DEWGK-", articleDiscriminant);
                    break;
            }

            return articleNumber;
        }

        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            Dictionary<string, string> retVal = null;

            // This call sits outside the try block, so any exception it raises reaches the caller
            // unwrapped rather than as a ParserException.
            string parsingType = ParserWeatherLouvre.GenerateArticle(request);
            if (Log.IsDebugEnabled)
            {
                Log.Debug("{0}.{1} with discriminator={2}.", LogTypeName, MethodBase.GetCurrentMethod().Name, parsingType);
            }

            try
            {
                // An article with no case here, such as "DEWG-XY" or "DEWGK-A2", leaves retVal
                // null, and Parse returns null.
                switch (parsingType.ToUpperInvariant())
                {
                    case "DEWG":
                        retVal = ParserWeatherLouvre.ParseWG(request);
                        break;
                    case "DEWG-A2":
                        retVal = ParserWeatherLouvre.ParseWG_A2(request);
                        break;
                    case "DEWG-AL":
                        retVal = ParserWeatherLouvre.ParseWG_AL(request);
                        break;
                    case "DEWGK-AL":
                        retVal = ParserWeatherLouvre.ParseWGK_AL(request);
                        break;
                }
            }
            catch (Exception e)
            {
                throw new ParserException(request, e);
            }

            return retVal;
        }

        /// <summary>
        /// Maps the basic parts, then adds the coating. Only coating "0" (no extra features) and
        /// "P1" are accepted, and any other value throws NotSupportedException.
        /// </summary>
        private static Dictionary<string, string> ParseWG(IParserInput request)
        {
            Dictionary<string, string> retVal = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE17", ref retVal, "0");
            Map("01.03", request.Parts, "DE08", ref retVal, "0");
            Map("02.01", request.Parts, "DE1.10", ref retVal, true);
            Map("02.02", request.Parts, "DE1.11", ref retVal, true);
            Map("03.01", request.Parts, "DE2.1", ref retVal, "0");

            string coating = GetErpAttributeValue("04.01", request.Parts, "0");
            Map(coating, "DE4", ref retVal);

            switch (coating)
            {
                case "0":
                    break;
                case "P1":
                    // Strips a "RAL" prefix and spaces, so "ral 9010" gives "9010". That text is
                    // stored as DE5.1 and converted to an integer to look up the gloss level for
                    // DE5. A value that is not a number makes Convert.ToInt32 throw
                    // FormatException.
                    string ral = GetErpAttributeValue("04.02", request.Parts, true).ToUpper().Replace("RAL", "").Trim();
                    Map(ral, "DE5.1", ref retVal);
                    Map(GetRalGlossLevel(Convert.ToInt32(ral)), "DE5", ref retVal);
                    break;
                default:
                    throw new NotSupportedException();
            }

            return retVal;
        }

        /// <summary>
        /// Same as ParseWG, but also accepts S2, which copies part 04.03 into DE5.7, and S3, which
        /// adds no extra feature.
        /// </summary>
        private static Dictionary<string, string> ParseWG_AL(IParserInput request)
        {
            Dictionary<string, string> retVal = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE17", ref retVal, "0");
            Map("01.03", request.Parts, "DE08", ref retVal, "0");
            Map("02.01", request.Parts, "DE1.10", ref retVal, true);
            Map("02.02", request.Parts, "DE1.11", ref retVal, true);
            Map("03.01", request.Parts, "DE2.1", ref retVal, "0");

            string coating = GetErpAttributeValue("04.01", request.Parts, "0");
            Map(coating, "DE4", ref retVal);

            switch (coating)
            {
                case "0":
                    break;
                case "P1":
                    string ral = GetErpAttributeValue("04.02", request.Parts, true).ToUpper().Replace("RAL", "").Trim();
                    Map(ral, "DE5.1", ref retVal);
                    Map(GetRalGlossLevel(Convert.ToInt32(ral)), "DE5", ref retVal);
                    break;
                case "S2":
                    Map(GetErpAttributeValue("04.03", request.Parts, true), "DE5.7", ref retVal);
                    break;
                case "S3":
                    break;
                default:
                    throw new NotSupportedException();
            }

            return retVal;
        }

        /// <summary>
        /// Maps only the basic parts and reads no coating, so any 04.01 value is ignored for this
        /// article.
        /// </summary>
        private static Dictionary<string, string> ParseWG_A2(IParserInput request)
        {
            Dictionary<string, string> retVal = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE17", ref retVal, "0");
            Map("01.03", request.Parts, "DE08", ref retVal, "0");
            Map("02.01", request.Parts, "DE1.10", ref retVal, true);
            Map("02.02", request.Parts, "DE1.11", ref retVal, true);
            Map("03.01", request.Parts, "DE2.1", ref retVal, "0");

            return retVal;
        }

        /// <summary>
        /// Differs from ParseWG_AL in two ways: part 01.02 goes to DE02 instead of DE17, and S3 is
        /// not accepted, so it throws NotSupportedException.
        /// </summary>
        private static Dictionary<string, string> ParseWGK_AL(IParserInput request)
        {
            Dictionary<string, string> retVal = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE02", ref retVal, "0");
            Map("01.03", request.Parts, "DE08", ref retVal, "0");
            Map("02.01", request.Parts, "DE1.10", ref retVal, true);
            Map("02.02", request.Parts, "DE1.11", ref retVal, true);
            Map("03.01", request.Parts, "DE2.1", ref retVal, "0");

            string coating = GetErpAttributeValue("04.01", request.Parts, "0");
            Map(coating, "DE4", ref retVal);

            switch (coating)
            {
                case "0":
                    break;
                case "P1":
                    string ral = GetErpAttributeValue("04.02", request.Parts, true).ToUpper().Replace("RAL", "").Trim();
                    Map(ral, "DE5.1", ref retVal);
                    Map(GetRalGlossLevel(Convert.ToInt32(ral)), "DE5", ref retVal);
                    break;
                case "S2":
                    Map(GetErpAttributeValue("04.03", request.Parts, true), "DE5.7", ref retVal);
                    break;
                default:
                    throw new NotSupportedException();
            }

            return retVal;
        }
    }
}
