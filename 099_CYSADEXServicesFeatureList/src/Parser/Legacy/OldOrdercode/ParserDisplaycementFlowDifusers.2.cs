/*
 * Maps legacy displacement flow diffuser orders in the QL series families to an article code and a
 * dictionary of ERP option attributes. EvaluateRequest decides whether a request belongs here,
 * GenerateArticle picks the article, and Parse sends the series to one of two private builders.
 * The builders take the OPTIONS and SIZE strings apart by position and write each piece under a
 * fixed "8-..." key through AddOptionToResult. Exceptions raised while parsing reach callers
 * wrapped in ParserException, but EvaluateRequest lets its own exceptions through unwrapped.
 */
using System;
using System.Collections.Generic;

namespace CYSADEX.Services.FeatureList.Parser.Legacy.OldOrdercode
{  
    public class ParserDisplaycementFlowDifusers : ParserBase
    {
        #region Internal Methods
        /// <summary>
        /// Accepts a request when its series is one of the listed QL codes and it has no P1
        /// surface. QL-WH-RO and QL-WV-RO also need a SIZE that matches one of a fixed set of
        /// dimension pairs. Any other series returns false.
        /// </summary>
        internal static bool EvaluateRequest(IParserInput request)
        {
            // The series is upper-cased but not trimmed, so a value with surrounding spaces
            // reaches the default branch and returns false, while Parse trims before matching.
            switch (request.Serie.ToUpperInvariant())
            {
                case "QL-BE-RO":
                case "QL-WQT-RO":
                case "QL-WFM-E":
                case "QL-WR-RO":
                case "QL-WS-RO":
                case "QL-WE-E":
                case "QL-WE-RO":
                case "QL-WE-O":
                case "QL-WF-E":
                case "QL-WF-RO":
                case "QL-WFT-E":
                case "QL-WFT-RO":
                    // A missing SURFACE entry counts as acceptable, and only a case-insensitive
                    // "P1" rejects the request.
                    return (!request.Parts.TryGetValue("SURFACE", out string surface0) || !surface0.Equals("P1", StringComparison.InvariantCultureIgnoreCase));
                case "QL-WH-RO":
                    // SIZE is split on both '-' and 'x', and the first and third pieces are
                    // parsed, so "400x120x230" yields 400 and 230. A missing SIZE key throws
                    // KeyNotFoundException, and a non-numeric piece throws FormatException,
                    // uncaught here.
                    var sizeSplitArray0 = request.Parts["SIZE"].Split('-', 'x');
                    var width0 = Int32.Parse(sizeSplitArray0[0]);
                    var height0 = Int32.Parse(sizeSplitArray0[2]);
                    // Only these exact pairs pass, so 400 and 230 pass while 400 and 240 do not,
                    // even when the surface check succeeds.
                    var condition1 = (width0 == 320 && height0 == 190) ||
                                     (width0 == 350 && height0 == 300) ||
                                     (width0 == 400 && height0 == 230) ||
                                     (width0 == 400 && height0 == 350) ||
                                     (width0 == 500 && height0 == 450) ||
                                     (width0 == 600 && height0 == 500);
                    var condition2 = !request.Parts.TryGetValue("SURFACE", out String surface1) || !surface1.Equals("P1", StringComparison.InvariantCultureIgnoreCase);
                    return (condition1 && condition2);
                case "QL-WV-RO":
                    var sizeSplitArray1 = request.Parts["SIZE"].Split('-', 'x');
                    var width1 = Int32.Parse(sizeSplitArray1[0]);
                    var height1 = Int32.Parse(sizeSplitArray1[2]);
                    // For QL-WV-RO every accepted pair has equal first and third numbers, e.g.
                    // "300x80x300".
                    var condition3 = (width1 == 190 && height1 == 190) ||
                                     (width1 == 225 && height1 == 225) ||
                                     (width1 == 300 && height1 == 300) ||
                                     (width1 == 340 && height1 == 340) ||
                                     (width1 == 450 && height1 == 450);
                    var condition4 = !request.Parts.TryGetValue("SURFACE", out string surface2) || !surface2.Equals("P1", StringComparison.InvariantCultureIgnoreCase);
                    return condition3 && condition4;
                default:
                    return false;
            }
        }
        /// <summary>
        /// Every listed QL series gets the shared article "CHQL", including the two that
        /// EvaluateRequest restricts by size.
        /// </summary>
        internal static String GenerateArticle(IParserInput request)
        {
            String article = String.Empty;
            switch (request.Serie.ToUpperInvariant())
            {
                case "QL-BE-RO":
                case "QL-WQT-RO":
                case "QL-WFM-E":
                case "QL-WR-RO":
                case "QL-WH-RO":
                case "QL-WS-RO":
                case "QL-WV-RO":
                case "QL-WE-E":
                case "QL-WE-RO":
                case "QL-WE-O":
                case "QL-WF-E":
                case "QL-WF-RO":
                case "QL-WFT-E":
                case "QL-WFT-RO":
                    article = "CHQL";
                    break;
                default:
                    // The series is prefixed with "DE" as given, with no trimming or upper-casing.
                    article = "DE" + request.Serie;
                    break;
            }
            return article;
        }
        /// <summary>
        /// Returns null for a series outside the listed codes. QL-BE-RO has its own builder, and
        /// every other listed QL series shares ParseQL_WQT_RO.
        /// </summary>
        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            Dictionary<string, string> result = null;
            try
            {
                switch (request.Serie.Trim().ToUpperInvariant())
                {
                    case "QL-BE-RO":
                        result = ParseQL_BE_RO(request);
                        break;
                    case "QL-WQT-RO":
                    case "QL-WFM-E":
                    case "QL-WR-RO":
                    case "QL-WH-RO":
                    case "QL-WS-RO":
                    case "QL-WV-RO":
                    case "QL-WE-E":
                    case "QL-WE-RO":
                    case "QL-WE-O":
                    case "QL-WF-E":
                    case "QL-WF-RO":
                    case "QL-WFT-E":
                    case "QL-WFT-RO":
                        result = ParseQL_WQT_RO(request);
                        break;
                    default:
                        break;
                }
            } catch (Exception ex)
            {
                // Any failure inside a builder, such as a missing key or a short split, is
                // rethrown as ParserException carrying the request.
                throw new ParserException(request, ex);
            }
            return result;
        }
        #endregion Internal Methods

