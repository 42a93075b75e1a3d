/*
 * Builds an article code and a dictionary of target attributes from a request's Parts for the
 * air-diffuser series HCF, HKS, SB, PCD, PASS, X-GRILLE-BASIC and X-GRILLE-COVER. EvaluateRequest,
 * GenerateArticle and Parse each switch independently on the request's series. Parse trims and
 * upper-cases it, then hands the request to one private routine per series. Each routine fills a
 * new dictionary through the inherited Map, GetErpAttributeValue and GetSurfaceOptions helpers, so
 * calls share no state. Any exception raised inside Parse leaves it as a ParserException that
 * carries the request.
 */
using NLog;
using System;
using System.Collections.Generic;

namespace CYSADEX.Services.FeatureList.Parser
{
    internal class ParserAirDiffusersExt : ParserBase
    {
        /// <summary>
        ///     NLog Logger instance.
        /// </summary>
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserAirDiffusersExt).FullName);

        /// <summary>
        /// Private and empty, so the class is never instantiated and its members are reached
        /// statically.
        /// </summary>
        private ParserAirDiffusersExt()
        {
        }

        /// <summary>
        /// Returns true only for HCF, HKS, SB, PCD and PASS, and then only when the value read for
        /// the surface key is not "P1". That key is the same first key each matching routine passes
        /// to GetSurfaceOptions: 04.01 for PASS and 05.01 for the others. Every other series,
        /// including both X-GRILLE ones, yields false.
        /// </summary>
        internal static bool EvaluateRequest(IParserInput request)
        {
            var result = false;

            // Unlike Parse, the series is not trimmed here, so " HCF" matches no case and returns
            // false. A null Serie throws NullReferenceException, which is not wrapped.
            switch (request.Serie.ToUpperInvariant())
            {
                case "HCF":
                    result = GetErpAttributeValue("05.01", request.Parts) != "P1";
                    break;

                case "HKS":
                    result = GetErpAttributeValue("05.01", request.Parts) != "P1";
                    break;

                case "SB":
                    result = GetErpAttributeValue("05.01", request.Parts) != "P1";
                    break;

                case "PCD":
                    result = GetErpAttributeValue("05.01", request.Parts) != "P1";
                    break;

                case "PASS":
                    result = GetErpAttributeValue("04.01", request.Parts) != "P1";
                    break;
            }

            return result;
        }

        /// <summary>
        /// Both X-GRILLE variants share "DEX-GRILLE", and the five CH series get fixed codes.
        /// Anything else becomes "DE" plus Serie exactly as given, not upper-cased, so "abc"
        /// becomes "DEabc".
        /// </summary>
        internal static string GenerateArticle(IParserInput request)
        {
            var result = string.Empty;

            switch (request.Serie.ToUpperInvariant())
            {
                case "X-GRILLE-BASIC":
                case "X-GRILLE-COVER":
                    result = "DE" + "X-GRILLE";
                    break;

                case "HCF":
                    result = "CHCF";
                    break;

                case "HKS":
                    result = "CHKS";
                    break;

                case "SB":
                    result = "CHSB";
                    break;

                case "PCD":
                    result = "CHPCD";
                    break;

                case "PASS":
                    result = "CHPASS";
                    break;

                default:
                    result = "DE" + request.Serie;
                    break;
            }

            return result;
        }

        /// <summary>
        /// Returns null when the trimmed, upper-cased series has no case. The try also covers
        /// reading the series, so a null Serie, or a routine indexing past the end of a Split
        /// result, surfaces as ParserException(request, ex).
        /// </summary>
        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            Dictionary<string, string> result = null;

            try
            {
                switch (request.Serie.Trim().ToUpperInvariant())
                {
                    case "X-GRILLE-BASIC":
                        result = ParseX_GRILLE_BASIC(request, "BASIC");
                        break;

                    case "X-GRILLE-COVER":
                        result = ParseX_GRILLE_COVER(request, "COVER");
                        break;

                    case "HCF":
                        result = ParseHCF(request);
                        break;

                    case "HKS":
                        result = ParseHKS(request);
                        break;

                    case "SB":
                        result = ParseSB(request);
                        break;

                    case "PCD":
                        result = ParsePCD(request);
                        break;

                    case "PASS":
                        result = ParsePASS(request);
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
        ///     Parse request for PASS.
        /// </summary>
        /// <param name="request">Request to parse</param>
        /// <returns>EO attributes in a dictionary</returns>
        private static Dictionary<string, string> ParsePASS(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "8-TYP--1", ref result, true);

            // The type is kept because it decides below whether the 02.01 dimension is written;
            // with "R" no 8-ABMES2 entry is added.
            var typ = GetErpAttributeValue("01.01", request.Parts, true);

            var akt = GetErpAttributeValue("01.02", request.Parts, true);
            // Only the exact value "AKH" is widened to "AKH04"; any other value, null included,
            // passes through unchanged.
            akt = akt == "AKH" ? "AKH04" : akt;
            Map(akt, "8-AKTYP1", ref result);

            Map("01.03", request.Parts, "8-AKTY-1", ref result, true);

            Map("01.04", request.Parts, "8-STUTZ1", ref result, true);

            if (typ != "R")
            {
                // Keeps the text before the first lower-case 'x', so "400x300" gives "400". A
                // value without 'x' is kept whole.
                Map(GetErpAttributeValue(@"02.01", request.Parts, true).Split('x')[0], "8-ABMES2", ref result);
            }

            Map(@"03.01", request.Parts, @"8-STELL2", ref result, true);

            // Copy Surface Options
            var surface = GetSurfaceOptions(request, "04.01", "05.01", 9010);

            // PASS reads its surface one section earlier than the other series (04.01/05.01, with
            // 9010 as the last argument). 8-OB---1 is written only when the surface is "P1".
            Map(surface.Surface, @"8-OBERBH", ref result);

            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, @"8-OB---1", ref result);
            }

            // Removes every "RAL" substring, so "RAL9006" is stored under 8-OBKUG2 as "9006".
            Map(GetErpAttributeValue(@"06.01", request.Parts, true).Replace("RAL", ""), @"8-OBKUG2", ref result);

            return result;
        }

        /// <summary>
        ///     Parse request for PCD.
        /// </summary>
        /// <param name="request">Request to parse</param>
        /// <returns>EO attributes in a dictionary</returns>
        private static Dictionary<string, string> ParsePCD(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "8-TYP--1", ref result, true);

            var typ = GetErpAttributeValue("01.01", request.Parts, true);

            var akt = GetErpAttributeValue("01.02", request.Parts, true);
            akt = akt == "AKH" ? "AKH04" : akt;
            // Same AKH widening as PASS and HCF, but here the value goes to 8-ANBAU1, and no 01.03
            // value is mapped for PCD.
            Map(akt, "8-ANBAU1", ref result);

            Map("01.04", request.Parts, "8-STUTZ1", ref result, true);

            // Only types "Q" and "R" produce a dimension. With "600x250", Q stores "600" as
            // 8-ABMES2 and R stores "250" as 8-DURCH2; any other type stores neither.
            if (typ == "Q")
            {
                Map(GetErpAttributeValue(@"02.01", request.Parts, true).Split('x')[0], @"8-ABMES2", ref result);
            }

            if (typ == "R")
            {
                // Index 1 needs an 'x' in the value. Without one, Split returns a single element,
                // this line throws IndexOutOfRangeException, and Parse rethrows it as
                // ParserException.
                Map(GetErpAttributeValue(@"02.01", request.Parts, true).Split('x')[1], @"8-DURCH2", ref result);
            }

            // Copy Surface Options
            var surface = GetSurfaceOptions(request, "05.01", "06.01", 9010);

            Map(surface.Surface, @"8-OBERBH", ref result);

            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, @"8-OB---1", ref result);
            }

            return result;
        }

        /// <summary>
        ///     Parse request for SB.
        /// </summary>
        /// <param name="request">Request to parse</param>
        /// <returns>EO attributes in a dictionary</returns>
        private static Dictionary<string, string> ParseSB(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "8-TYP--1", ref result, true);

            Map(@"01.02", request.Parts, @"8-PROFI1", ref result, true);

            // Replace drops every 'K' anywhere in the value, so "K300" becomes "300" for 8-HOEHE2.
            Map(GetErpAttributeValue(@"01.03", request.Parts, true).Replace("K", ""), @"8-HOEHE2", ref result);

            Map(@"02.01", request.Parts, @"8-LAENG2", ref result, true);

            Map(@"02.02", request.Parts, @"8-ANZRS2", ref result, true);

            Map(@"02.03", request.Parts, @"8-RSD--2", ref result, true);

            Map(@"03.01", request.Parts, @"8-QUERW1", ref result, true);

            Map(@"04.01", request.Parts, @"8-LAM-S1", ref result, true);

            // Copy Surface Options
            var surface = GetSurfaceOptions(request, "05.01", "06.01", 9010);

            Map(surface.Surface, @"8-OBERBH", ref result);

            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, @"8-OB---1", ref result);
            }

            return result;
        }

        /// <summary>
        ///     Parse request for HKS.
        /// </summary>
        /// <param name="request">Request to parse</param>
        /// <returns>EO attributes in a dictionary</returns>
        private static Dictionary<string, string> ParseHKS(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "8-TYP-1.", ref result, true);

            // Splits 01.02 on '-': "A-200" gives "A" for 8-TYP-2. and "200" for 8-MASS-2. A value
            // without '-' makes typ[1] throw, which Parse wraps; segments after the second are
            // ignored.
            var typ = GetErpAttributeValue(@"01.02", request.Parts, true).Split('-');

            Map(typ[0], @"8-TYP-2.", ref result);
            Map(typ[1], @"8-MASS-2", ref result);
            // 8-AUS--1 and, below, 8-DEMON1 always receive the constants "K" and "0", whatever the
            // request holds.
            Map("K", "8-AUS--1", ref result);
            Map(GetErpAttributeValue(@"01.03", request.Parts, true).Replace("K", ""), @"8-AKHOE2", ref result);

            Map("0", @"8-DEMON1", ref result);

            Map(@"02.01", request.Parts, @"8-LAENG2", ref result, true);

            Map(@"02.02", request.Parts, @"8-ANZRS2", ref result, true);

            Map(@"02.03", request.Parts, @"8-RSD--2", ref result, true);

            Map(@"03.01", request.Parts, @"8-QUERW1", ref result, true);

            Map(@"04.01", request.Parts, "8-STELL1", ref result, true);

            // Copy Surface Options
            var surface = GetSurfaceOptions(request, "05.01", "06.01", 9010);

            Map(surface.Surface, @"8-OBERBH", ref result);

            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, @"8-OB---1", ref result);
            }

            // HKS and HCF take this RAL value from 07.01, while PASS reads it from 06.01 because
            // its surface section sits one earlier.
            Map(GetErpAttributeValue(@"07.01", request.Parts, true).Replace("RAL", ""), @"8-OBKUG2", ref result);

            Map(@"08.01", request.Parts, @"8-KUGEL2", ref result, true);

            return result;
        }

        /// <summary>
        ///     Parse request for HCF.
        /// </summary>
        /// <param name="request">Request to parse</param>
        /// <returns>EO attributes in a dictionary</returns>
        private static Dictionary<string, string> ParseHCF(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "8-TYP--1", ref result, true);

            var akt = GetErpAttributeValue(@"01.02", request.Parts, true);
            akt = akt == "AKH" ? "AKH04" : akt;
            Map(akt, @"8-AKTYP1", ref result);

            Map("01.03", request.Parts, "8-AKTY-1", ref result, true);

            Map("01.04", request.Parts, "8-STUTZ1", ref result, true);

            // Re-reads 01.01 instead of keeping it in a variable. Any type other than "R" gets the
            // part before 'x' as 8-ABMES2, the same rule as PASS.
            if (GetErpAttributeValue("01.01", request.Parts, true) != "R")
            {
                Map(GetErpAttributeValue(@"02.01", request.Parts, true).Split('x')[0], @"8-ABMES2", ref result);
            }

            Map(@"04.01", request.Parts, "8-OVALD1", ref result, true);

            // Copy Surface Options
            var surface = GetSurfaceOptions(request, "05.01", "06.01", 9010);

            Map(surface.Surface, @"8-OBERBH", ref result);

            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, @"8-OB---1", ref result);
            }

            Map(GetErpAttributeValue(@"07.01", request.Parts, true).Replace("RAL", ""), @"8-OBKUG2", ref result);

            return result;
        }

        /// <summary>
        ///     Parse request for X-GRILLE-BASIC.
        /// </summary>
        /// <param name="request">Request to parse</param>
        /// <returns>EO attributes in a dictionary</returns>
        private static Dictionary<string, string> ParseX_GRILLE_BASIC(IParserInput request, string type)
        {
            var result = new Dictionary<string, string>();

            // The type argument ("BASIC" from Parse) is stored as DE09. From here on the routine
            // writes DE keys rather than the 8- keys used by the CH series.
            Map(type, @"DE09", ref result);

            Map(@"01.01", request.Parts, "DE01", ref result, true);

            Map(@"02.01", request.Parts, @"DE1.12", ref result, true);
            Map(@"02.02", request.Parts, @"DE1.11", ref result, true);

            Map(@"03.01", request.Parts, @"DE2", ref result, "0");
            // These two calls pass a string as the last argument instead of true; 04.01 passes
            // "KB" here, where the COVER routine passes "0".
            Map(@"04.01", request.Parts, @"DE3", ref result, "KB");

            // Copy Surface Options
            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010);

            // Surface "P1" with RalCode "9010", which matches the number passed to
            // GetSurfaceOptions, collapses to DE4 = "0" and writes no DE5 or DE5.1. Any other
            // pair, e.g. P1 with "9016", writes surface, gloss level and RAL code.
            if (surface.Surface == "P1" && surface.RalCode == "9010")
            {
                Map(@"0", "DE4", ref result);
            }
            else
            {
                Map(surface.Surface, @"DE4", ref result);
                Map(surface.GlossLevel, @"DE5", ref result);
                Map(surface.RalCode, @"DE5.1", ref result);
            }

            return result;
        }

        /// <summary>
        ///     Parse request for X-GRILLE-COVER.
        /// </summary>
        /// <param name="request">Request to parse</param>
        /// <returns>EO attributes in a dictionary</returns>
        private static Dictionary<string, string> ParseX_GRILLE_COVER(IParserInput request, string type)
        {
            var result = new Dictionary<string, string>();

            Map(type, @"DE09", ref result);

            Map(@"01.01", request.Parts, "DE01", ref result, true);

            Map(@"02.01", request.Parts, @"DE1.12", ref result, true);
            Map(@"02.02", request.Parts, @"DE1.11", ref result, true);

            Map(@"03.01", request.Parts, @"DE2", ref result, "0");
            // The only mapping difference from BASIC before the surfaces: 04.01 passes "0" rather
            // than "KB".
            Map(@"04.01", request.Parts, @"DE3", ref result, "0");

            // Copy Surface Options
            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9005);

            // The panel surface is read with 9005 and collapses to DE4 = "0" only for P1 together
            // with "9005".
            if (surface.Surface == "P1" && surface.RalCode == "9005")
            {
                Map(@"0", "DE4", ref result);
            }
            else
            {
                Map(surface.Surface, @"DE4", ref result);
                Map(surface.GlossLevel, @"DE5", ref result);
                Map(surface.RalCode, @"DE5.1", ref result);
            }

            // Copy Surface Options
            var surfaceFrame = GetSurfaceOptions(request, "05.03", "05.04", 9006);

            // The frame surface comes from 05.03/05.04 with 9006. It collapses only when its
            // surface is "P2", not "P1", and RalCode is "9006"; in that case DE4a = "0", otherwise
            // DE4a, DE5a and DE5.1a are all written.
            if (surfaceFrame.Surface == "P2" && surfaceFrame.RalCode == "9006")
            {
                Map(@"0", "DE4a", ref result);
            }
            else
            {
                Map(surfaceFrame.Surface, @"DE4a", ref result);
                Map(surfaceFrame.GlossLevel, @"DE5a", ref result);
                Map(surfaceFrame.RalCode, @"DE5.1a", ref result);
            }

            return result;
        }
    }
}
