/*
 * Turns a grille order request into a dictionary of feature codes, chosen by series.
 * EvaluateRequest says whether a series is accepted. Parse then sends the request to the matching
 * per-series method, so callers check EvaluateRequest before calling Parse. Each per-series method
 * hands option, attachment and accessory codes to the ParserBase helpers, splits SIZE into width
 * and height, and adds surface colour codes through one of two shared colour methods. It then
 * checks the sizes against fixed lists and adds DEB.03 when a size breaks that series' rules.
 */
using System;
using System.Collections.Generic;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser
{
    internal class ParserGrilles : ParserBase
    {
        /// <summary>
        /// Class-wide NLog logger named after this type; in this class it is used only in the catch
        /// blocks of the dimension checks.
        /// </summary>
        private static readonly NLog.ILogger Log = LogManager.GetLogger(typeof(ParserGrilles).FullName);

        /// <summary>
        /// The private constructor stops instances from being created outside the class; every
        /// member here is static.
        /// </summary>
        private ParserGrilles() 
        {
        }

        /// <summary>
        /// Returns true for every series that Parse maps except KS, and false for any other series
        /// text. The series is upper-cased first, so "af" and "AF" match alike; a null Serie throws
        /// before any case is tested.
        /// </summary>
        internal static bool EvaluateRequest(IParserInput request)
        {
            bool result = false;
            switch(request.Serie.ToUpperInvariant())
            {
                case "AF": //Cassettes
                    result = true;
                    break;
                case "AH": //Octogonales
                    result = true;
                    break;
                case "ASL": //Multipliées
                    result = true;
                    break;
                case "AT": //Peignes
                    result = true;
                    break;
                case "AWT": //Azuréennes
                    result = true;
                    break;
                // KS has a parse method below but reports false here, so a caller that checks this
                // method first never parses KS.
                case "KS": //Courtes
                    result = false;
                    break;
                case "SL": //Métalliques
                    result = true;
                    break;
                case "TR": //Révélées
                    result = true;
                    break;
                case "TRS": //Profilées
                    result = true;
                    break;
                case "VAT": //Lignes
                    result = true;
                    break;
            }
            return result;
        }

        /// <summary>
        /// Picks the per-series method by the upper-cased series and returns null for a series with
        /// no case, so callers must handle a null result.
        /// </summary>
        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            Dictionary<string, string> result = null;
            switch(request.Serie.ToUpperInvariant())
            {
                case "AF": //Cassettes
                    result = ParseAF(request);
                    break;
                case "AH": //Octogonales
                    result = ParseAH(request);
                    break;
                case "ASL": //Multipliées
                    result = ParseASL(request);
                    break;
                case "AT": //Peignes
                    result = ParseAT(request);
                    break;
                case "AWT": //Azuréennes
                    result = ParseAWT(request);
                    break;
                case "KS": //Courtes
                    result = ParseKS(request);
                    break;
                case "SL": //Métalliques
                    result = ParseSL(request);
                    break;
                case "TR": //Révélées
                    result = ParseTR(request);
                    break;
                case "TRS": //Profilées
                    result = ParseTRS(request);
                    break;
                case "VAT": //Lignes
                    result = ParseVAT(request);
                    break;
            }
            return result;
        }

        /// <summary>
        /// Adds surface codes for the aluminium series. SURFACE "0" adds only DE4 "0". SURFACE "P1"
        /// adds DE4 "P1" and reads RALCOLOR: "RAL 9010" becomes "9010", which selects DE5 "GE50",
        /// while "RAL 7016" becomes "7016" and selects "GE70". The stripped number always goes to
        /// DE5.1. Any other surface adds nothing.
        /// </summary>
        private static void CheckColorOptionsAluminium(IParserInput request, ref Dictionary<string, string> result)
        {
            if (CheckOptions(request.Parts, "SURFACE", new string[] { "0" }))
            {
                AddOptionToResult("DE4", "0", result);
            }
            else if (CheckOptions(request.Parts, "SURFACE", new string[] { "P1" }))
            {
                // Replace removes every "RAL" in the text and Trim removes only outer whitespace;
                // the 9010 test below ignores case.
                string colorValue = request.Parts["RALCOLOR"].Replace("RAL", "").Trim();
                AddOptionToResult("DE4", "P1", result);
                if (String.Compare(colorValue, "9010", true) == 0)
                {
                    AddOptionToResult("DE5", "GE50", result);
                }
                else
                {
                    AddOptionToResult("DE5", "GE70", result);
                }
                AddOptionToResult("DE5.1", colorValue, result);
            }
        }

        /// <summary>
        /// Adds surface codes for the steel series. Unlike the aluminium version, SURFACE "0" also
        /// writes the defaults GE50 and 9010, and P1 always writes GE70 whatever the colour. S7 is
        /// recorded only for TR and TRS, so for SL it adds nothing.
        /// </summary>
        private static void CheckColorOptionsSteel(IParserInput request, ref Dictionary<string, string> result)
        {
            if (CheckOptions(request.Parts, "SURFACE", new string[] { "0" }))
            {
                AddOptionToResult("DE4", "0", result);
                AddOptionToResult("DE5", "GE50", result);
                AddOptionToResult("DE5.1", "9010", result);
            }
            else if(CheckOptions(request.Parts, "SURFACE", new string[] { "P1" }))
            {
                string colorValue = request.Parts["RALCOLOR"].Replace("RAL", "").Trim();
                AddOptionToResult("DE4", "P1", result);
                AddOptionToResult("DE5", "GE70", result);
                AddOptionToResult("DE5.1", request.Parts["RALCOLOR"].Replace("RAL", "").Trim(), result);
            }
            else if (CheckOptions(request.Parts, "SURFACE", new string[] { "S7" }))
            {
                // The series is compared ignoring case here, so "tr" and "trs" also qualify.
                if (String.Compare(request.Serie, "TR", true) == 0 || String.Compare(request.Serie, "TRS", true) == 0)
                {
                    AddOptionToResult("DE4", "S7", result);
                }
            }
        }

        /// <summary>
        /// AF: DE01 allows only "0" or "15", DE02 comes from OPTIONS, and there is no ATTACHMENT or
        /// ACCESSORIES step. Unlike the other series, the catch below rethrows, so a non-numeric
        /// size reaches the caller after it is logged.
        /// </summary>
        private static Dictionary<string, string> ParseAF(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            CheckOptions(request.Parts, "OPTIONS", "DE01", new string[] { "0", "15" }, result);
            CheckOptions(request.Parts, "OPTIONS", "DE02", new string[] { "A", "D", "AG", "DG" }, result);

            // SIZE is read as width, lower-case 'x', height: "625x225" gives width "625" and
            // height "225". Without an 'x', partSize has one element and partSize[1] throws
            // IndexOutOfRangeException, outside the try below.
            var partSize = request.Parts["SIZE"].Split(new char[] { 'x' });
            AddOptionToResult("DE1.11", partSize[1], result); //Height
            AddOptionToResult("DE1.12", partSize[0], result); ; //Width is first

            CheckColorOptionsAluminium(request, ref result);

            try
            {
                //Check if dimensions are right
                var validWidth = new List<double>() { 225, 325, 425, 525, 625, 825, 1025, 1225, 1425, 1625, 1825, 2025 };
                var validHeight = new List<double>() { 75, 125, 225, 325, 425 };

                double height = Convert.ToDouble(result["DE1.11"]);
                double width = Convert.ToDouble(result["DE1.12"]);

                // Sets DEB.03 to "1" when either size is not on its list, when the grille is
                // square, or when a narrow grille is tall. For 525x425 both sizes are listed, but
                // 525 < 625 and 425 > 325, so it is flagged; 625x425 passes. The single &
                // evaluates both sides but gives the same result as &&.
                if ((!validWidth.Contains(width) || !validHeight.Contains(height))
                    || (width == height || (width < 625 & height > 325)))
                {
                    AddOptionToResult("DEB.03", "1", result);
                }
            }
            catch(Exception exc) 
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(exc);
                }
                // A bare throw keeps the original stack trace.
                throw;
            }

            return result;
        }

        /// <summary>
        /// AH: DE01 allows only "15". The ATTACHMENT and ACCESSORIES calls pass "0" as an extra
        /// argument. Exceptions in the size check are logged and swallowed, so the dictionary is
        /// returned without DEB.03.
        /// </summary>
        private static Dictionary<string, string> ParseAH(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            CheckOptions(request.Parts, "OPTIONS", "DE01", new string[] { "15" }, result);
            CheckOptions(request.Parts, "OPTIONS", "DE02", new string[] { "A", "D", "AG", "DG" }, result);

            var partSize = request.Parts["SIZE"].Split(new char[] { 'x' });
            AddOptionToResult("DE1.11", partSize[1], result); //Height
            AddOptionToResult("DE1.12", partSize[0], result); ; //Width is first

            CheckOptions(request.Parts, "ATTACHMENT", "DE2", new string[] { "A1", "B1" }, "0", result);
            CheckOptions(request.Parts, "ACCESSORIES", "DE3", new string[] { "A11", "B11", "E11", "F11" }, "0", result);

            CheckColorOptionsAluminium(request, ref result);

            try
            {
                //Check if dimensions are right
                var validWidth = new List<double>() { 225, 325, 425, 525, 625, 825, 1025, 1225, 1425, 1625, 1825, 2025 };
                var validHeight = new List<double>() { 75, 125, 225, 325, 425 };

                double height = Convert.ToDouble(result["DE1.11"]);
                double width = Convert.ToDouble(result["DE1.12"]);

                // On top of the AF rules, flags wide and tall sizes and any height greater than
                // the width. 1425x425 is flagged because 1425 > 1225 and 425 > 325, and 225x325 is
                // flagged because width < height.
                if ((!validWidth.Contains(width) || !validHeight.Contains(height))  
                    || ((width > 1225 && height > 325) || width == height || (width < 625 && height > 325) || width < height))
                {
                    AddOptionToResult("DEB.03", "1", result);
                }
            }
            catch (Exception exc) 
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(exc);
                }
            }

            return result;
        }

        /// <summary>
        /// ASL: OPTIONS also allows "AS", DE2 allows only A1 and DE3 only B11. Its width list stops
        /// at 1225 and its height list runs from 125 to 525.
        /// </summary>
        private static Dictionary<string, string> ParseASL(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            CheckOptions(request.Parts, "OPTIONS", "DE01", new string[] { "A", "D", "AG", "AS", "DG" }, result);

            var partSize = request.Parts["SIZE"].Split(new char[] { 'x' });
            AddOptionToResult("DE1.11", partSize[1], result); //Height
            AddOptionToResult("DE1.12", partSize[0], result); ; //Width is first

            CheckOptions(request.Parts, "ATTACHMENT", "DE2", new string[] { "A1" }, "0", result);
            CheckOptions(request.Parts, "ACCESSORIES", "DE3", new string[] { "B11" }, "0", result);

            CheckColorOptionsAluminium(request, ref result);

            try
            {
                //Check if dimensions are right
                var validWidth = new List<double>() { 225, 325, 425, 525, 625, 825, 1025, 1225 };
                var validHeight = new List<double>() { 125, 225, 325, 425, 525 };

                double height = Convert.ToDouble(result["DE1.11"]);
                double width = Convert.ToDouble(result["DE1.12"]);

                // Tests list membership only. 225x525 passes here even though AT would flag it,
                // while 1425x225 is flagged because 1425 is not on the width list.
                if (!((validWidth.Contains(width) && validHeight.Contains(height))))
                {
                    AddOptionToResult("DEB.03", "1", result);
                }
            }
            catch (Exception exc)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(exc);
                }
            }

            return result;
        }

        /// <summary>
        /// AT: same size lists as ASL, with two attachment codes and four accessory codes.
        /// </summary>
        private static Dictionary<string, string> ParseAT(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            CheckOptions(request.Parts, "OPTIONS", "DE01", new string[] { "A", "D", "AG", "AS", "DG" }, result);

            var partSize = request.Parts["SIZE"].Split(new char[] { 'x' });
            AddOptionToResult("DE1.11", partSize[1], result); //Height
            AddOptionToResult("DE1.12", partSize[0], result); ; //Width is first

            CheckOptions(request.Parts, "ATTACHMENT", "DE2", new string[] { "A1", "B1" }, "0", result);
            CheckOptions(request.Parts, "ACCESSORIES", "DE3", new string[] { "A11", "B11", "G11", "H11" }, "0", result);

            CheckColorOptionsAluminium(request, ref result);

            try
            {
                //Check if dimensions are right
                var validWidth = new List<double>() { 225, 325, 425, 525, 625, 825, 1025, 1225 };
                var validHeight = new List<double>() { 125, 225, 325, 425, 525 };

                double height = Convert.ToDouble(result["DE1.11"]);
                double width = Convert.ToDouble(result["DE1.12"]);

                // && binds tighter than ||, so the extra rules are "width < 625 with height > 325"
                // or "width < 1025 with height > 425". 825x525 is flagged by the second rule, and
                // 1025x525 passes.
                if ((!validWidth.Contains(width) || !validHeight.Contains(height))
                    || (width < 625 && height > 325 || width < 1025 && height > 425))
                {
                    AddOptionToResult("DEB.03", "1", result);
                }
            }
            catch (Exception exc)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(exc);
                }
            }

            return result;
        }

        /// <summary>
        /// AWT: heights are limited to 125, 225 and 325, DE2 allows only A1, and there is no
        /// accessories step.
        /// </summary>
        private static Dictionary<string, string> ParseAWT(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            CheckOptions(request.Parts, "OPTIONS", "DE01", new string[] { "A", "D", "AG", "DG" }, result);

            var partSize = request.Parts["SIZE"].Split(new char[] { 'x' });
            AddOptionToResult("DE1.11", partSize[1], result); //Height
            AddOptionToResult("DE1.12", partSize[0], result); ; //Width is first

            CheckOptions(request.Parts, "ATTACHMENT", "DE2", new string[] { "A1" }, "0", result);
            
            CheckColorOptionsAluminium(request, ref result);

            try
            {
                //Check if dimensions are right
                var validWidth = new List<double>() { 225, 325, 425, 525, 625, 825, 1025, 1225, 1425, 1625, 1825, 2025 };
                var validHeight = new List<double>() { 125, 225, 325 };

                double height = Convert.ToDouble(result["DE1.11"]);
                double width = Convert.ToDouble(result["DE1.12"]);

                // Flags sizes not on the lists and square sizes, so 325x325 is flagged even though
                // both values are listed.
                if ((!validWidth.Contains(width) || !validHeight.Contains(height)) || width == height)
                {
                    AddOptionToResult("DEB.03", "1", result);
                }
            }
            catch (Exception exc)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(exc);
                }
            }

            return result;
        }

        /// <summary>
        /// KS: records only DE01 ("A" or "C") and the raw width and height. There is no colour step
        /// and no size check, but a SIZE without 'x' still throws at the split.
        /// </summary>
        private static Dictionary<string, string> ParseKS(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            CheckOptions(request.Parts, "OPTIONS", "DE01", new string[] { "A", "C" }, result);

            var partSize = request.Parts["SIZE"].Split(new char[] { 'x' });
            AddOptionToResult("DE1.11", partSize[1], result); //Height
            AddOptionToResult("DE1.12", partSize[0], result); ; //Width is first

            return result;
        }

        /// <summary>
        /// SL: uses the steel colour rules and the single attachment code M1.
        /// </summary>
        private static Dictionary<string, string> ParseSL(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            CheckOptions(request.Parts, "OPTIONS", "DE01", new string[] { "A", "D", "AG", "AS", "DG" }, result);

            var partSize = request.Parts["SIZE"].Split(new char[] { 'x' });
            AddOptionToResult("DE1.11", partSize[1], result); //Height
            AddOptionToResult("DE1.12", partSize[0], result); ; //Width is first

            CheckOptions(request.Parts, "ATTACHMENT", "DE2", new string[] { "M1" }, "0", result);

            CheckColorOptionsSteel(request, ref result);

            try
            {
                //Check if dimensions are right
                var validWidth = new List<double>() { 225, 325, 425, 525, 625, 825, 1025, 1225, 1425, 1625, 1825, 2025 };
                var validHeight = new List<double>() { 125, 225, 325, 425, 525 };

                double height = Convert.ToDouble(result["DE1.11"]);
                double width = Convert.ToDouble(result["DE1.12"]);

                // For example, 825x525 has both values listed, but 825 < 1025 and 425 < 525, so
                // DEB.03 is set to "1"; 1225x525 also gets "1" because of the width > 1225 rule
                // only when the width exceeds 1225, so it passes.
                if ((!validWidth.Contains(width) || !validHeight.Contains(height))
                    || (width == height 
                    || width < height 
                    || (width < 1025 && height > 425) 
                    || (width > 1225 && height > 325)))
                {
                    AddOptionToResult("DEB.03", "1", result);
                }
                // Runs independently of the first check. A width of 125 or a height such as 625 is
                // off the lists, so it reaches both calls; whether "2" replaces "1" depends on
                // AddOptionToResult.
                if ((width > 625 && height >= 625) || (width == 125 || height > 525))
                {
                    AddOptionToResult("DEB.03", "2", result);
                }
            }
            catch (Exception exc)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(exc);
                }
            }

            return result;
        }

        /// <summary>
        /// TR: steel colours, attachment A1 and accessory C11; its size rules differ from TRS only
        /// in the checks below.
        /// </summary>
        private static Dictionary<string, string> ParseTR(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            CheckOptions(request.Parts, "OPTIONS", "DE01", new string[] { "A", "D", "AG", "AS", "DG" }, result);

            var partSize = request.Parts["SIZE"].Split(new char[] { 'x' });
            AddOptionToResult("DE1.11", partSize[1], result); //Height
            AddOptionToResult("DE1.12", partSize[0], result); ; //Width is first

            CheckOptions(request.Parts, "ATTACHMENT", "DE2", new string[] { "A1" }, "0", result);
            CheckOptions(request.Parts, "ACCESSORIES", "DE3", new string[] { "C11" }, "0", result);

            CheckColorOptionsSteel(request, ref result);

            try
            {
                //Check if dimensions are right
                var validWidth = new List<double>() { 225, 325, 425, 525, 625, 825, 1025, 1225, 1425, 1625, 1825, 2025 };
                var validHeight = new List<double>() { 125, 225, 325, 425, 525 };

                double height = Convert.ToDouble(result["DE1.11"]);
                double width = Convert.ToDouble(result["DE1.12"]);

                // Any height missing from the list is flagged, either by the under-526 clause or
                // by height > 525. 825x200 is flagged by the first and 825x600 by the last, and
                // 1425x425 is flagged by width > 1225 with height > 325.
                if ((!validWidth.Contains(width) || (!validHeight.Contains(height) 
                    && (height < 526)) ||
                    (width > 1225 && height > 325) || (width < 1025 && height > 425) || (height > 525)))
                {
                    AddOptionToResult("DEB.03", "1", result);
                }
                // Sets "2" for a width under 225 with height 125, any width above 2025, or a width
                // over 625 with a height over 525. 2225x125 gets both "1" (not on the list) and
                // "2".
                if (width < 225 & height == 125 || width > 2025 || (width > 625 && height > 525))
                {
                    AddOptionToResult("DEB.03", "2", result);
                }
            }
            catch (Exception exc)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(exc);
                }
            }

            return result;
        }

        /// <summary>
        /// TRS: same codes as TR, but its height list runs from 75 to 425, and its second check
        /// depends on the recorded accessory.
        /// </summary>
        private static Dictionary<string, string> ParseTRS(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            CheckOptions(request.Parts, "OPTIONS", "DE01", new string[] { "A", "D", "AG", "AS", "DG" }, result);

            var partSize = request.Parts["SIZE"].Split(new char[] { 'x' });
            AddOptionToResult("DE1.11", partSize[1], result); //Height
            AddOptionToResult("DE1.12", partSize[0], result); ; //Width is first

            CheckOptions(request.Parts, "ATTACHMENT", "DE2", new string[] { "A1" }, "0", result);
            CheckOptions(request.Parts, "ACCESSORIES", "DE3", new string[] { "C11" }, "0", result);

            CheckColorOptionsSteel(request, ref result);

            try
            {
                //Check if dimensions are right
                var validWidth = new List<double>() { 225, 325, 425, 525, 625, 825, 1025, 1225, 1425, 1625, 1825, 2025 };
                var validHeight = new List<double>() { 75, 125, 225, 325, 425 };

                double height = Convert.ToDouble(result["DE1.11"]);
                double width = Convert.ToDouble(result["DE1.12"]);

                // For TRS, value "1" comes only from list membership.
                if (!validWidth.Contains(width) || !validHeight.Contains(height))
                {
                    AddOptionToResult("DEB.03", "1", result);
                }
                // Sets "2" when the height is over 325 and DE3 was recorded as "C11" (625x425 with
                // accessory C11, for example), or when the height is over 525. ContainsKey guards
                // the DE3 lookup, and String.Compare here is case-sensitive.
                if ((height > 325 && result.ContainsKey("DE3") 
                    && String.Compare(result["DE3"], "C11") == 0 )
                    || (height > 525))
                {
                    AddOptionToResult("DEB.03", "2", result);
                }
            }
            catch (Exception exc)
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(exc);
                }
            }

            return result;
        }

        /// <summary>
        /// VAT: like AT but with the full width list, and heights from 75 to 525.
        /// </summary>
        private static Dictionary<string, string> ParseVAT(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            CheckOptions(request.Parts, "OPTIONS", "DE01", new string[] { "A", "D", "AG", "AS", "DG" }, result);

            var partSize = request.Parts["SIZE"].Split(new char[] { 'x' });
            AddOptionToResult("DE1.11", partSize[1], result); //Height
            AddOptionToResult("DE1.12", partSize[0], result); ; //Width is first

            CheckOptions(request.Parts, "ATTACHMENT", "DE2", new string[] { "A1", "B1" }, "0", result);
            CheckOptions(request.Parts, "ACCESSORIES", "DE3", new string[] { "A11", "B11", "G11", "H11" }, "0", result);

            CheckColorOptionsAluminium(request, ref result);

            try
            {
                //Check if dimensions are right
                var validWidth = new List<double>() { 225, 325, 425, 525, 625, 825, 1025, 1225, 1425, 1625, 1825, 2025 };
                var validHeight = new List<double>() { 75, 125, 225, 325, 425, 525 };

                double height = Convert.ToDouble(result["DE1.11"]);
                double width = Convert.ToDouble(result["DE1.12"]);

                // 825x525 is flagged because 825 < 1025 and 525 > 425, 525x425 is flagged because
                // 525 < 625 and 425 > 325, and 1025x525 passes.
                if (!validWidth.Contains(width) || !validHeight.Contains(height)
                    || ((width < 1025 && height > 425) || (width < 625 && height > 325)))
                {
                    AddOptionToResult("DEB.03", "1", result);
                }
            }
            catch (Exception exc) 
            {
                if (Log.IsErrorEnabled)
                {
                    Log.Error(exc);
                }
            }

            return result;
        }
    }
}
