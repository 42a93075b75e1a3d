/*
 * Handles nozzle requests of series DUK only. EvaluateRequest accepts DUK, and Parse turns it into
 * a dictionary of option codes, one or two SIZE values and surface codes, returning null for any
 * other series. GenerateArticle gives an empty string.
 */
using System;
using System.Collections.Generic;

namespace CYSADEX.Services.FeatureList.Parser
{
    internal class ParserJetNozzles : ParserBase
    {
        /// <summary>
        /// The private constructor stops instances from being created outside the class; all
        /// members are static.
        /// </summary>
        private ParserJetNozzles() 
        {

        }

        internal static bool EvaluateRequest(IParserInput request)
        {
            bool result = false;
            if (request.Serie.ToUpperInvariant() == "DUK")
            {
                result = true;
            }
            return result;
        }

        /// <summary>
        /// Always returns String.Empty; the request is not read.
        /// </summary>
        internal static string GenerateArticle(IParserInput request)
        {
            string result = String.Empty;

            return result;
        }

        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            Dictionary<string, string> result = null;
            if (request.Serie.ToUpperInvariant() == "DUK")
            {
                result = ParseDUK(request);
            }
            return result;
        }

        #region Serie specific parsing methods

        /// <summary>
        /// The first SIZE part always goes to DE1.14. The second goes to DE1.15 only if it exists
        /// and parses as a double, so "200x1500" gives both and "200" gives only DE1.14. SURFACE P0
        /// writes the fixed GE50/9010 pair, and P1 writes GE70 with the RALCOLOR number.
        /// </summary>
        private static Dictionary<string, string> ParseDUK(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            CheckOptions(request.Parts, "OPTIONS", "DE01", new string[] { "F","V"}, result);
            CheckOptions(request.Parts, "OPTIONS", "DE02", new string[] { "A", "K", "R" }, "0", result);
            CheckOptions(request.Parts, "OPTIONS", "DE03", new string[] { "E1", "E2", "E3", "E4", "E5", "E6" }, "0", result);

            var partSize = request.Parts["SIZE"].Split(new char[] { 'x' });
            AddOptionToResult("DE1.14", partSize[0], result);
            if(partSize.Length > 1 && Double.TryParse(partSize[1], out double length)) 
            {
                AddOptionToResult("DE1.15", partSize[1], result);
            }

            if (CheckOptions(request.Parts, "SURFACE", new string[] { "0" }))
            {
                AddOptionToResult("DE4", "0", result);
            }
            else if (CheckOptions(request.Parts, "SURFACE", new string[] { "P0" }))
            {
                AddOptionToResult("DE4", "P0", result);
                AddOptionToResult("DE5", "GE50", result);
                AddOptionToResult("DE5.1", "9010", result);
            }
            else if (CheckOptions(request.Parts, "SURFACE", new string[] { "P1" }))
            {
                AddOptionToResult("DE4", "P1", result);
                AddOptionToResult("DE5", "GE70", result);
                AddOptionToResult("DE5.1", request.Parts["RALCOLOR"].Replace("RAL", "").Trim(), result);
            }


            return result;
        }
        #endregion
    }
}