        #region Private Methods
        /// <summary>
        /// Builds attributes for QL-BE-RO. It always sets fixed depth 40 and 200, plus the surface,
        /// and adds the RAL number only for P1.
        /// </summary>
        private static Dictionary<string, string> ParseQL_BE_RO(IParserInput request)
        {
            var attributeMapping = new Dictionary<string, string>();

            // The options are split only when the OPTIONS string equals the series string itself.
            // In that case its second and third '-' pieces become type and connection, e.g.
            // "QL-BE-RO" gives "BE" and "RO".
            if (request.Parts["OPTIONS"] == request.Serie)
            {
                var optionsArray = request.Parts["OPTIONS"].Split('-');
                String option1 = optionsArray[0];
                String option2 = optionsArray[1];
                String option3 = optionsArray[2];
                AddOptionToResult("8-TYP-1.", option2, attributeMapping);
                AddOptionToResult("8-STUTZ1", option3, attributeMapping);
            }
            AddOptionToResult("8-TIEFE2", "40", attributeMapping);
            AddOptionToResult("8-RSD--2", "200", attributeMapping);
            String surface = request.Parts["SURFACE"];
            AddOptionToResult("8-OBERBH", surface, attributeMapping);
            // The comparison ignores case, and the RAL color has "RAL" removed and is trimmed, so
            // "RAL 9010" is stored as "9010".
            if (String.Compare("P1", surface, StringComparison.InvariantCultureIgnoreCase) == 0)
            {
                AddOptionToResult("8-OB---1", request.Parts["RALCOLOR"].Replace("RAL", "").Trim(), attributeMapping);
            }

            return attributeMapping;
        }
        /// <summary>
        /// Builds attributes for all non-BE QL series from the '-' pieces of OPTIONS: piece two is
        /// the type, piece three the connection, piece four a measurement and piece five a variant.
        /// Fewer than three pieces throws and surfaces as ParserException.
        /// </summary>
        private static Dictionary<string, string> ParseQL_WQT_RO(IParserInput request)
        {
            var attributeMapping = new Dictionary<string, string>();

            var optionsArray = request.Parts["OPTIONS"].Split('-');
            String option1 = optionsArray[0];
            String option2 = optionsArray[1];
            String option3 = optionsArray[2];
            AddOptionToResult("8-TYP-1.", option2, attributeMapping);
            // The fifth piece is optional. When OPTIONS has only four pieces, the index error is
            // swallowed and option5 stays "0".
            String option5 = "0";
            try
            {
                option5 = optionsArray[4];
            } catch {
                // Do Nothing
            }
            // For WV a fifth piece of "K" becomes "01" and anything else becomes "0". WH below
            // uses "02" instead, and both write the result to 8-TYP-2.
            if ((option2 == "WV"))
            {
                if (option5 == "K")
                {
                    option5 = "01";
                }
                else
                {
                    option5 = "0";
                }
                AddOptionToResult("8-TYP-2.", option5, attributeMapping);
            }
            if ((option2 == "WH"))
            {
                if (option5 == "K")
                {
                    option5 = "02";
                }
                else
                {
                    option5 = "0";
                }
                AddOptionToResult("8-TYP-2.", option5, attributeMapping);
            }
            AddOptionToResult("8-STUTZ1", option3, attributeMapping);
            // WQT and WFM receive the raw fifth piece, or "0" when absent, as 8-VARIA2, because
            // only WV and WH rewrite option5.
            if ((option2 == "WQT" | option2 == "WFM"))
            {
                AddOptionToResult("8-VARIA2", option5, attributeMapping);
            }
            try
            {
                if ((option2 != "BE" | option2 != "WFM"))
                {
                   // For connections RU or RO the fourth piece goes to 8-MESSN1, and a missing
                   // fourth piece is silently skipped.
                   if ((option3 == "RU" | option3 == "RO"))
                    {
                        string option6 = optionsArray[3];
                        AddOptionToResult("8-MESSN1", option6, attributeMapping);
                    }
                }
            }
            catch {
                // Do Nothing
            }
            // The part of SIZE before the first '-' must hold three 'x' pieces for width, height
            // and depth. Fewer pieces throw outside the inner try and become a ParserException.
            var sizeArray = request.Parts["SIZE"].Split('-');
            var sizeArray1 = sizeArray[0].Split('x');
            AddOptionToResult("8-BREIT2", sizeArray1[0], attributeMapping);
            AddOptionToResult("8-HOEHE2", sizeArray1[1], attributeMapping);
            AddOptionToResult("8-TIEFE2", sizeArray1[2], attributeMapping);
            try
            {
                // The segment after '-' is optional. For "500x200x100-4x150" with type WF and
                // connection RO, 8-ANZAH2 is 4 and 8-RSD--2 is 150. A missing piece stops this
                // block, and entries already added stay in the result.
                var sizeArray2 = sizeArray[1].ToString().Split('x');
                if ((option2 == "WFT" | option2 == "WE" | option2 == "WF"))
                {
                    if ((option3 == "RO" | option3 == "RU"))
                    {
                        AddOptionToResult("8-ANZAH2", sizeArray2[0], attributeMapping);
                    }
                }
                if ((option3 == "RO" | option3 == "RU"))
                {
                    AddOptionToResult("8-RSD--2", sizeArray2[1], attributeMapping);
                }
                // EO and EU connections use both pieces as two spacing values and always set
                // height 100.
                if ((option3 == "EO" | option3 == "EU"))
                {
                    AddOptionToResult("8-ABME-2", sizeArray2[0], attributeMapping);
                    AddOptionToResult("8-ABMES2", sizeArray2[1], attributeMapping);
                    AddOptionToResult("8-HOEHE1", "100", attributeMapping);
                }
            }
            catch {
                // Do Nothing
            }
            // ATTACHMENT, ACCESSORIES and SURFACE are required keys, and a missing one throws
            // KeyNotFoundException, which Parse wraps.
            AddOptionToResult("8-ZUBE-1", request.Parts["ATTACHMENT"], attributeMapping);
            // Every upper-case "S" is removed from the accessories string, not just a leading one.
            AddOptionToResult("8-ZUBEH2", request.Parts["ACCESSORIES"].Replace("S", ""), attributeMapping);
            String surface = request.Parts["SURFACE"];
            AddOptionToResult("8-OBERBH", surface, attributeMapping);
            if (String.Compare("P1", surface, StringComparison.InvariantCultureIgnoreCase) == 0)
            {
                AddOptionToResult("8-OB---1", request.Parts["RALCOLOR"].Replace("RAL",  "").Trim(), attributeMapping);
            }

            return attributeMapping;
        }
        #endregion Private Methods
    }
}
