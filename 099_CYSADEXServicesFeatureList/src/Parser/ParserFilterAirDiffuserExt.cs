using NLog;
using System;
using System.Collections.Generic;

namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// Turns filter air diffuser orders (TFC, TFM, TFP, TFW) into feature attributes.
    /// </summary>
    internal class ParserFilterAirDiffuserExt : ParserBase
    {
        /// <summary>
        ///     NLog Logger instance.
        /// </summary>
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserFilterAirDiffuserExt).FullName);

        /// <summary>
        /// Private because every member is static; the class is never instantiated.
        /// </summary>
        private ParserFilterAirDiffuserExt()
        {
        }

        /// <summary>
        /// TFW, TFM and TFP are always handled. TFC depends on the order code. Other series return
        /// false.
        /// </summary>
        internal static bool EvaluateRequest(IParserInput request)
        {
            var result = false;

            switch (request.Serie.ToUpperInvariant())
            {
                case "TFW":
                    result = true;
                    break;

                case "TFM":
                    result = true;
                    break;

                case "TFP":
                    result = true;
                    break;

                case "TFC":
                    // The order code is upper-cased, so the exclusions below match regardless of
                    // case.
                    var type = request.Ordercode.ToUpperInvariant();

                    // TFC is skipped when the order code contains AIRNAMIC anywhere, or starts
                    // with one of the three STA prefixes.
                    result = !type.Contains("AIRNAMIC")
                        && !type.StartsWith("TFC-SC-STA")
                        && !type.StartsWith("TFC-TC-STA")
                        && !type.StartsWith("TFC-SR-STA");
                    break;
            }

            return result;
        }

        /// <summary>
        /// Same contract as the other parsers: an unlisted series returns null, and any exception
        /// becomes ParserException.
        /// </summary>
        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            Dictionary<string, string> result = null;

            try
            {
                switch (request.Serie.Trim().ToUpperInvariant())
                {
                    case "TFC":
                        result = ParseTFC(request);
                        break;

                    case "TFM":
                        result = ParseTFM(request);
                        break;

                    case "TFP":
                        result = ParseTFP(request);
                        break;

                    case "TFW":
                        result = ParseTFW(request);
                        break;
                }
            }
            catch (Exception ex)
            {
                throw new ParserException(request, ex);
            }

            return result;
        }

        /// <summary>
        ///     Parse request (Filter Air Diffuser)
        /// </summary>
        /// <param name="request">Request to parse</param>
        /// <returns>EO attributes in a dictionary</returns>
        private static Dictionary<string, string> ParseTFC(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            // Copy fume Detector
            Map("01.01", request.Parts, "DE02", ref result, true);

            // Copy fire Damper
            Map("01.02", request.Parts, "DE06", ref result, true);

            // Copy On/Off
            Map("01.03", request.Parts, "DE09", ref result, "0");

            // With on/off option VDW the size fills both DE1.14 and DE1.16; otherwise only DE1.14.
            // This reads Parts directly rather than through GetErpAttributeValue.
            if (request.Parts["01.03"] == "VDW")
            {
                MapSizes(@"02.01", request.Parts, new List<string>() { "DE1.14", "DE1.16" }, ref result);
            }
            else
            {
                MapSizes(@"02.01", request.Parts, new List<string>() { "DE1.14" }, ref result);
            }

            // Copy Total Height
            Map(@"02.02", request.Parts, @"DE1.15", ref result, "0");

            // Copy Pressure Drop
            Map("02.03", request.Parts, "DE1.11", ref result, true);

            // Copy Ready for Controller
            Map(@"03.01", request.Parts, @"DE6.0", ref result, "0");

            // Copy Burden Item
            Map(@"04.01", request.Parts, @"DE6.2", ref result, true);

            // Copy Application
            Map(@"05.01", request.Parts, @"DE6.5", ref result, true);

            // Copy Remarks
            Map(@"06.01", request.Parts, @"DE6.7", ref result, true);

            return result;
        }

        /// <summary>
        ///     Parse request (TFM)
        /// </summary>
        /// <param name="request">Request to parse</param>
        /// <returns>EO attributes in a dictionary</returns>
        private static Dictionary<string, string> ParseTFM(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            // Copy Air Handling Size
            MapSizes(@"02.01", request.Parts, new List<string>() { "DE1.11", "DE1.10" }, ref result);

            return result;
        }

        /// <summary>
        ///     Parse request (Prefabricated)
        /// </summary>
        /// <param name="request">Request to parse</param>
        /// <returns>EO attributes in a dictionary</returns>
        private static Dictionary<string, string> ParseTFP(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            // Copy Thermal Options
            Map("01.01", request.Parts, "DE08", ref result, true);

            // Copy On/Off
            Map("01.02", request.Parts, "DE09", ref result, "0");

            // Copy Air Handling Size
            Map("02.01", request.Parts, "DE1.14", ref result, true);
            // The dictionary is keyed by attribute name, so the 02.03 before 02.02 order has no
            // effect on the result.
            Map("02.03", request.Parts, "DE1.11", ref result, true);

            Map(@"02.02", request.Parts, @"DE1.15", ref result, true);

            return result;
        }

        /// <summary>
        ///     Parse request (TFW)
        /// </summary>
        /// <param name="request">Request to parse</param>
        /// <returns>EO attributes in a dictionary</returns>
        private static Dictionary<string, string> ParseTFW(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            // Copy Fire Damper
            Map("01.01", request.Parts, "DE06", ref result, true);

            // Coy On/Off
            Map("01.02", request.Parts, "DE09", ref result, "0");

            // Copy Air Handling Size
            MapSizes(@"02.01", request.Parts, new List<string>() { "DE1.12", "DE1.11" }, ref result);

            Map(@"02.02", request.Parts, @"DE1.13", ref result, true);

            return result;
        }
    }
}
