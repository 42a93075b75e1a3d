/*
 * Builds feature dictionaries for several series families by copying request parts, keyed like
 * "01.01", onto named target features through Map, together with literal values and a few
 * conditional entries. Each method starts a fresh dictionary and returns it. Parse_CHTR2X is the
 * one method that also rewrites entries in request.Parts, and it does so before it reads the
 * surface data. Surface colours go through GetSurfaceOptions, whose Surface, RalCode and
 * GlossLevel results decide which colour features appear. Values read through GetErpAttributeValue
 * steer the branches.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Services.FeatureList.Parser.Utilities;

namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    ///     Parses Order Codes of the form [Serie Name] - [Part Number]
    /// </summary>
    public partial class ParserGeneric : ParserBase
    {
        private static Dictionary<string, string> Parse_ZADVV(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "FA0200", ref result);
            Map("01.02", request.Parts, "FA0205", ref result);
            Map("01.03", request.Parts, "FA0201", ref result);
            Map("05.01", request.Parts, "FA0203", ref result, "0");
            Map("02.01", request.Parts, "FI0116", ref result);
            Map("03.02", request.Parts, "FI0131", ref result);
            Map("04.01", request.Parts, "FA0206", ref result);
            Map("06.01", request.Parts, "FA0194", ref result);

            return result;
        }
        private static Dictionary<string, string> Parse_ZAXPV(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "FA0121", ref result);
            Map("01.09", request.Parts, "FA0207", ref result);
            Map("01.02", request.Parts, "FI0104", ref result);
            Map("01.03", request.Parts, "FA0214", ref result);
            Map("01.04", request.Parts, "FI0131", ref result);
            Map("01.05", request.Parts, "FA0206", ref result);
            Map("01.06", request.Parts, "FA0215", ref result);
            Map("01.08", request.Parts, "FA0203", ref result);
            Map("02.01", request.Parts, "FA0194", ref result);
            Map("02.02", request.Parts, "FA0195", ref result, "0");

            return result;
        }
        /// <summary>
        /// Parse_ZAST, Parse_ZASTF and Parse_ZAXT make the same six Map calls, so a change meant
        /// for all three must be repeated in each.
        /// </summary>
        private static Dictionary<string, string> Parse_ZAST(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "FA0196", ref result);
            Map("02.01", request.Parts, "FA0192", ref result, "0");
            Map("02.02", request.Parts, "FI0101", ref result);
            Map("02.03", request.Parts, "FI0102", ref result);
            Map("03.01", request.Parts, "FA0214", ref result);
            Map("04.01", request.Parts, "FA0146", ref result, "0");
            return result;
        }
        private static Dictionary<string, string> Parse_ZASTF(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "FA0196", ref result);
            Map("02.01", request.Parts, "FA0192", ref result, "0");
            Map("02.02", request.Parts, "FI0101", ref result);
            Map("02.03", request.Parts, "FI0102", ref result);
            Map("03.01", request.Parts, "FA0214", ref result);
            Map("04.01", request.Parts, "FA0146", ref result, "0");
            return result;
        }
        private static Dictionary<string, string> Parse_ZAXT(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "FA0196", ref result);
            Map("02.01", request.Parts, "FA0192", ref result, "0");
            Map("02.02", request.Parts, "FI0101", ref result);
            Map("02.03", request.Parts, "FI0102", ref result);
            Map("03.01", request.Parts, "FA0214", ref result);
            Map("04.01", request.Parts, "FA0146", ref result, "0");
            return result;
        }
        private static Dictionary<string, string> Parse_CHKS(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "8-TYP-1.", ref result);
            // The series and type parts are joined, so series "Z" and type "W" give "ZW"; that
            // string goes to 8-TYP-2. and is tested below against W, VW, WK and ZW.
            var series = GetErpAttributeValue("01.04", request.Parts, "");
            var type = GetErpAttributeValue("01.05", request.Parts);
            var seriesType = series + type;
            Map(seriesType, "8-TYP-2.", ref result);
            Map("01.07", request.Parts, "8-MASS-2", ref result);
            var dmgVentil = GetErpAttributeValue("01.08", request.Parts, "0");
            Map(dmgVentil, "8-AUS--1", ref result);
            Map("01.09", request.Parts, "8-AKHOE2", ref result);

            // 8-DEMON1 is written only when the 01.08 value is "K" and the joined series-type is
            // one of the four listed, for example "K" with "WK"; otherwise the feature is absent.
            if (dmgVentil == "K")
            {
                if (new[] {"W", "VW", "WK", "ZW" }.Contains(seriesType))
                {
                    Map("01.10", request.Parts, "8-DEMON1", ref result, "0");
                }
            }
            Map("02.01", request.Parts, "8-LAENG2", ref result);
            
            
            Map("04.01", request.Parts, "8-STELL1", ref result);

            //surface code
            var surfaceOptions = GetSurfaceOptions(request , "05.01", "05.02", 9010);
            
            // The surface code decides the colour features. PS adds the literal NCS and the first
            // dash segment of 05.03, so "AB-CD" gives AB. P1 and P0 add the RAL code and the gloss
            // level.
            Map(surfaceOptions.Surface, "8-OBERBH", ref result);
            if (surfaceOptions.Surface == "PS")
            {
                var rainbowParts = GetErpAttributeValue("05.03", request.Parts).Trim().Split('-');
                
                Map("NCS", "8-OBER-1", ref result);
                Map(rainbowParts[0], "8-OBERF1", ref result);
            }
            if (surfaceOptions.Surface == "P1" || surfaceOptions.Surface=="P0")
            {
                Map(surfaceOptions.RalCode, "8-OB---1", ref result);
                Map(surfaceOptions.GlossLevel, "8-OBGLGR", ref result);
            }
            // When the 06.01 lookup returns null, 8-OBKUG2 gets 06.02 upper-cased, with "RAL"
            // removed and trimmed, so "ral 7016" becomes "7016"; any other 06.01 result forces
            // "0".
            if(GetErpAttributeValue("06.01", request.Parts, false) == null)
                Map(GetErpAttributeValue("06.02", request.Parts).ToUpper().Replace("RAL", "").Trim(), "8-OBKUG2", ref result);
            else
                Map("0", "8-OBKUG2", ref result);



            return result;
        }
        private static Dictionary<string, string> Parse_DECG(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE03", ref result,"W");
            Map("01.02", request.Parts, "DE04", ref result,"0");

            Map("02.01", request.Parts, "DE1.10", ref result);
            Map("02.02", request.Parts, "DE1.11", ref result);

            // Only PS and P1 in 06.01 produce surface features. PS writes the literal DB and
            // copies 06.03, and P1 takes the RAL code and gloss level over 06.01/06.02. Any other
            // value leaves DE5, DE5.0 and DE5.1 out.
            var materialType = GetErpAttributeValue("06.01", request.Parts,false);
            if (materialType == "PS")
            {
                //surface code
                Map("DB", "DE5.0", ref result);
                Map("06.03", request.Parts, "DE5.1", ref result);
            }
            else if (materialType == "P1")
            {
                var surfaceOptions = GetSurfaceOptions(request , "06.01", "06.02");
                
                
                Map(surfaceOptions.RalCode , "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel , "DE5", ref result);
            }

            return result;
        }
        
        private static Dictionary<string, string> Parse_CHTR2X(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.12", request.Parts, "8-BAND-1", ref result,"0");
            Map("01.01", request.Parts, "8-AUSFU1", ref result, "0");
            Map("01.13", request.Parts, "8-PROFI1", ref result,"0");
            Map("01.14", request.Parts, "8-TYP--1", ref result,"0");
			Map("03.03", request.Parts, "8-NENN-B", ref result,"0");
            Map("03.04", request.Parts, "8-NENN-H", ref result,"0");
            Map("04.06", request.Parts, "8-TYP-01", ref result,"0");
            // An LB value in 01.14 adds material R40, where Parse_CHTR2 uses V40 for the same
            // case.
            if (GetErpAttributeValue("01.14", request.Parts) == "LB")
            {
                Map("R40", "8-MATER1", ref result);
            }
            Map("06.01", request.Parts, "8-TYP-02", ref result,"0");
			Map("08.01", request.Parts, "8-AUS--1", ref result,"0");
			Map("05.01", request.Parts, "8-LAM-S1", ref result,"0");
            
            // A P0 surface is written as P1. Before GetSurfaceOptions runs, request.Parts is
            // changed so that 07.01 reads P1 and 07.02 reads "RAL 9010". The caller's parts
            // therefore change, and the surface lookup below treats the request as P1 with that
            // colour.
            if (GetErpAttributeValue("07.01", request.Parts, false).Equals("P0"))
            {
                Map("P1", "8-OBERBH", ref result);
                request.Parts["07.01"] = "P1";
                request.Parts["07.02"] = "RAL 9010";
            }
            else
            {
                Map("07.01", request.Parts, "8-OBERBH", ref result);
            }
            
            // The colour comes from 07.02 when that key exists, otherwise from 07.03 through a
            // second GetSurfaceOptions call, whose result then also decides 8-PULVE1.
            var pulverOptions = GetSurfaceOptions(request, "07.01", "07.02");
            if (request.Parts.ContainsKey("07.02"))
            {
                Map(pulverOptions.RalCode , "8-OB---1", ref result);
            }
            else
            {
                pulverOptions = GetSurfaceOptions(request , "07.01", "07.03");
                Map(pulverOptions.RalCode , "8-OB---1", ref result);
            }

            // PS yields OUT and P1 yields IN. Because P0 was rewritten above, a P0 request also
            // ends with IN, and any other surface leaves 8-PULVE1 unset.
            if (pulverOptions.Surface.Equals("PS"))
            {
                Map("OUT", "8-PULVE1", ref result);
            }else if (pulverOptions.Surface.Equals("P1"))
            {
                Map("IN", "8-PULVE1", ref result);
            }

            // These five flags get fixed values whatever the input.
            Map("NEIN", "8-ETIKE1", ref result);
            Map("NEIN", "8-SONDER", ref result);
            Map("NEIN", "8-GERUN1", ref result);
            Map("NEIN", "8-FILTER", ref result);
            Map("JA", "8-OPAL-1", ref result);

            return result;
        }
        
        private static Dictionary<string, string> Parse_CHTR2(IParserInput request)
        {
            var result = new Dictionary<string, string>();
           
            
            // The series TR2 and an A10036 value of "0" are written for every request.
            Map("TR2", "8-SERI-1", ref result);
            Map("0", "A10036", ref result);
            Map("01.12", request.Parts, "8-BAND-1", ref result,"0");
            Map("01.01", request.Parts, "8-AUSFU1", ref result, "0");
            Map("01.13", request.Parts, "8-PROFI1", ref result,"0");
            Map("01.14", request.Parts, "8-TYP--1", ref result,"0");
            Map("01.15", request.Parts, "8-AUSFUE", ref result,"0");
            Map("03.03", request.Parts, "8-NENN-B", ref result,"0");
            Map("03.04", request.Parts, "8-NENN-H", ref result,"0");
            Map("04.06", request.Parts, "8-TYP-01", ref result,"0");
            if (GetErpAttributeValue("01.14", request.Parts) == "LB")
            {
                Map("V40", "8-MATER1", ref result);
            }
            Map("06.01", request.Parts, "8-TYP-02", ref result,"0");
            // 8-FILTER is set to NEIN only when 06.01 equals EF.
            if (GetErpAttributeValue("06.01", request.Parts,"0") == "EF")
            {
                Map("NEIN", "8-FILTER", ref result);
            }
            // 08.01 feeds 8-AUS--1 only when the 01.15 lookup gives "0". The VS check below reads
            // 08.01 on its own, so 8-MRDG-1 can appear even when 8-AUS--1 was skipped.
            if (GetErpAttributeValue("01.15", request.Parts,"0") == "0")
            {
                Map("08.01", request.Parts, "8-AUS--1", ref result,"0");
            }

            if (GetErpAttributeValue("08.01", request.Parts,"0") == "VS")
            {
                Map("08.02", request.Parts, "8-MRDG-1", ref result,"0");
            }

            
            Map("05.01", request.Parts, "8-LAM-S1", ref result,"0");
            Map("JA", "8-AB_FF1", ref result);
            Map("07.01", request.Parts, "8-OBERBH", ref result,"0");

            // 07.02 is preferred over 07.03 for the colour, and with neither key no 8-OB---1 entry
            // is made; request.Parts is left unchanged here.
            if (request.Parts.ContainsKey("07.02"))
            {
                var pulverOptions = GetSurfaceOptions(request, "07.01", "07.02");
                Map(pulverOptions.RalCode, "8-OB---1", ref result);
            }
            else if (request.Parts.ContainsKey("07.03"))
            {
                var pulverOptions = GetSurfaceOptions(request, "07.01", "07.03");
                Map(pulverOptions.RalCode, "8-OB---1", ref result);
            }
            Map("NEIN", "8-SONDER", ref result);
            Map("NEIN", "8-ETIKE1", ref result);

            return result;
        }




        private static Dictionary<string, string> Parse_CHTR2MOVE(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            
            Map("01.01", request.Parts, "8-AUSFU1", ref result,"0");
            Map("01.13", request.Parts, "8-PROFI1", ref result,"0");
            Map("01.15", request.Parts, "8-AUSFUE", ref result,"0");
            Map("03.03", request.Parts, "8-NENN-B", ref result);
            // 03.04 is parsed as an integer and mapped only if it is 125, 175, 225, 275 or 325, so
            // 175 passes and 200 leaves 8-NENN-H out; a non-numeric value throws from int.Parse.
            if (new[] {125,175,225,275,325}.Any(x => x == int.Parse(GetErpAttributeValue("03.04", request.Parts))))
				Map("03.04", request.Parts, "8-NENN-H", ref result);
            // 04.06 is copied only when it is 0, AG, AS or SAS; any other result, including null,
            // sends "0" instead.
            if (new[]{"0","AG","AS","SAS"}.Any(x => x == GetErpAttributeValue("04.06", request.Parts,false)))
                Map("04.06", request.Parts, "8-TYP-01", ref result);
            else
                Map("0", "8-TYP-01", ref result);
            Map("01.04", request.Parts, "8-TYPVA1", ref result);

            if (GetErpAttributeValue("01.15", request.Parts,"0") == "0")
            {
			    Map("08.01", request.Parts, "8-AUS--1", ref result,"0");
            }
			Map("05.01", request.Parts, "8-LAM-S1", ref result,"0");
			Map("07.01", request.Parts, "8-OBERBH", ref result,"0");

            // Same 07.02-then-07.03 colour choice as in Parse_CHTR2.
            if (request.Parts.ContainsKey("07.02"))
            {
                var pulverOptions = GetSurfaceOptions(request, "07.01", "07.02");
                Map(pulverOptions.RalCode, "8-OB---1", ref result);
            }
            else if (request.Parts.ContainsKey("07.03"))
            {
                var pulverOptions = GetSurfaceOptions(request, "07.01", "07.03");
                Map(pulverOptions.RalCode, "8-OB---1", ref result);
            }
				
			Map("09.01", request.Parts, "8-RICHT1", ref result);
            // 8-TYP--1 is fixed to V, and this method never reads 01.14.
            Map("V", "8-TYP--1", ref result);

			return result;
		}
    }
}
