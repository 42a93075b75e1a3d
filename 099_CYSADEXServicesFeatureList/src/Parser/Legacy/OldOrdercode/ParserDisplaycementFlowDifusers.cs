/*
 * Decides whether an order for one of a fixed set of QL series is handled here, what article
 * string it maps to, and how its parts become a dictionary of feature codes. Callers use
 * EvaluateRequest, GenerateArticle and Parse. Parse sends QL-BE-RO to its own routine and every
 * other listed series to ParseQL_WQT_RO. Both routines read the request's Parts dictionary by
 * fixed keys such as OPTIONS, SIZE and SURFACE, and split the dash- and x-separated strings by
 * position. A missing key or a short string throws unless a local try swallows it, and Parse wraps
 * such exceptions in a ParserException carrying the order code.
 */
using System;
using System.Collections.Generic;

namespace CYSADEX.Services.FeatureList.Parser.Legacy.OldOrdercode
{
    /// <summary>
    ///     Parses Order Codes of the form [Serie Name] - [Part Number]
    /// </summary>
    public class ParserDisplaycementFlowDifusers : ParserBase
    {
        /// <summary>
        /// Returns true for the twelve plain series unless the SURFACE part is P1 in any case; a
        /// missing SURFACE counts as acceptable. QL-WH-RO and QL-WV-RO also need an allowed size
        /// pair, and any other series yields false.
        /// </summary>
        internal static bool EvaluateRequest(IParserInput request)
        {
            switch (request.Serie.ToUpperInvariant())
            {
                case "QL-BE-RO":
                case "QL-WE-RO":
                case "QL-WFM-E":
                case "QL-WF-RO":
                case "QL-WFT-E":
                case "QL-WR-RO":
                case "QL-WS-RO":
                case "QL-WQT-RO":
                case "QL-WFT-RO":
                case "QL-WE-E":
                case "QL-WE-O":
                case "QL-WF-E":
                    return !request.Parts.TryGetValue("SURFACE", out var surface) || !surface.Equals("P1",StringComparison.InvariantCultureIgnoreCase);

                case "QL-WH-RO":
                    // SIZE is split on both '-' and 'x', so "400x150x230" gives
                    // ["400","150","230"] and the check reads elements 0 and 2 (400 and 230),
                    // which matches the fourth allowed pair. A missing SIZE key or a non-numeric
                    // segment throws, since nothing in this method catches it.
                    var wh_sizes = request.Parts["SIZE"].Split('-', 'x');
                    var breite = int.Parse(wh_sizes[0]);
                    var tiefe = int.Parse(wh_sizes[2]);
                    return (breite == 320 && tiefe == 190 || breite == 350 && tiefe == 300 || breite == 400 && tiefe == 230 || breite == 400 && tiefe == 350 || breite == 500 && tiefe == 450 || breite == 600 && tiefe == 500) && (!request.Parts.TryGetValue("SURFACE", out var whsurface) || !whsurface.Equals("P1",StringComparison.InvariantCultureIgnoreCase));
                   
                case "QL-WV-RO":
                    // Same positional split as QL-WH-RO, but only the five square pairs from 190
                    // to 450 pass: "300x100x300" is accepted, "300x100x340" is not.
                    var wv_sizes = request.Parts["SIZE"].Split('-', 'x');
                    var breite1 = int.Parse(wv_sizes[0]);
                    var tiefe1 = int.Parse(wv_sizes[2]);
                    return (breite1 == 190 && tiefe1 == 190 || breite1 == 225 && tiefe1 == 225 || breite1 == 300 && tiefe1 == 300 || breite1 == 340 && tiefe1 == 340 || breite1 == 450 && tiefe1 == 450) && (!request.Parts.TryGetValue("SURFACE", out var wvsurface) || !wvsurface.Equals("P1",StringComparison.InvariantCultureIgnoreCase));
            }
            return false;
        }

