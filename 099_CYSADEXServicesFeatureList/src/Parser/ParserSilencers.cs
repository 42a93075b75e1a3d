/*
 * Decides which silencer series can be handled and turns a request into feature codes and, for
 * some series, an article code. EvaluateRequest filters by series, and for CB, MSA and XSA also by
 * SIZE and order code. GenerateArticle builds article text for the splitter and E320/E316 series.
 * Parse sends circular series to ParseCircularAttenuators and splitter series to
 * ParseSplitterAttenuators. It returns an empty dictionary, not null, for series without a case,
 * such as the E320 group, and it accepts CAH although EvaluateRequest returns false for it.
 */
using System;
using System.Collections.Generic;

namespace CYSADEX.Services.FeatureList.Parser
{
    internal class ParserSilencers : ParserBase
    {
        private ParserSilencers() 
        {
        }

        internal static bool EvaluateRequest(IParserInput request) 
        {
            bool result = false;
            switch (request.Serie.ToUpperInvariant())
            {
                case "CA": //Circular Attenuators
                case "CAK":
                case "CF":
                case "CS":
                    result = true;
                    break;
                case "CB": //Circular Attenuator
                    // CB is rejected when the first SIZE part is above 800 and the order code
                    // contains "VD2", for example "1000x600" with VD2. int.Parse throws on a
                    // non-integer first part such as "800.5", and Contains is case-sensitive.
                    if (int.Parse(request.Parts["SIZE"].Split(new char[] { 'x' })[0]) > 800
                        && request.Ordercode.Contains("VD2"))
                    {
                        return false;
                    }
                    result = true;
                    break;
                case "MSA": //Mini Splitter Attenuators
                case "XSA":
                    result = !request.Parts["SIZE"].StartsWith("0x"); //Currently not implemented.
                    break;
                case "MKA": //Mini Splitter Attenuators
                case "RKA":
                case "XKA":
                    result = true;
                    break;
                case "E320GX1":
                case "E320GX2":
                case "E320GX3":
                case "E320GX4":
                case "E320GX5":
                case "E320GX6":
                case "E316DE2":
                    result = true;
                    break;
            }
            return result;
        }

        /// <summary>
        /// The series is matched case-sensitively against the lists, unlike EvaluateRequest, which
        /// upper-cases it. Order codes starting with "MKA230" map to "DEMKA200". Other splitter
        /// series get "DE" plus the trimmed text before the first '-' in OPTIONS, so "XKA100-F"
        /// gives "DEXKA100". E320/E316 series return the series itself, and anything else returns
        /// an empty string.
        /// </summary>
        internal static string GenerateArticle(IParserInput request)
        {
            List<string> SA = new List<string>();
            SA.Add("MKA");
            SA.Add("MSA");
            SA.Add("RKA");
            SA.Add("XKA");
            SA.Add("XSA");
            List<string> E320 = new List<string>() { "E320GX1", "E320GX2", "E320GX3", "E320GX4", "E320GX5", "E320GX6", "E316DE2" };

            string result = string.Empty;
            if (SA.Contains(request.Serie))
            {
                if (request.Ordercode.StartsWith("MKA230"))
                {
                    result = "DEMKA200"; //_Series conversion to working code
                }
                else
                {
                    result = "DE" + request.Parts["OPTIONS"].Split(new char[] { '-' })[0].Trim();
                }
            }
            else if (E320.Contains(request.Serie))
            {
                result = request.Serie;
            }

            return result;
        }

        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            switch (request.Serie.ToUpperInvariant())
            {
                case "CA":
                case "CAK":
                case "CB":
                case "CF":
                case "CS":
                case "CAH":
                    result = ParseCircularAttenuators(request);
                    break;
                case "MSA":
                case "XSA":
                    result = ParseSplitterAttenuators(request, true);
                    break;
                case "MKA":
                case "RKA":
                case "XKA":
                    result = ParseSplitterAttenuators(request, false);
                    break;
            }
            return result;
        }

