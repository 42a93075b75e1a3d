using NLog;
using System;
using System.Collections.Generic;

namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// Static-only parser for filter units; reached through the class name and never instantiated.
    /// </summary>
    internal class ParserFilterAirDiffuserExt : ParserBase
    {
        //get logger instance
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserFilterAirDiffuserExt).FullName);

        /// <summary>
        /// CONSTRUCTOR -> internaly unused to make this class non-instantiable
        /// </summary>
        private ParserFilterAirDiffuserExt()
        {
        }

        /// <summary>
        /// checks if parsing is supported for given request
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        internal static bool EvaluateRequest(IParserInput request)
        {
            bool result = false;
            string serie = request.Serie.ToUpperInvariant();

            switch (serie)
            {
                case "TFW":
                case "TFM":
                case "TFP":
                    result = true;
                    break;
                case "TFC":
                    // Ordercode must be non-null for TFC requests, or ToUpperInvariant throws.
                    string ordercode = request.Ordercode.ToUpperInvariant();
                    // TFC is rejected when the order code mentions AIRNAMIC or starts with one of
                    // the three "-STA" prefixes; all other TFC codes are accepted.
                    result = !(ordercode.Contains("AIRNAMIC") || ordercode.StartsWith("TFC-SC-STA") || ordercode.StartsWith("TFC-TC-STA") || ordercode.StartsWith("TFC-SR-STA"));
                    break;
                default:
                    break;
            }
            return result;
        }

        /// <summary>
        /// Returns a model (attribute dependencies) dictionary with the supported attributes
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            // Stays null for a series with no parse branch.
            Dictionary<string, string> model = null;

            try
            {
                switch (request.Serie.Trim().ToUpperInvariant())
                {
                    case "TFC":
                        model = ParseTFC(request);
                        break;

                    case "TFM":
                        model = ParseTFM(request);
                        break;

                    case "TFP":
                        model = ParseTFP(request);
                        break;

                    case "TFW":
                        model = ParseTFW(request);
                        break;
                }
            }
            catch (Exception exception)
            {
                throw new ParserException(request, exception);
            }

            return model;
        }

        private static Dictionary<string, string> ParseTFC(IParserInput request)
        {
            Dictionary<string, string> model = new Dictionary<string, string>();
            ParserBase.Map("01.01", request.Parts, "DE02", ref model, true); // 02 - Profile; 
            ParserBase.Map("01.02", request.Parts, "DE06", ref model, true); // 06 - Filter class
            ParserBase.Map("01.03", request.Parts, "DE09", ref model, "0"); // 09 - Type of telescopic mounting frame   

            // Only the "VDW" frame gets both width and height from the size answer; the other
            // frames send width only. Indexing Parts directly throws if 01.03 is missing, even
            // though the line above maps it with default "0".
            if (request.Parts["01.03"] == "VDW")
            {
                ParserBase.MapSizes("02.01", request.Parts, new List<string>() { "DE1.14", "DE1.16" }, ref model); // DE1.14 - Dimensions width; DE1.16 - Dimensions height
            }
            else
            {
                ParserBase.MapSizes("02.01", request.Parts, new List<string>() { "DE1.14" }, ref model); // DE1.14 - Dimensions width
            }

            // A missing length is sent as "0" rather than left out.
            ParserBase.Map("02.02", request.Parts, "DE1.15", ref model, "0"); // 1.15 - Dimensions length ; 0 if Not filled
            ParserBase.Map("02.03", request.Parts, "DE1.11", ref model, true); // 1.11 - Dimensions height 

            ParserBase.Map("03.01", request.Parts, "DE6.0", ref model, "0"); // 6.0 - AirNamic

            ParserBase.Map("04.01", request.Parts, "DE6.2", ref model, true); // 6.2 - Differential pressure gauge
            ParserBase.Map("05.01", request.Parts, "DE6.5", ref model, true); // 6.5 - Handle for easier fitting and removing of the filter
            ParserBase.Map("06.01", request.Parts, "DE6.7", ref model, true); // 6.7 - Air Flow Direction     

            return model;
        }

        private static Dictionary<string, string> ParseTFM(IParserInput request)
        {
            Dictionary<string, string> model = new Dictionary<string, string>();
            // TFM sends only its size; any other answers are ignored.
            ParserBase.MapSizes("02.01", request.Parts, new List<string>() { "DE1.11", "DE1.10" }, ref model); // DE1.11 - Dimensions height; DE1.10 - Dimension length

            return model;
        }

        private static Dictionary<string, string> ParseTFP(IParserInput request)
        {
            Dictionary<string, string> model = new Dictionary<string, string>();

            ParserBase.Map("01.01", request.Parts, "DE08", ref model, true); // 08 - Type
            ParserBase.Map("01.02", request.Parts, "DE09", ref model, "0"); //  09 - Type of telescopic mounting frame   

            ParserBase.Map("02.01", request.Parts, "DE1.14", ref model, true); // 1.14 - Dimensions width
            ParserBase.Map("02.03", request.Parts, "DE1.11", ref model, true); // 1.11 - Dimensions height 
            // Height is mapped before length here, but each key is written once, so the order does
            // not change the result.
            ParserBase.Map("02.02", request.Parts, "DE1.15", ref model, true); // 1.15 - Dimensions length 

            return model;
        }

        private static Dictionary<string, string> ParseTFW(IParserInput request)
        {
            Dictionary<string, string> model = new Dictionary<string, string>();

            ParserBase.Map("01.01", request.Parts, "DE06", ref model, true); // 06 - Filter class
            ParserBase.Map("01.02", request.Parts, "DE09", ref model, "0");// 09 - Type of telescopic mounting frame      

            ParserBase.MapSizes("02.01", request.Parts, new List<string>() { "DE1.12", "DE1.11" }, ref model); // DE1.12 - Dimensions width , DE1.11 - Dimensions heigh
            ParserBase.Map("02.02", request.Parts, "DE1.13", ref model, true); // 1.13 - Dimensions depth
            return model;
        }
    }
}
