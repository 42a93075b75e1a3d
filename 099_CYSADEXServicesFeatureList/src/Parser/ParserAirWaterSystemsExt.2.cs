using NLog;
using System;
using System.Collections.Generic;

namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// Static-only parser for air-water units; it is reached through the class name and never
    /// instantiated.
    /// </summary>
    internal class ParserAirWaterSystemsExt : ParserBase
    {
        //get logger instance
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserAirWaterSystemsExt).FullName);

        /// <summary>
        /// CONSTRUCTOR -> internaly unused to make this class non-instantiable
        /// </summary>
        private ParserAirWaterSystemsExt()
        {
        }

        /// <summary>
        /// checks if parsing is supported for given request
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        internal static bool EvaluateRequest(IParserInput request)
        {
            switch (request.Serie.ToUpperInvariant())
            {
                // PKV2 is supported only when 05.01 is empty or missing; any answer there rejects
                // the request.
                case "PKV2": return string.IsNullOrEmpty(ParserBase.GetErpAttributeValue("05.01", request.Parts, false));
                case "AWS_DID614":
                    return true;
                default: return false;
            }
        }

        /// <summary>
        /// returns plugin's subassembly article number given the request
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        internal static string GenerateArticle(IParserInput request)
        {
            string article = string.Empty;
            // Not trimmed, unlike Parse, so padded series text falls to the default article.
            switch (request.Serie.ToUpperInvariant())
            {
                case "PKV2":
                    // The article drops the "2" from the series name, giving "DEPKV".
                    article = "DE" + "PKV";
                    break;

                case "AWS_DID614":
                    article = "DE" + "DID614";
                    break;

                default:
                    article = "DE" + request.Serie;
                    break;
            }
            return article;
        }

        /// <summary>
        /// returns a model (attribute dependencies) dictionary that are supported by the plugin
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            // Remains null for a series with no parse branch.
            Dictionary<string, string> model = null;
            try
            {
                switch (request.Serie.Trim().ToUpperInvariant())
                {
                    case "PKV2":
                        model = ParsePKV(request);
                        break;

                    case "AWS_DID614":
                        model = ParseAWS_DID614(request);
                        break;
                }
            }
            catch (Exception exception)
            {
                throw new ParserException(request, exception);
            }

            return model;
        }

        private static Dictionary<string, string> ParsePKV(IParserInput request)
        {
            Dictionary<string, string> model = new Dictionary<string, string>();

            ParserBase.Map("01.01", request.Parts, "DE01", ref model, "0"); // 1 - Article Number
            ParserBase.Map("01.02", request.Parts, "DE02", ref model, "0"); // 2 - Type of air take/air exit (classical design/low height type)
            ParserBase.Map("01.03", request.Parts, "DE03", ref model, true); // 3 - Factory installation
            ParserBase.Map("01.04", request.Parts, "DE04", ref model, "0"); // 4 - Rain protection floor

            ParserBase.Map("02.01", request.Parts, "DE1.12", ref model, true); // 1.12 - Dimension 2: length
            ParserBase.Map("02.02", request.Parts, "DE1.10", ref model, true); // 1.10 - Dimension 3: depth
            ParserBase.Map("02.03", request.Parts, "DE1.11", ref model, true); // 1.11 - Dimension 1: height

            // The default colour follows the air take type: "L" recommends RAL 9010, anything
            // else, including a missing answer, recommends 9005.
            int ralRecommendation = ParserBase.GetErpAttributeValue("01.02", request.Parts, "0") == "L" ? 9010 : 9005;
            ParserBase.SurfaceOptions surfaceOptions = ParserBase.GetSurfaceOptions(request, "03.01", "03.02", ralRecommendation); // 03.01 - Surface; 03.02 - Surface Colour Code
            ParserBase.Map(surfaceOptions.Surface, "DE4", ref model); // 4 - Palett colour and PVG colour
            ParserBase.Map(surfaceOptions.GlossLevel, "DE5", ref model); // 5 - Glossiness
            ParserBase.Map(surfaceOptions.RalCode, "DE5.1", ref model); // 5 - Surface RAL Code

            ParserBase.Map("04.01", request.Parts, "DE6", ref model, "0");   // 6 - Perforated surface

            return model;
        }

        private static Dictionary<string, string> ParseAWS_DID614(IParserInput request)
        {
            Dictionary<string, string> model = new Dictionary<string, string>();

            ParserBase.Map("01.01", request.Parts, "DE01", ref model, "0"); // DE01 - Article Number
            ParserBase.Map("01.02", request.Parts, "DE02", ref model, true); // DE02 - System type
            ParserBase.Map("01.03", request.Parts, "DE03", ref model, true); // DE03 - Installation
            ParserBase.Map("01.04", request.Parts, "DE04", ref model, true); // DE04 - Rain protection
            ParserBase.Map("01.05", request.Parts, "DE07", ref model, "0"); // DE07 - Perforated metal

            // One size answer fills two characteristics, in the order of the key list.
            ParserBase.MapSizes("02.01", request.Parts, new List<string>() { "DE1.12", "DE1.11" }, ref model); // DE1.12 - Dimensions heigh; DE1.11 - Dimension width
            ParserBase.Map("02.02", request.Parts, "DE1.15", ref model, true); // DE1.15 - Length

            ParserBase.SurfaceOptions surfaceOptions = ParserBase.GetSurfaceOptions(request, "03.01", "03.02", 9010); // DE4 - Surface; DE5 - Gloss level
            ParserBase.Map(surfaceOptions.Surface, "DE4", ref model);
            ParserBase.Map(surfaceOptions.GlossLevel, "DE5", ref model);
            ParserBase.Map(surfaceOptions.RalCode, "DE5.1", ref model);

            ParserBase.Map("04.01", request.Parts, "DE6.1", ref model, "0"); // DE06.1 - Mounting rail

            // DE09 - 1st additional equipment connection stub
            ParserBase.Map("05.01", request.Parts, "A00147", ref model, "0");

            // DE10 - 2nd additional equipment connection stub
            ParserBase.Map("06.01", request.Parts, "A00148", ref model, "0");
            // The accessory value is optional and only mapped when present; a decimal comma is
            // turned into a point, e.g. "1,5" becomes "1.5".
            var accessoryValue = ParserBase.GetErpAttributeValue("06.02", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(accessoryValue))
            {
                ParserBase.Map(accessoryValue.Replace(",", "."), "A00149", ref model);
            }

            // DE11 - 3rd additional equipment connection stub 1
            ParserBase.Map("07.01", request.Parts, "A00150", ref model, "0");
            accessoryValue = ParserBase.GetErpAttributeValue("07.02", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(accessoryValue))
            {
                ParserBase.Map(accessoryValue.Replace(",", "."), "A00151", ref model);
            }

            // DE12 - 3rd additional equipment connection stub 2
            ParserBase.Map("08.01", request.Parts, "A00152", ref model, "0");

            return model;
        }
    }
}
