/*
 * Turns a configurator request for one of several air diffuser series into the attribute
 * dictionary for that series. EvaluateRequest decides whether a series is supported, and
 * GenerateArticle derives the subassembly article number from the series. Parse chooses a private
 * Parse* method by series. Each Parse* method reads ERP attribute values from request.Parts by
 * position code (such as "01.01") and writes them under target attribute keys through
 * ParserBase.Map. Every call builds a new dictionary from the request alone, so no model state
 * carries over between requests.
 */
using NLog;
using System;
using System.Collections.Generic;

namespace CYSADEX.Services.FeatureList.Parser
{
    internal class ParserAirDiffusersExt : ParserBase
    {
        //get logger instance
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserAirDiffusersExt).FullName);

        //private constructor -> non-instantiable
        private ParserAirDiffusersExt()
        {
        }

        /// <summary>
        /// checks if parsing of the request is supported
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        internal static bool EvaluateRequest(IParserInput request)
        {
            // The series is upper-cased here but not trimmed, unlike in Parse, so a series with
            // surrounding spaces matches no case and returns false. Only the five listed series
            // can return true; any other series returns false, including the two X-GRILLE series
            // that GenerateArticle and Parse handle.
            switch (request.Serie.ToUpperInvariant())
            {
                case "HCF":
                    // The series is rejected when its surface attribute reads "P1". The checked
                    // position is the same one the matching Parse* method passes to
                    // GetSurfaceOptions as its first surface code: "05.01" for HCF, HKS, SB and
                    // PCD.
                    return ParserBase.GetErpAttributeValue("05.01", request.Parts, false) != "P1";
                case "HKS":
                    return ParserBase.GetErpAttributeValue("05.01", request.Parts, false) != "P1";
                case "SB":
                    return ParserBase.GetErpAttributeValue("05.01", request.Parts, false) != "P1";
                case "PCD":
                    return ParserBase.GetErpAttributeValue("05.01", request.Parts, false) != "P1";
                case "PASS":
                    // For PASS the surface attribute sits at "04.01", as in ParsePASS, so the
                    // check reads that position instead of "05.01".
                    return ParserBase.GetErpAttributeValue("04.01", request.Parts, false) != "P1";
                default:
                    return false;
            }
        }

        /// <summary>
        /// Generates Subassembly article number
        /// </summary>
        /// <param name="request"></param>
        /// <returns></returns>
        internal static string GenerateArticle(IParserInput request)
        {
            string article = string.Empty;

            // A null Serie throws a NullReferenceException here, because this method has no
            // try/catch that would wrap it in a ParserException.
            switch (request.Serie.ToUpperInvariant())
            {
                case "X-GRILLE-BASIC":
                case "X-GRILLE-COVER":
                    // Both X-GRILLE variants share the article "DEX-GRILLE".
                    article = "DE" + "X-GRILLE";
                    break;
                case "HCF":
                    article = "CHCF";
                    break;
                case "HKS":
                    article = "CHKS";
                    break;
                case "SB":
                    article = "CHSB";
                    break;
                case "PCD":
                    article = "CHPCD";
                    break;
                case "PASS":
                    article = "CHPASS";
                    break;
                default:
                    // The default keeps the series' original casing, so a series "abc" yields
                    // "DEabc".
                    article = "DE" + request.Serie;
                    break;
            }
            return article;
        }

        /// <summary>
        /// iterates over all rows in the request and parses the model attributes
        /// </summary>
        /// <param name="request"></param>
        /// <returns>Dictionary with model attribute values</returns>
        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            // Stays null when the trimmed series matches no case, so the caller then receives null
            // instead of an empty dictionary.
            Dictionary<string, string> model = null;

            try
            {
                // The series is trimmed before matching, so " HCF " still reaches ParseHCF here.
                switch (request.Serie.Trim().ToUpperInvariant())
                {
                    case "X-GRILLE-BASIC":
                        // The "BASIC" and "COVER" literals are written to key DE09 by the called
                        // method.
                        model = ParseX_GRILLE_BASIC(request, "BASIC");
                        break;
                    case "X-GRILLE-COVER":
                        model = ParseX_GRILLE_COVER(request, "COVER");
                        break;
                    case "HCF":
                        model = ParseHCF(request);
                        break;
                    case "HKS":
                        model = ParseHKS(request);
                        break;
                    case "SB":
                        model = ParseSB(request);
                        break;
                    case "PCD":
                        model = ParsePCD(request);
                        break;
                    case "PASS":
                        model = ParsePASS(request);
                        break;
                    default:
                        break;
                }
            }
            catch (Exception exception)
            {
                // Any failure inside a Parse* method, such as an index error from splitting a
                // value, leaves this method as a ParserException that carries the request.
                throw new ParserException(request, exception);
            }

            return model;
        }

        private static Dictionary<string, string> ParsePASS(IParserInput request)
        {
            Dictionary<string, string> model = new Dictionary<string, string>();

            ParserBase.Map("01.01", request.Parts, "8-TYP--1", ref model, true); //Type of diffuser
            string typeValue = ParserBase.GetErpAttributeValue("01.01", request.Parts, true);
            string attachmentValue = ParserBase.GetErpAttributeValue("01.02", request.Parts, true);
            // Only the exact value "AKH" becomes "AKH04". Every other attachment value passes
            // through unchanged.
            attachmentValue = attachmentValue == "AKH" ? "AKH04" : attachmentValue;
            ParserBase.Map(attachmentValue, "8-AKTYP1", ref model); //Type of attachment
            ParserBase.Map("01.03", request.Parts, "8-AKTY-1", ref model, true); //Design of attachment
            ParserBase.Map("01.04", request.Parts, "8-STUTZ1", ref model, true); //Type of connection

            // Width is mapped for every type except "R". Split('x')[0] keeps the text before the
            // first 'x', so "600x300" gives "600". A value with no 'x' is mapped whole.
            if (typeValue != "R") //Width
            {
                ParserBase.Map(ParserBase.GetErpAttributeValue("02.01", request.Parts, true).Split('x')[0], "8-ABMES2", ref model);
            }

            ParserBase.Map("03.01", request.Parts, "8-STELL2", ref model, true); //Position of opening element

            // Surface and colour code are read from "04.01" and "05.01", and 9010 is passed to
            // GetSurfaceOptions as the colour argument.
            var surfaceOptions = ParserBase.GetSurfaceOptions(request, "04.01", "05.01", 9010);
            ParserBase.Map(surfaceOptions.Surface, "8-OBERBH", ref model);
            // The RAL code is written only for surface "P1". For any other surface, only 8-OBERBH
            // is set.
            if (surfaceOptions.Surface == "P1")
            {
                ParserBase.Map(surfaceOptions.RalCode, "8-OB---1", ref model);
            }
            // Removes every "RAL" substring, so "RAL9006" becomes "9006".
            ParserBase.Map(ParserBase.GetErpAttributeValue("06.01", request.Parts, true).Replace("RAL", ""), "8-OBKUG2", ref model); //Ball joint

            return model;
        }

        private static Dictionary<string, string> ParsePCD(IParserInput request)
        {
            Dictionary<string, string> model = new Dictionary<string, string>();

            ParserBase.Map("01.01", request.Parts, "8-TYP--1", ref model, true); //Type of diffuser
            string typeValue = ParserBase.GetErpAttributeValue("01.01", request.Parts, true);
            string attachmentValue = ParserBase.GetErpAttributeValue("01.02", request.Parts, true);
            attachmentValue = attachmentValue == "AKH" ? "AKH04" : attachmentValue;
            ParserBase.Map(attachmentValue, "8-ANBAU1", ref model); //Type of attachment
            ParserBase.Map("01.04", request.Parts, "8-STUTZ1", ref model, true); //Type of connection

            // Type "Q" maps the width from the part before the 'x'. Type "R" maps the diameter
            // from the part after it. Any other type maps neither.
            if (typeValue == "Q") //Width
            {
                ParserBase.Map(ParserBase.GetErpAttributeValue("02.01", request.Parts, true).Split('x')[0], "8-ABMES2", ref model);
            }

            if (typeValue == "R") //Diameter
            {
                // Index 1 needs an 'x' in the value. Without one, an IndexOutOfRangeException is
                // thrown, and Parse wraps it in a ParserException.
                ParserBase.Map(ParserBase.GetErpAttributeValue("02.01", request.Parts, true).Split('x')[1], "8-DURCH2", ref model);
            }

            var surfaceOptions = ParserBase.GetSurfaceOptions(request, "05.01", "06.01", 9010);
            ParserBase.Map(surfaceOptions.Surface, "8-OBERBH", ref model);
            if (surfaceOptions.Surface == "P1")
            {
                ParserBase.Map(surfaceOptions.RalCode, "8-OB---1", ref model);
            }

            return model;
        }

        private static Dictionary<string, string> ParseSB(IParserInput request)
        {
            Dictionary<string, string> model = new Dictionary<string, string>();

            ParserBase.Map("01.01", request.Parts, "8-TYP--1", ref model, true); //Type
            ParserBase.Map("01.02", request.Parts, "8-PROFI1", ref model, true); //Profile
            // Removes every "K" from the value, so "K40" becomes "40" before it is stored as the
            // height.
            ParserBase.Map(ParserBase.GetErpAttributeValue("01.03", request.Parts, true).Replace("K", ""), "8-HOEHE2", ref model); //Height

            ParserBase.Map("02.01", request.Parts, "8-LAENG2", ref model, true); //Length
            ParserBase.Map("02.02", request.Parts, "8-ANZRS2", ref model, true); //Number of grooves
            ParserBase.Map("02.03", request.Parts, "8-RSD--2", ref model, true); //Distance between grooves

            ParserBase.Map("03.01", request.Parts, "8-QUERW1", ref model, true); //Fins at the end Facing
            ParserBase.Map("04.01", request.Parts, "8-LAM-S1", ref model, true); //Louvre adjustment

            var surfaceOptions = ParserBase.GetSurfaceOptions(request, "05.01", "06.01", 9010);
            ParserBase.Map(surfaceOptions.Surface, "8-OBERBH", ref model);
            if (surfaceOptions.Surface == "P1")
            {
                ParserBase.Map(surfaceOptions.RalCode, "8-OB---1", ref model);
            }

            return model;
        }

        private static Dictionary<string, string> ParseHKS(IParserInput request)
        {
            Dictionary<string, string> model = new Dictionary<string, string>();

            ParserBase.Map("01.01", request.Parts, "8-TYP-1.", ref model, true); //Type of diffuser
            // The value must contain a hyphen, or position[1] throws. Any parts after the second
            // one are ignored, so "A-B-C" maps only "A" and "B".
            string[] position = ParserBase.GetErpAttributeValue("01.02", request.Parts, true).Split('-');
            ParserBase.Map(position[0], "8-TYP-2.", ref model); //Type of diffuser
            ParserBase.Map(position[1], "8-MASS-2", ref model); //Direction
            // Frame and the number of demonteerings are fixed constants for HKS, whatever the
            // request holds.
            ParserBase.Map("K", "8-AUS--1", ref model); //Frame
            // Strips every "K" in the same way as the height in ParseSB.
            ParserBase.Map(ParserBase.GetErpAttributeValue("01.03", request.Parts, true).Replace("K", ""), "8-AKHOE2", ref model); //Length
            ParserBase.Map("0", "8-DEMON1", ref model); //No. of demonteerings
            ParserBase.Map("02.01", request.Parts, "8-LAENG2", ref model, true); //Length
            ParserBase.Map("02.02", request.Parts, "8-ANZRS2", ref model, true); //Number of grooves
            ParserBase.Map("02.03", request.Parts, "8-RSD--2", ref model, true); //Distance between grooves
            ParserBase.Map("03.01", request.Parts, "8-QUERW1", ref model, true); //Fins at the end Facing  
            ParserBase.Map("04.01", request.Parts, "8-STELL1", ref model, true); //Louvre adjustment

            var surfaceOptions = ParserBase.GetSurfaceOptions(request, "05.01", "06.01", 9010);
            ParserBase.Map(surfaceOptions.Surface, "8-OBERBH", ref model);
            if (surfaceOptions.Surface == "P1")
            {
                ParserBase.Map(surfaceOptions.RalCode, "8-OB---1", ref model);
            }

            // Strips "RAL" from the ball joint colour in the same way as ParsePASS.
            ParserBase.Map(ParserBase.GetErpAttributeValue("07.01", request.Parts, true).Replace("RAL", ""), "8-OBKUG2", ref model); //Ball joint
            ParserBase.Map("08.01", request.Parts, "8-KUGEL2", ref model, true); //Position of ball joint

            return model;
        }

        private static Dictionary<string, string> ParseHCF(IParserInput request)
        {
            Dictionary<string, string> model = new Dictionary<string, string>();

            ParserBase.Map("01.01", request.Parts, "8-TYP--1", ref model, true); //Type of diffuser
            string atrValue = ParserBase.GetErpAttributeValue("01.02", request.Parts, true);
            atrValue = atrValue == "AKH" ? "AKH04" : atrValue;
            ParserBase.Map(atrValue, "8-AKTYP1", ref model); //Type of attachment
            ParserBase.Map("01.03", request.Parts, "8-AKTY-1", ref model, true); //Design of attachment
            ParserBase.Map("01.04", request.Parts, "8-STUTZ1", ref model, true); //Type of connection

            // Re-reads the type from "01.01" to decide the width in the same way as ParsePASS:
            // every type except "R" maps the first part of "02.01".
            if (ParserBase.GetErpAttributeValue("01.01", request.Parts, true) != "R") //Width
            {
                ParserBase.Map(ParserBase.GetErpAttributeValue("02.01", request.Parts, true).Split('x')[0], "8-ABMES2", ref model);
            }

            ParserBase.Map("04.01", request.Parts, "8-OVALD1", ref model, true); //Spigot

            var surfaceOptions = ParserBase.GetSurfaceOptions(request, "05.01", "06.01", 9010);
            ParserBase.Map(surfaceOptions.Surface, "8-OBERBH", ref model);
            if (surfaceOptions.Surface == "P1")
            {
                ParserBase.Map(surfaceOptions.RalCode, "8-OB---1", ref model);
            }

            ParserBase.Map(ParserBase.GetErpAttributeValue("07.01", request.Parts, true).Replace("RAL", ""), "8-OBKUG2", ref model); //Ball joint

            return model;
        }

        private static Dictionary<string, string> ParseX_GRILLE_BASIC(IParserInput request, string type)
        {
            Dictionary<string, string> model = new Dictionary<string, string>();

            // Records which X-GRILLE variant this is, using the literal Parse passed in.
            ParserBase.Map(type, "DE09", ref model);   // 09 - Type of accessory online configurator

            ParserBase.Map("01.01", request.Parts, "DE01", ref model, true); // 01 - Article Number

            ParserBase.Map("02.01", request.Parts, "DE1.12", ref model, true); // 1.12 - Dimensions (Single value size)
            ParserBase.Map("02.02", request.Parts, "DE1.11", ref model, true); // 1.11 - Dimensions heigh

            ParserBase.Map("03.01", request.Parts, "DE2", ref model, "0"); // 2 - Distance between bars
            // Unlike the COVER variant, the bar placement uses "KB" as the extra argument instead
            // of "0".
            ParserBase.Map("04.01", request.Parts, "DE3", ref model, "KB"); // 3 - Placement of Bars
            ParserBase.SurfaceOptions surfaceOptions = ParserBase.GetSurfaceOptions(request, "05.01", "05.02", 9010);           
            // A "P1" surface with RAL code "9010" collapses to DE4 = "0", and DE5 and DE5.1 are
            // left unset. Any other combination maps surface, gloss level and RAL code separately.
            if (surfaceOptions.Surface == "P1" && surfaceOptions.RalCode == "9010")
            {
                ParserBase.Map("0", "DE4", ref model); // 4 - Palett colour and PVG colour
            }
            else
            {
                ParserBase.Map(surfaceOptions.Surface, "DE4", ref model); // 4 - Palett colour and PVG colour
                ParserBase.Map(surfaceOptions.GlossLevel, "DE5", ref model); // 5 - Glossiness
                ParserBase.Map(surfaceOptions.RalCode, "DE5.1", ref model); // 5 - Surface RAL Code
            }

            return model;
        }

        private static Dictionary<string, string> ParseX_GRILLE_COVER(IParserInput request, string type)
        {
            Dictionary<string, string> model = new Dictionary<string, string>();

            ParserBase.Map(type, "DE09", ref model);   // 09 - Type of accessory online configurator

            ParserBase.Map("01.01", request.Parts, "DE01", ref model, true); // 01 - Article Number

            ParserBase.Map("02.01", request.Parts, "DE1.12", ref model, true); // 1.12 - Dimensions (Single value size)
            ParserBase.Map("02.02", request.Parts, "DE1.11", ref model, true); // 1.11 - Dimensions heigh

            ParserBase.Map("03.01", request.Parts, "DE2", ref model, "0"); // 2 - Distance between bars
            // The bar placement uses "0" here where the BASIC variant uses "KB".
            ParserBase.Map("04.01", request.Parts, "DE3", ref model, "0"); // 3 - Placement of Bars

            ParserBase.SurfaceOptions surfaceOptions = ParserBase.GetSurfaceOptions(request, "05.01", "05.02", 9005); // 05.01 - Surface (Frontal surface); 05.02 - Surface (Frontal surface) Colour Code
            // A "P1" front surface with RAL "9005" maps DE4 to "0" alone. Any other combination
            // maps surface, gloss level and RAL code separately.
            if (surfaceOptions.Surface == "P1" && surfaceOptions.RalCode == "9005")
            {
                ParserBase.Map("0", "DE4", ref model); // 4 - Palett colour and PVG colour
            }
            else
            {
                ParserBase.Map(surfaceOptions.Surface, "DE4", ref model); // 4 - Palett colour and PVG colour
                ParserBase.Map(surfaceOptions.GlossLevel, "DE5", ref model); // 5 - Glossiness
                ParserBase.Map(surfaceOptions.RalCode, "DE5.1", ref model); // 5 - Surface RAL Code
            }
            
            // A second surface is read from "05.03" and "05.04" with 9006 as the colour argument.
            // Its results go to the keys ending in "a", so they never overwrite the first
            // surface's keys.
            ParserBase.SurfaceOptions surfaceOptions2 = ParserBase.GetSurfaceOptions(request, "05.03", "05.04", 9006);
            // This collapse to "0" needs surface "P2" with RAL "9006", not the "P1" check used for
            // the front surface.
            if (surfaceOptions2.Surface == "P2" && surfaceOptions2.RalCode == "9006")
            {
                ParserBase.Map("0", "DE4a", ref model); // 4 - Palett colour and PVG colour
            }
            else
            {
                ParserBase.Map(surfaceOptions2.Surface, "DE4a", ref model); // 4 - Palett colour and PVG colour
                ParserBase.Map(surfaceOptions2.GlossLevel, "DE5a", ref model); // 5 - Glossiness
                ParserBase.Map(surfaceOptions2.RalCode, "DE5.1a", ref model); // 5 - Surface RAL Code
            }

            return model;
        }
    }
}
