/*
 * Handles one product that always maps to the article DEX-CUBE-C. Support depends only on the
 * version passed in, not on the request. Parse reads the two dimensions from either parts
 * 01.01/01.02 or parts 02.01/03.01, then maps the remaining parts. Any failure is rethrown as
 * ParserException.
 */
using NLog;
using System;
using System.Collections.Generic;

namespace CYSADEX.Services.FeatureList.Parser
{
    class ParserXCube : ParserBase
    {
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserXCube).FullName);

        private ParserXCube() { }
        internal static bool EvaluateRequest(IParserInput request, Version cysadexVersion)
        {
            return cysadexVersion >= Version.Parse("2.3.18.2");
        }
        internal static string GenerateArticle(IParserInput request)
        {
            return "DEX-CUBE-C";
        }

        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            Dictionary<string, string> retVal = new Dictionary<string, string>();

            try
            {
                // Both keys of a pair must be present for that pair to be used. The 01.x pair is
                // checked first, and if neither pair is complete the method throws.
                if (request.Parts.ContainsKey("01.01") && request.Parts.ContainsKey("01.02"))
                {
                    Map("01.01", request.Parts, "DE01", ref retVal, true);
                    Map("01.02", request.Parts, "DE02", ref retVal, true);
                }
                else if (request.Parts.ContainsKey("02.01") && request.Parts.ContainsKey("03.01"))
                {
                    Map("02.01", request.Parts, "DE01", ref retVal, true);
                    Map("03.01", request.Parts, "DE02", ref retVal, true);
                }
                else 
                    throw new Exception($"Parsing of {request.Serie} failed: Requiered keys not found");

                // Part 08.01 is written to two features, DE09 and DEB.28.
                Map("08.01", request.Parts, "DE09", ref retVal, true);
                Map("08.01", request.Parts, "DEB.28", ref retVal, true);
                Map("09.01", request.Parts, "A10059", ref retVal, true);
                Map("10.01", request.Parts, "A10056", ref retVal, true);
                Map("11.01", request.Parts, "A10060", ref retVal, "0");
            }
            catch (Exception e)
            {
                retVal = null;
                throw new ParserException(request, e);
            }

            return retVal;
        }
    }
}
