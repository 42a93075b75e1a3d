/*
 * Builds an article code and a DE-keyed attribute dictionary from a request's Parts for two
 * series, PKV2 and AWS_DID614. EvaluateRequest, GenerateArticle and Parse each switch on the
 * request's series. Parse trims it first, sends the request to one private routine and rethrows
 * any exception as a ParserException carrying the request. Each routine fills a new dictionary
 * through the inherited Map, MapSizes, GetErpAttributeValue and GetSurfaceOptions helpers.
 */
using NLog;
using System;
using System.Collections.Generic;

namespace CYSADEX.Services.FeatureList.Parser
{
    internal class ParserAirWaterSystemsExt : ParserBase
    {
        /// <summary>
        ///     NLog Logger instance.
        /// </summary>
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserAirWaterSystemsExt).FullName);

        private ParserAirWaterSystemsExt()
        {
        }

        /// <summary>
        /// PKV2 qualifies only when 05.01 yields null or an empty string, and AWS_DID614 always
        /// qualifies. Any other series, or one with surrounding spaces since nothing is trimmed,
        /// returns false.
        /// </summary>
        internal static bool EvaluateRequest(IParserInput request)
        {
            var result = false;

            switch (request.Serie.ToUpperInvariant())
            {
                case "PKV2":
                    result = string.IsNullOrEmpty(GetErpAttributeValue("05.01", request.Parts));
                    break;

                case "AWS_DID614":
                    result = true;
                    break;
            }

            return result;
        }

        /// <summary>
        /// The two known series drop part of their name: PKV2 gives "DEPKV" and AWS_DID614 gives
        /// "DEDID614". Others are "DE" plus Serie unchanged.
        /// </summary>
        internal static string GenerateArticle(IParserInput request)
        {
            var result = string.Empty;

            switch (request.Serie.ToUpperInvariant())
            {
                case "PKV2":
                    result = "DE" + "PKV";
                    break;

                case "AWS_DID614":
                    result = "DE" + "DID614";
                    break;
                default:
                    result = "DE" + request.Serie;
                    break;
            }
            return result;
        }

        /// <summary>
        ///     Parse request.(PKV2...)
        /// </summary>
        /// <param name="request">Request to parse</param>
        /// <returns>EO attributes in a dictionary</returns>
        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            Dictionary<string, string> result = null;

            try
            {
                // Returns null when the trimmed, upper-cased series is neither PKV2 nor
                // AWS_DID614.
                switch (request.Serie.Trim().ToUpperInvariant())
                {
                    case "PKV2":
                        result = ParsePKV(request);
                        break;

                    case "AWS_DID614":
                        result = ParseAWS_DID614(request);
                        break;
                }
            }
            catch (Exception ex)
            {
                throw new ParserException(request, ex);
            }

            return result;
        }

        private static Dictionary<string, string> ParsePKV(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            // Copy Power type
            Map(@"01.01", request.Parts, @"DE01", ref result, "0");

            // Copy Application
            Map(@"01.02", request.Parts, @"DE02", ref result, "0");

            // Coy Approval option
            Map(@"01.03", request.Parts, @"DE03", ref result, true);

            // Copy swich
            Map(@"01.04", request.Parts, @"DE04", ref result, "0");

            Map(@"02.01", request.Parts, @"DE1.12", ref result, true);
            Map(@"02.02", request.Parts, @"DE1.10", ref result, true);
            Map(@"02.03", request.Parts, @"DE1.11", ref result, true);

            // Reads 01.02 again, passing "0" as the last argument, only to choose the number given
            // to GetSurfaceOptions: "L" selects 9010 and any other value selects 9005.
            var ral = GetErpAttributeValue("01.02", request.Parts, "0");
            var defaultRal = ral == "L" ? 9010 : 9005;

            // Copy Surface Options
            var surface = GetSurfaceOptions(request, "03.01", "03.02", defaultRal);

            // Unlike the X-GRILLE routines, surface, gloss level and RAL code are written here
            // with no collapsing case.
            Map(surface.Surface, @"DE4", ref result);
            Map(surface.GlossLevel, @"DE5", ref result);
            Map(surface.RalCode, @"DE5.1", ref result);

            // Copy Miscellaneous section
            Map(@"04.01", request.Parts, @"DE6", ref result, "0");

            return result;
        }

        private static Dictionary<string, string> ParseAWS_DID614(IParserInput request)
        {
            // AWS DID 614 process only
            var result = new Dictionary<string, string>();

            // Copy Power type
            Map(@"01.01", request.Parts, @"DE01", ref result, "0");

            // Copy Application
            Map(@"01.02", request.Parts, @"DE02", ref result, true);

            // Coy Approval option
            Map(@"01.03", request.Parts, @"DE03", ref result, true);

            // Copy switch
            Map(@"01.04", request.Parts, @"DE04", ref result, true);

            // Copy switch
            Map(@"01.05", request.Parts, @"DE07", ref result, "0");

            // Copy Air Handling Size
            MapSizes(@"02.01", request.Parts, new List<string>() { "DE1.12", "DE1.11" }, ref result);

            // Copy Total Height
            Map(@"02.02", request.Parts, @"DE1.15", ref result, true);

            // Copy Surface Options
            var surface = GetSurfaceOptions(request, "03.01", "03.02", 9010);

            Map(surface.Surface, @"DE4", ref result);
            Map(surface.GlossLevel, @"DE5", ref result);
            Map(surface.RalCode, @"DE5.1", ref result);

            // Copy Miscellaneous section
            Map(@"04.01", request.Parts, @"DE6.1", ref result, "0");

            // Copy EEI infos
            Map(@"05.01", request.Parts, @"A00147", ref result, "0");

            Map(@"06.01", request.Parts, @"A00148", ref result, "0");

            // 06.02 and 07.02 are read as raw strings so that a decimal comma can become a point
            // before mapping, e.g. "1,5" is stored as "1.5". A null, empty or whitespace value
            // adds no A00149 or A00151 entry.
            var qNominative = GetErpAttributeValue(@"06.02", request.Parts);

            if (!string.IsNullOrWhiteSpace(qNominative))
            {
                Map(qNominative.Replace(",", "."), @"A00149", ref result);
            }

            Map(@"07.01", request.Parts, @"A00150", ref result, "0");

            // Same comma-to-point handling as 06.02, stored under A00151.
            var pNominative = GetErpAttributeValue(@"07.02", request.Parts);

            if (!string.IsNullOrWhiteSpace(pNominative))
            {
                Map(pNominative.Replace(",", "."), @"A00151", ref result);
            }

            Map(@"08.01", request.Parts, @"A00152", ref result, "0");

            return result;
        }
    }
}