        /// <summary>
        /// The fourteen listed QL series map to the fixed article CHQL; any other series gets "DE"
        /// prepended as given, so "abc" becomes "DEabc" without upper-casing.
        /// </summary>
        internal static string GenerateArticle(IParserInput request)
        {
            var result = string.Empty;
            switch (request.Serie.ToUpperInvariant())
            {
                case "QL-BE-RO":
                case "QL-WE-RO":
                case "QL-WFM-E":
                case "QL-WF-RO":
                case "QL-WFT-E":
                case "QL-WR-RO":
                case "QL-WH-RO":
                case "QL-WS-RO":
                case "QL-WV-RO":
                case "QL-WQT-RO":
                case "QL-WFT-RO":
                case "QL-WE-E":
                case "QL-WE-O":
                case "QL-WF-E":
                    result = "CHQL";
                    break;
                default:
                    result = "DE" + request.Serie;
                    break;
            }
            return result;
        }

        /// <summary>
        /// Returns null for a series outside both case groups, so callers must handle a null
        /// dictionary.
        /// </summary>
        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            Dictionary<string, string> result = null;
            try
            {
                // Trimming and upper-casing let " ql-wh-ro" route the same way as "QL-WH-RO".
                var article = request.Serie.Trim().ToUpperInvariant();
                switch (article)
                {
                    case "QL-BE-RO":
                        result = ParseQL_BE_RO(request);
                        break;
                    case "QL-WE-RO":
                    case "QL-WFM-E":
                    case "QL-WF-RO":
                    case "QL-WFT-E":
                    case "QL-WR-RO":
                    case "QL-WH-RO":
                    case "QL-WS-RO":
                    case "QL-WV-RO":
                    case "QL-WQT-RO":
                    case "QL-WFT-RO":
                    case "QL-WE-E":
                    case "QL-WE-O":
                    case "QL-WF-E":
                        result = ParseQL_WQT_RO(request);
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
        /// Writes fixed 8-TIEFE2 and 8-RSD--2 values and the SURFACE code; the type and connection
        /// entries come from OPTIONS only when that part equals the series string exactly.
        /// </summary>
        private static Dictionary<string, string> ParseQL_BE_RO(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            if (request.Parts["OPTIONS"] == request.Serie)
            {
                // For "QL-BE-RO" the segments are QL, BE and RO, so 8-TYP-1. gets BE and 8-STUTZ1
                // gets RO; fewer than three segments throws and is wrapped by Parse.
                var optionParts = request.Parts["OPTIONS"].Split('-');
                var option1 = optionParts[0];
                var option2 = optionParts[1];
                var option3 = optionParts[2];
                AddOptionToResult("8-TYP-1.", option2, result);
                AddOptionToResult("8-STUTZ1", option3, result);
            }

            AddOptionToResult("8-TIEFE2", "40", result);
            AddOptionToResult("8-RSD--2", "200", result);

            var surface = request.Parts["SURFACE"];
            AddOptionToResult("8-OBERBH", surface, result);
            // Only a P1 surface adds a colour, which needs RALCOLOR: "RAL 9010" loses "RAL" and is
            // trimmed to "9010".
            if (string.Compare("P1", surface, StringComparison.InvariantCultureIgnoreCase) == 0)
            {
                AddOptionToResult("8-OB---1", request.Parts["RALCOLOR"].Replace("RAL", "").Trim(), result);
            }
            return result;
        }


        /// <summary>
        /// OPTIONS needs at least three dash segments; the second is the type code that drives
        /// every branch below, and the third is the connection code.
        /// </summary>
        private static Dictionary<string, string> ParseQL_WQT_RO(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            var optionParts = request.Parts["OPTIONS"].Split('-');
            var option1 = optionParts[0];
            var option2 = optionParts[1];
            var option3 = optionParts[2];
            AddOptionToResult("8-TYP-1.", option2, result);
            // The fifth segment is optional; the empty catch leaves option5 at "0" when OPTIONS
            // has four or fewer segments.
            var option5 = "0";
            try
            {
                option5 = optionParts[4];
            }
            catch
            {
                
            }
            // For WV and WH the fifth segment becomes a flag for 8-TYP-2.: "K" turns into 01 for
            // WV or 02 for WH, and anything else into 0.
            if (option2 == "WV")
            {
                if (option5 == "K")
                {
                    option5 = "01";
                }
                else
                {
                    option5 = "0";
                }
                AddOptionToResult("8-TYP-2.", option5, result);
            }

            if (option2 =="WH")
            {
                if (option5 == "K")
                {
                    option5 = "02";
                }
                else
                {
                    option5 = "0";
                }
                AddOptionToResult("8-TYP-2.", option5, result);
            }

            AddOptionToResult("8-STUTZ1", option3, result);
            // For WQT and WFM the raw fifth segment, or "0", goes to 8-VARIA2, because option5 was
            // only rewritten for WV and WH.
            if (option2 == "WQT" || option2=="WFM")
            {
                AddOptionToResult("8-VARIA2", option5, result);
            }
            try
            {
                if (option2 != "BE" || option2 != "WFM")
                {
                    // RU and RO connections take the fourth segment as 8-MESSN1; if there is none,
                    // the empty catch skips the entry and parsing goes on.
                    if (option3 == "RU" || option3 == "RO")
                    {
                        var option6 = optionParts[3];
                        AddOptionToResult("8-MESSN1", option6, result);
                    }

                }

            }
            catch
            {
                
            }


            // Only the part of SIZE before the first dash feeds the three dimensions, and this
            // runs outside any try, so fewer than three x-separated values throws. For
            // "600x150x200-3x125" the entries are 600, 150 and 200.
            var optionSize = request.Parts["SIZE"].Split('-');
            var optionSizeParts = optionSize[0].Split('x');
            
                AddOptionToResult("8-BREIT2", optionSizeParts[0], result);
                AddOptionToResult("8-HOEHE2", optionSizeParts[1], result);
                AddOptionToResult("8-TIEFE2", optionSizeParts[2], result);
                try
                {
                    // The part after the dash is optional. For "3x125", RO/RU add 125 as 8-RSD--2,
                    // plus 3 as 8-ANZAH2 for WFT, WE and WF, while EO/EU add 3, 125 and a fixed
                    // 100. Without that part the catch skips them all, but entries written before
                    // a failure stay.
                    var optionSize2Parts = optionSize[1].ToString().Split('x');
                    if (option2 == "WFT" || option2 == "WE" || option2 == "WF")
                    {
                        if (option3 == "RO" || option3 == "RU")
                        {
                            AddOptionToResult("8-ANZAH2", optionSize2Parts[0], result);
                        }
                    }

                    if (option3 == "RO" || option3 == "RU")
                    {
                        AddOptionToResult("8-RSD--2", optionSize2Parts[1], result);
                    }
                    
                    if (option3 == "EO" || option3 == "EU")
                    {
                        AddOptionToResult("8-ABME-2", optionSize2Parts[0], result);
                        AddOptionToResult("8-ABMES2", optionSize2Parts[1], result);
                        AddOptionToResult("8-HOEHE1", "100", result);
                    }
                }
                catch
                {

                }
            
            AddOptionToResult("8-ZUBE-1", request.Parts["ATTACHMENT"], result);
            // Every "S" is removed from ACCESSORIES, so "S12" becomes "12"; both ATTACHMENT and
            // ACCESSORIES must be present.
            AddOptionToResult("8-ZUBEH2", request.Parts["ACCESSORIES"].Replace("S", ""), result);


            var surface = request.Parts["SURFACE"];
            AddOptionToResult("8-OBERBH", surface, result);
            if (string.Compare("P1", surface, StringComparison.InvariantCultureIgnoreCase) == 0)
            {
                AddOptionToResult("8-OB---1", request.Parts["RALCOLOR"].Replace("RAL", "").Trim(), result);
            }

            return result;
        }
    }
}