        #region Serie specific parsing methods
        /// <summary>
        /// Unless OPTIONS equals the series, every occurrence of the series text is removed and
        /// leading zeros are stripped before the value goes to DE02. For series CA, "CA050" becomes
        /// "050" and then "50"; "CA000" leaves an empty string.
        /// </summary>
        private static Dictionary<string, string> ParseCircularAttenuators(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            if (request.Parts["OPTIONS"] != request.Serie)
            {
                string options = request.Parts["OPTIONS"].Replace(request.Serie, "");
                while(options.StartsWith("0"))
                {
                    options = options.Remove(0, 1);
                }
                AddOptionToResult("DE02", options, result);
            }
            // The first SIZE part goes to DE1.14 and the second to DE1.12; a SIZE without 'x'
            // throws at partSize[1].
            var partSize = request.Parts["SIZE"].Split(new char[] { 'x' });
            AddOptionToResult("DE1.14", partSize[0], result);
            AddOptionToResult("DE1.12", partSize[1], result);

            CheckOptions(request.Parts, "ATTACHMENT", "DE3", new string[] { "AS2", "BK2", "VD2", "VF1", "VF2" }, "0", result);

            // CF and CS skip the ACCESSORIES step; this comparison is case-sensitive.
            if (request.Serie != "CF" && request.Serie != "CS")
            {
                CheckOptions(request.Parts, "ACCESSORIES", "DE2", new string[] { "GE", "GZ" }, "0", result);
            }
            return result;
        }

        /// <summary>
        /// SIZE must have three 'x' parts even when hasSplitterCount is false, because partSize[2]
        /// is always read: "2x300x600" works, "300x600" throws. DE1.10 is written only for MSA and
        /// XSA.
        /// </summary>
        private static Dictionary<string, string> ParseSplitterAttenuators(IParserInput request, bool hasSplitterCount)
        {
            var result = new Dictionary<string, string>();
            var partSize = request.Parts["SIZE"].Split(new char[] { 'x' });
            if (hasSplitterCount)
            {
                AddOptionToResult("DE1.10", partSize[0], result);
            }
            AddOptionToResult("DE1.11", partSize[1], result);
            AddOptionToResult("DE1.12", partSize[2], result);
            if (request.Serie != "RKA")
            {
                List<string> options = new List<string>();
                string oValue = string.Empty;

                // Builds 15 codes: F, L and Z alone, then each prefixed by D, P, T or W (DF ...
                // WZ).
                foreach (var item in new[] { "", "D", "P", "T", "W" })
                {
                    foreach (var item2 in new[] { "F", "L", "Z" })
                    {
                        options.Add(item + item2);
                    }
                }
                if (CheckOptions(request.Parts, "OPTIONS", options.ToArray(), ref oValue))
                {
                    // A one-letter match goes to DE02. A two-letter match is split, so "PL" gives
                    // DE2 "P" and DE02 "L". oValue stays empty when nothing matches, and then no
                    // case runs.
                    switch (oValue.Length)
                    {
                        case 1:
                            AddOptionToResult("DE02", oValue, result);
                            break;
                        case 2:
                            AddOptionToResult("DE2", oValue[0].ToString(), result);
                            AddOptionToResult("DE02", oValue[1].ToString(), result);
                            break;
                        default:
                            break;
                    }
                }
            }
            else
            {
                CheckOptions(request.Parts, "OPTIONS", "DE02", new string[] { "A", "B", "C", "D" }, result);
            }
            if (hasSplitterCount)
            {
                // Only when OPTIONS has exactly four non-empty dash segments does the third go to
                // DE10, for example "MSA-F-3-GE" gives "3". Any other count adds no DE10.
                var options = request.Parts["OPTIONS"].Split(new string[] {"-"}, StringSplitOptions.RemoveEmptyEntries);
                if (options.Length == 4)
                {
                    AddOptionToResult("DE10", options[2], result);
                }
                CheckOptions(request.Parts, "OPTIONS", "DE3", new string[] { "GE", "G" }, "0", result);
            }
            return result;
        }
        #endregion
    }
}
