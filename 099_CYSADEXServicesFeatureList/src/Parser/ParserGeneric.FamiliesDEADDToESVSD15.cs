/*
 * Turns one request for a product family into a flat dictionary of output feature codes, with one
 * private static method per family in this part of ParserGeneric. Each method creates its own
 * dictionary, fills it through a run of Map calls that pass it by ref, and returns it, so no state
 * is shared between calls. Values come from attribute keys looked up in request.Parts, from
 * literals, or from the result of GetSurfaceOptions, whose Surface code decides which colour
 * entries follow. A few families branch on an attribute value or on request.Serie. Parse_DEFBA_FBK
 * hands its filled dictionary to Parse_DEFBK_partial, which reads an entry already written.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Services.FeatureList.Parser;

namespace CYSADEX.Services.FeatureList.Parser
{
    public partial class ParserGeneric : ParserBase
    {
        #region DEADD

        /// <summary>
        /// Builds the DEADD code set: DE01 to DE05 from group 01 attributes, DE1.14 from 02.01,
        /// then the surface block read from 05.01 and 05.02.
        /// </summary>
        private static Dictionary<string, string> Parse_DEADD(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, mapValueIfValueIsEmpty: true);
            // Attribute 01.03 is read twice, with indices 0 and 1, so one source attribute feeds
            // two codes, DE02 and DE03.
            Map("01.03", request.Parts, 0, "DE02", ref result, true);
            Map("01.03", request.Parts, 1, "DE03", ref result, true);
            Map("01.04", request.Parts, "DE04", ref result, "0");
            Map("01.05", request.Parts, "DE05", ref result, "0");
            Map("02.01", request.Parts, "DE1.14", ref result, mapValueIfValueIsEmpty: true);

            // GetSurfaceOptions gets the two surface attribute keys and 9010, and its Surface
            // value picks the branch below; the same call pattern repeats in most families with
            // different keys.
            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            // Only surface P1 adds colour codes: RalCode goes to DE5.1 and GlossLevel to DE5. Any
            // other Surface leaves just DE4 from the surface block.
            if(surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }

            return result;
        }
        #endregion

        #region DEARK

        /// <summary>
        /// Maps DEARK, whose surface attributes sit in group 06 rather than 05. Group 03 feeds
        /// DE2.1, and no DE01 code is produced, so numbering starts at DE02 from 01.01.
        /// </summary>
        private static Dictionary<string, string> Parse_DEARK(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE02", ref result, mapValueIfValueIsEmpty: "0");
            Map("01.02", request.Parts, "DE03", ref result, mapValueIfValueIsEmpty: "ST");
            Map("01.03", request.Parts, "DE04", ref result, "0");
            Map("02.01", request.Parts, "DE1.10", ref result, mapValueIfValueIsEmpty: true);
            Map("02.02", request.Parts, "DE1.11", ref result, mapValueIfValueIsEmpty: true);
            Map("03.01", request.Parts, "DE2.1", ref result, mapValueIfValueIsEmpty: "0");

            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }

            return result;
        }
        #endregion

        #region DEARK2

        /// <summary>
        /// Same shape as Parse_DEARK, except that DE02 is the literal "2" instead of attribute
        /// 01.01, and attribute 05.01 adds DEB.17.
        /// </summary>
        private static Dictionary<string, string> Parse_DEARK2(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("2", "DE02", ref result);
            Map("01.02", request.Parts, "DE03", ref result, mapValueIfValueIsEmpty: "ST");
            Map("01.03", request.Parts, "DE04", ref result, "0");
            Map("02.01", request.Parts, "DE1.10", ref result, mapValueIfValueIsEmpty: true);
            Map("02.02", request.Parts, "DE1.11", ref result, mapValueIfValueIsEmpty: true);
            Map("03.01", request.Parts, "DE2.1", ref result, mapValueIfValueIsEmpty: "0");
            // Attribute 05.01 is used only for DEB.17 here, because the surface block below reads
            // 06.01 and 06.02.
            Map("05.01", request.Parts, "DEB.17", ref result, mapValueIfValueIsEmpty: "0");

            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }

            return result;
        }
        #endregion

        #region DEUL

        /// <summary>
        /// Maps DEUL: DE02 from 01.06, a literal "0" for DE08, group 02 for DE1.10 and DE1.11,
        /// 03.01 for DE2, then a surface block that recognises two codes.
        /// </summary>
        private static Dictionary<string, string> Parse_DEUL(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.06", request.Parts, "DE02", ref result, "1");
            Map("0", "DE08", ref result);
            Map("02.01", request.Parts, "DE1.10", ref result, mapValueIfValueIsEmpty: true);
            Map("02.02", request.Parts, "DE1.11", ref result, mapValueIfValueIsEmpty: true);
            Map("03.01", request.Parts, "DE2", ref result, "0");

            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            // P1 maps RalCode and GlossLevel as in other families. PS writes the literal "NCS" to
            // DE5.0 and RalCode to DE5.1, with no gloss entry. Any other surface adds nothing
            // beyond DE4.
            switch (surfaceOptions.Surface)
            {
                case "P1":
                    Map(surfaceOptions.RalCode, "DE5.1", ref result);
                    Map(surfaceOptions.GlossLevel, "DE5", ref result);
                    break;
                case "PS":
                    Map("NCS", "DE5.0", ref result);
                    Map(surfaceOptions.RalCode, "DE5.1", ref result);
                    break;
            }

            return result;
        }
        #endregion

        #region DEKUL

        /// <summary>
        /// Same surface handling as Parse_DEUL, but DE02 comes from 01.03 and DE2 from 03.01 is
        /// mapped with "00" as its last argument. No DE08 is written.
        /// </summary>
        private static Dictionary<string, string> Parse_DEKUL(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.03", request.Parts, "DE02", ref result, false);
            Map("02.01", request.Parts, "DE1.10", ref result, mapValueIfValueIsEmpty: true);
            Map("02.02", request.Parts, "DE1.11", ref result, mapValueIfValueIsEmpty: true);
            Map("03.01", request.Parts, "DE2", ref result, "00");
            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            // This switch mirrors the one in Parse_DEUL. An edit to a surface case in one method
            // is not carried over to the other.
            switch (surfaceOptions.Surface)
            {
                case "P1":
                    Map(surfaceOptions.RalCode, "DE5.1", ref result);
                    Map(surfaceOptions.GlossLevel, "DE5", ref result);
                    break;
                
                case "PS":
                    Map("NCS", "DE5.0", ref result);
                    Map(surfaceOptions.RalCode, "DE5.1", ref result);
                    break;
            }

            return result;
        }
        #endregion

        #region DEAIRNAMIC

        /// <summary>
        /// Maps DEAIRNAMIC. Here 02.01 goes to DE06 instead of to a DE1.x code as in the
        /// neighbouring families.
        /// </summary>
        private static Dictionary<string, string> Parse_DEAIRNAMIC(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, mapValueIfValueIsEmpty: true);
            Map("01.02", request.Parts, "DE02", ref result, mapValueIfValueIsEmpty: true);
            Map("01.03", request.Parts, "DE03", ref result, mapValueIfValueIsEmpty: true);
            Map("02.01", request.Parts, "DE06", ref result, mapValueIfValueIsEmpty: true);

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            // This family checks for S1 instead of P1 and writes only RalCode, into DE5.2. P1 or
            // any other code leaves only DE4 from the surface block.
            if (surfaceOptions.Surface == "S1")
            {
                Map(surfaceOptions.RalCode, "DE5.2", ref result);
            }

            return result;
        }
        #endregion

        #region DEDCS

        /// <summary>
        /// Maps DEDCS with the usual DE01 to DE03 and the P1 surface block. It has no DE04 or DE05
        /// codes.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDCS(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, mapValueIfValueIsEmpty: true);
            Map("01.02", request.Parts, "DE02", ref result, mapValueIfValueIsEmpty: true);
            Map("01.03", request.Parts, "DE03", ref result, mapValueIfValueIsEmpty: true);
            // The group 02 attributes cross over: 02.02 feeds DE1.14 and 02.01 feeds DE1.15.
            Map("02.02", request.Parts, "DE1.14", ref result, mapValueIfValueIsEmpty: true);
            Map("02.01", request.Parts, "DE1.15", ref result, mapValueIfValueIsEmpty: true);

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }

            return result;
        }
        #endregion

        #region DEFBA_FBK

        /// <summary>
        /// Maps both FBA and FBK requests. It has no surface block and writes fixed values for DE6,
        /// DEB.03 and DEB.14. For series FBK-2014 it then passes the filled dictionary to
        /// Parse_DEFBK_partial.
        /// </summary>
        private static Dictionary<string, string> Parse_DEFBA_FBK(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE01", ref result, "1");
            // DE02 is built by first reading 01.03 through GetErpAttributeValue with "0", then
            // mapping the returned string as a value. The other codes here use the key-based Map
            // overload instead.
            Map(GetErpAttributeValue("01.03", request.Parts, "0"), "DE02", ref result);
            Map("01.04", request.Parts, "DE03", ref result, "0");
            Map("01.05", request.Parts, "DE04", ref result, "0");
            Map("01.06", request.Parts, "DE05", ref result, "0");
            Map("02.01", request.Parts, "DE1.14", ref result, mapValueIfValueIsEmpty: true);
            Map("0", "DE6", ref result);
            Map("0", "DEB.03", ref result);
            Map("N", "DEB.14", ref result);
            
            // ToUpperInvariant makes the series check ignore case, so "fbk-2014" and "FBK-2014"
            // both take the extra step. The check must stay after the mapping of 01.05 to DE04,
            // because the partial method reads that entry.
            if(request.Serie.ToUpperInvariant().Equals("FBK-2014"))
            {
                Parse_DEFBK_partial(request, result);
            }
            return result;
        }

        /// <summary>
        /// Adds DE3 as "0" unless DE04 already holds "SG". It needs DE04 to be present, because the
        /// Dictionary indexer throws KeyNotFoundException when the key is missing.
        /// </summary>
        private static void Parse_DEFBK_partial(IParserInput request, Dictionary<string, string> result)
        {
            // Guards against a null dictionary. Parse_DEFBA_FBK passes the one it has just created
            // and filled.
            if(result == null)
            {
                throw new ArgumentNullException(nameof(result));
            }

            // Example: if DE04 holds "SG", no DE3 is added. If it holds "0" or any other value,
            // Map receives "0" for DE3.
            if(result["DE04"] != "SG")
            {
                Map("0", "DE3", ref result);
            }
        }
        #endregion

        #region DEFD

        /// <summary>
        /// Maps DEFD like Parse_DETDF plus one extra code. Attribute 02.02 goes to A1, an output
        /// key outside the DE numbering.
        /// </summary>
        private static Dictionary<string, string> Parse_DEFD(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, mapValueIfValueIsEmpty: true);
            Map("01.02", request.Parts, "DE02", ref result, mapValueIfValueIsEmpty: true);
            Map("01.03", request.Parts, "DE03", ref result, mapValueIfValueIsEmpty: true);
            Map("01.04", request.Parts, "DE04", ref result, "0");
            Map("01.05", request.Parts, "DE05", ref result, "0");
            Map("02.01", request.Parts, "DE1.14", ref result, mapValueIfValueIsEmpty: true);
            Map("02.02", request.Parts, "A1", ref result, "0");

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }

            return result;
        }
        #endregion

        #region DEFDE

        /// <summary>
        /// Maps DEFDE. It writes no DE01 and uses MapSizes, so one size attribute feeds two codes.
        /// </summary>
        private static Dictionary<string, string> Parse_DEFDE(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE02", ref result, mapValueIfValueIsEmpty: true);
            Map("01.03", request.Parts, "DE03", ref result, mapValueIfValueIsEmpty: true);
            Map("01.04", request.Parts, "DE04", ref result, "0");
            Map("01.05", request.Parts, "DE05", ref result, "0");
            // MapSizes receives attribute 02.01 and the target list DE1.14 then DE1.15, in that
            // order.
            MapSizes("02.01", request.Parts, new List<string>(new[]{ "DE1.14", "DE1.15"}), ref result);
            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }

            return result;
        }
        #endregion

        #region DERFD

        /// <summary>
        /// Maps DERFD. Attribute 01.06 goes to A10035 with "Z" as its last argument, and DE1.14 is
        /// taken from 02.02 rather than 02.01.
        /// </summary>
        private static Dictionary<string, string> Parse_DERFD(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, mapValueIfValueIsEmpty: true);
            Map("01.02", request.Parts, "DE02", ref result, "0");
            Map("01.03", request.Parts, "DE03", ref result, mapValueIfValueIsEmpty: true);
            Map("01.04", request.Parts, "DE04", ref result, "0");
            Map("01.05", request.Parts, "DE05", ref result, "0");
            Map("01.06", request.Parts, "A10035", ref result, "Z");
            Map("02.02", request.Parts, "DE1.14", ref result, mapValueIfValueIsEmpty: true);

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }

            return result;
        }
        #endregion

        #region DETDF

        /// <summary>
        /// This is the layout repeated by several DE families: 01.01 to 01.05 into DE01 to DE05,
        /// 02.01 into DE1.14, then the P1 surface block from 05.01 and 05.02.
        /// </summary>
        private static Dictionary<string, string> Parse_DETDF(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, mapValueIfValueIsEmpty: true);
            Map("01.02", request.Parts, "DE02", ref result, mapValueIfValueIsEmpty: true);
            Map("01.03", request.Parts, "DE03", ref result, mapValueIfValueIsEmpty: true);
            Map("01.04", request.Parts, "DE04", ref result, "0");
            Map("01.05", request.Parts, "DE05", ref result, "0");
            Map("02.01", request.Parts, "DE1.14", ref result, mapValueIfValueIsEmpty: true);

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }

            return result;
        }
        #endregion

        #region DETDV

        /// <summary>
        /// Same as Parse_DETDF plus 04.01 mapped to DE3.
        /// </summary>
        private static Dictionary<string, string> Parse_DETDV(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, mapValueIfValueIsEmpty: true);
            Map("01.02", request.Parts, "DE02", ref result, mapValueIfValueIsEmpty: true);
            Map("01.03", request.Parts, "DE03", ref result, mapValueIfValueIsEmpty: true);
            Map("01.04", request.Parts, "DE04", ref result, "0");
            Map("01.05", request.Parts, "DE05", ref result, "0");
            Map("02.01", request.Parts, "DE1.14", ref result, mapValueIfValueIsEmpty: true);
            Map("04.01", request.Parts, "DE3", ref result, "0");

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }

            return result;
        }
        #endregion

        #region DETID

        /// <summary>
        /// Maps DETID. Whether DE04 is written depends on attribute 01.03, and the surface
        /// attributes come from group 12.
        /// </summary>
        private static Dictionary<string, string> Parse_DETID(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE02", ref result, mapValueIfValueIsEmpty: true);
            Map("01.03", request.Parts, "DE03", ref result, mapValueIfValueIsEmpty: true);
            // Attribute 01.03 is read again as a plain string to decide on DE04. It uses the same
            // true flag as the DE03 mapping just above.
            var deType = GetErpAttributeValue("01.03", request.Parts, mapValueIfValueIsEmpty: true);
            // DE04 is written only when 01.03 is neither "0" nor "V". For those two values the
            // result has no DE04 key at all.
            if (deType != "0" && deType != "V")
            {
                Map("01.04", request.Parts, "DE04", ref result, "0");
            }
            Map("01.05", request.Parts, "DE05", ref result, "0");
            // 02.01 goes to DE1.15 and 02.03 to DE1.14. 02.02 is not read by this family.
            Map("02.01", request.Parts, "DE1.15", ref result, mapValueIfValueIsEmpty: true);
            Map("02.03", request.Parts, "DE1.14", ref result, mapValueIfValueIsEmpty: true);
            Map("03.01", request.Parts, "A10081", ref result, "0");

            // The surface attributes for this family are 12.01 and 12.02. P1 adds only RalCode to
            // DE5.1, with no gloss code.
            var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
            }

            return result;
        }
        #endregion

        #region DEVD

        /// <summary>
        /// Maps DEVD. One value of attribute 01.03 is spread over two codes, followed by DE1.14 and
        /// the P1 surface block.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVD(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, "0");
            Map("01.02", request.Parts, "DE02", ref result, "0");
            // The single value of 01.03 decides both codes. "K" gives DE03 "K" and DE04 "0". "S"
            // gives DE03 "0" and DE04 "S". Any other value gives "0" for both.
            var coverType = GetErpAttributeValue("01.03", request.Parts, "0");
            Map(coverType == "K" ? coverType : "0", "DE03", ref result);
            Map(coverType == "S" ? coverType : "0", "DE04", ref result);
            Map("02.01", request.Parts, "DE1.14", ref result, mapValueIfValueIsEmpty: true);
            
            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }

            return result;
        }
        #endregion

        #region DEVDL

        /// <summary>
        /// Maps DEVDL with DE01 to DE06 from 01.01 to 01.06. 01.04 is passed false as its last
        /// argument, unlike the true used for DE01, DE02 and DE06.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVDL(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, mapValueIfValueIsEmpty: true);
            Map("01.02", request.Parts, "DE02", ref result, mapValueIfValueIsEmpty: true);
            Map("01.03", request.Parts, "DE03", ref result, "0");
            Map("01.04", request.Parts, "DE04", ref result, mapValueIfValueIsEmpty: false);
            Map("01.05", request.Parts, "DE05", ref result, "0");
            Map("01.06", request.Parts, "DE06", ref result, mapValueIfValueIsEmpty: true);
            Map("02.01", request.Parts, "DE1.14", ref result, mapValueIfValueIsEmpty: true);
            
            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }

            return result;
        }
        #endregion

        #region DEVDW

        /// <summary>
        /// Maps DEVDW. Besides the usual group 01 codes, it formats a dimension string into DE06,
        /// then maps 02.02 to A1, 04.01 to DE3 and the P1 surface block.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVDW(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, mapValueIfValueIsEmpty: true);
            Map("01.02", request.Parts, "DE02", ref result, mapValueIfValueIsEmpty: true);
            Map("01.03", request.Parts, "DE03", ref result, mapValueIfValueIsEmpty: true);
            Map("01.04", request.Parts, "DE04", ref result, "0");
            Map("01.05", request.Parts, "DE05", ref result, "0");
            // Dimensions
            var dimensions = GetErpAttributeValue("02.01", request.Parts, mapValueIfValueIsEmpty: true)
                .Split('x', 'X')
                .Select(s => s.Trim())
                .ToList();
            // 02.01 is split on 'x' or 'X', and each part is trimmed. The value must
            // contain at least one of them, or dimensions[1] throws
            // ArgumentOutOfRangeException. Anything after a second 'x' is dropped. The second part
            // is right-aligned to width 2, so "600 x 5" becomes "600 X  5" and "600x45" becomes
            // "600 X 45".
            Map(
                $"{dimensions[0]} X {dimensions[1],2}",
                "DE06",
                ref result);

            Map("02.02", request.Parts, "A1", ref result, "0");
            Map("04.01", request.Parts, "DE3", ref result, "0");

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }

            return result;
        }
        #endregion

        #region DEXARTO

        /// <summary>
        /// Maps DEXARTO. DE03 is the literal "H" whatever the request holds, and only 01.01 and
        /// 01.02 of group 01 are read.
        /// </summary>
        private static Dictionary<string, string> Parse_DEXARTO(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, mapValueIfValueIsEmpty: true);
            Map("01.02", request.Parts, "DE02", ref result, mapValueIfValueIsEmpty: true);
            Map("H", "DE03", ref result);
            Map("02.01", request.Parts, "DE1.14", ref result, mapValueIfValueIsEmpty: true);
            
            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }

            return result;
        }
        #endregion

        #region ESADLR

        /// <summary>
        /// This is the ES counterpart of the ADLR layout. It writes ES-prefixed codes, including
        /// literal "0" for ES30 and ES2, and its surface block fills ES4, ES5.1 and ES5.
        /// </summary>
        private static Dictionary<string, string> Parse_ESADLR(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "ES01", ref result, "0");
            Map("01.03", request.Parts, "ES02", ref result, mapValueIfValueIsEmpty: true);
            Map("0", "ES30", ref result);
            Map("01.04", request.Parts, "ES05", ref result, "0");
            Map("01.05", request.Parts, "ES06", ref result, "0");
            // 02.01 goes to ES1.30 with false as its last argument, and 02.02 goes to ES1.14 with
            // true.
            Map("02.01", request.Parts, "ES1.30", ref result, mapValueIfValueIsEmpty: false);
            Map("02.02", request.Parts, "ES1.14", ref result, mapValueIfValueIsEmpty: true);
            Map("0", "ES2", ref result);
            
            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "ES4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "ES5.1", ref result);
                Map(surfaceOptions.GlossLevel, "ES5", ref result);
            }

            return result;
        }
        #endregion

        #region DEADLR

        /// <summary>
        /// Maps DEADLR: 01.01 to DE01 with "R", 01.03 to DE08, and the two group 02 attributes to
        /// DE1.13 and DE1.14. No DE02 or DE03 is written.
        /// </summary>
        private static Dictionary<string, string> Parse_DEADLR(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref result, "R");
            Map("01.03", request.Parts, "DE08", ref result, mapValueIfValueIsEmpty: true);
            Map("01.04", request.Parts, "DE04", ref result, "0");
            Map("01.05", request.Parts, "DE05", ref result, "0");
            Map("02.01", request.Parts, "DE1.13", ref result, mapValueIfValueIsEmpty: false);
            Map("02.02", request.Parts, "DE1.14", ref result, mapValueIfValueIsEmpty: true);
            
            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }

            return result;
        }
        #endregion

        #region DEADLQ

        /// <summary>
        /// Maps DEADLQ. DE01 comes from 01.03 rather than 01.01, and neither 01.01 nor 01.02 is
        /// read.
        /// </summary>
        private static Dictionary<string, string> Parse_DEADLQ(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE01", ref result, mapValueIfValueIsEmpty: true);
            Map("01.04", request.Parts, "DE04", ref result, "0");
            Map("01.05", request.Parts, "DE05", ref result, "0");
            Map("02.01", request.Parts, "DE1.14", ref result, mapValueIfValueIsEmpty: true);

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }

            return result;
        }


        #endregion

        #region DEDLQ
        /// <summary>
        /// The body matches Parse_DEADLQ line for line. A change to one is not applied to the
        /// other.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDLQ(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE01", ref result, mapValueIfValueIsEmpty: true);
            Map("01.04", request.Parts, "DE04", ref result, "0");
            Map("01.05", request.Parts, "DE05", ref result, "0");
            Map("02.01", request.Parts, "DE1.14", ref result, mapValueIfValueIsEmpty: true);
            
            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }

            return result;
        }
        #endregion

        #region DEDLQ_1_4_AK

        /// <summary>
        /// Maps DEDLQ_1_4_AK. The value of 01.03 steers an extra DE1.15 code and the choice between
        /// DE6 and DE6.1 for attribute 07.01.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDLQ_1_4_AK(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.03", request.Parts, "DE01", ref result, mapValueIfValueIsEmpty: true);
            // 01.03 is read again into standardSize after it has been mapped to DE01, so both uses
            // see the same attribute.
            var standardSize = GetErpAttributeValue("01.03", request.Parts, mapValueIfValueIsEmpty: true);
            Map("01.04", request.Parts, "DE04", ref result, "0");
            Map("01.05", request.Parts, "DE05", ref result, "0");
            Map("02.01", request.Parts, "DE1.14", ref result, mapValueIfValueIsEmpty: true);
            var lengthValue = GetErpAttributeValue("02.01", request.Parts, mapValueIfValueIsEmpty: true);
            // The && short-circuits, so int.Parse runs only when standardSize is "4". In that case
            // a length that is empty or not a whole number throws FormatException. Example: "4"
            // with "450" adds DE1.15 "0". "4" with "300" does not, because the test is strictly
            // greater.
            if(standardSize.Equals("4") && int.Parse(lengthValue) > 300)
            {
                Map("0", "DE1.15", ref result);
            }

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }
            // With standardSize "4", 07.01 goes to DE6 with "0" as its last argument. With any
            // other size it goes to DE6.1 with true.
            if (standardSize.Equals("4"))
            {
                Map("07.01", request.Parts, "DE6", ref result, "0");
            }
            else
            {
                Map("07.01", request.Parts, "DE6.1", ref result, mapValueIfValueIsEmpty: true);
            }
            return result;
        }
        #endregion

        #region DEDLQL

        /// <summary>
        /// Maps DEDLQL. The profile value in 01.01 chooses which attribute supplies DE1.15, and
        /// only two profiles are accepted.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDLQL(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            // 01.01 is read once into profileType. It is used both as the DE01 value and as the
            // switch key below.
            var profileType = GetErpAttributeValue("01.01", request.Parts, mapValueIfValueIsEmpty: true);
            Map(profileType, "DE01", ref result);
            Map("01.02", request.Parts, "DE02", ref result, mapValueIfValueIsEmpty: true);
            Map("01.03", request.Parts, "DE03", ref result, mapValueIfValueIsEmpty: true);
            Map("01.04", request.Parts, "DE04", ref result, "0");
            Map("01.05", request.Parts, "DE05", ref result, "0");
            Map("02.01", request.Parts, "DE1.14", ref result, mapValueIfValueIsEmpty: true);

            // P takes DE1.15 from 02.02 and T takes it from 02.03. Any other profile throws
            // NotSupportedException, and the partly filled dictionary is lost with it.
            switch (profileType)
            {
                case "P":
                    Map("02.02", request.Parts, "DE1.15", ref result, mapValueIfValueIsEmpty: false);
                    break;
                case "T":
                    Map("02.03", request.Parts, "DE1.15", ref result, mapValueIfValueIsEmpty: true);
                    break;
                default:
                    throw new NotSupportedException();
            }

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }

            return result;
        }
        #endregion

        #region DEDLQL_AB

        /// <summary>
        /// Maps DEDLQL_AB to a single code, DE1.14 from 02.01. It has no group 01 codes and no
        /// surface block.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDLQL_AB(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("02.01", request.Parts, "DE1.14", ref result, mapValueIfValueIsEmpty: true);

            return result;
        }
        #endregion

        #region DEVDR

        /// <summary>
        /// This is a reduced form of Parse_DEVD: DE01 and DE02 from 01.01 and 01.02, DE1.14 from
        /// 02.01, and the P1 surface block. 01.03 is not read.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVDR(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, "0");
            Map("01.02", request.Parts, "DE02", ref result, "0");
            Map("02.01", request.Parts, "DE1.14", ref result, mapValueIfValueIsEmpty: true);

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }

            return result;
        }
        #endregion

        #region DEVSD15

        /// <summary>
        /// Group 01 codes are not in key order here: 01.03 goes to DE04 and 01.04 to DE03. Groups
        /// 07 and 08 add DE6 and DE6.1 after the surface block.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVSD15(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, mapValueIfValueIsEmpty: true);
            Map("01.02", request.Parts, "DE02", ref result, "0");
            Map("01.03", request.Parts, "DE04", ref result, "0");
            Map("01.04", request.Parts, "DE03", ref result, "0");
            // 02.01 feeds DE1.12 here, not DE1.14 as in most DE families.
            Map("02.01", request.Parts, "DE1.12", ref result, mapValueIfValueIsEmpty: true);
            Map("03.01", request.Parts, "DE2", ref result, "0");
            
            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }

            Map("07.01", request.Parts, "DE6", ref result, "0");
            Map("08.01", request.Parts, "DE6.1", ref result, "0");

            return result;
        }
        #endregion

        #region ESVSD15

        /// <summary>
        /// This is the ES counterpart of Parse_DEVSD15. It reads the same source attributes into
        /// different targets, for example 01.01 to ES04, 01.03 to ES24 and 03.01 to ES38. It also
        /// writes the literals "1" to ES1.10 and "0" to ES2.
        /// </summary>
        private static Dictionary<string, string> Parse_ESVSD15(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("1", "ES1.10", ref result);
            Map("01.01", request.Parts, "ES04", ref result, mapValueIfValueIsEmpty: true);
            Map("01.02", request.Parts, "ES05", ref result, "0");
            Map("01.03", request.Parts, "ES24", ref result, "0");
            Map("01.04", request.Parts, "ES06", ref result, "0");
            Map("02.01", request.Parts, "ES1.12", ref result, mapValueIfValueIsEmpty: true);
            Map("03.01", request.Parts, "ES38", ref result, "0");

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "ES4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "ES5.1", ref result);
                Map(surfaceOptions.GlossLevel, "ES5", ref result);
            }

            // 07.01 feeds ES03 and 08.01 feeds ES6.1, where Parse_DEVSD15 writes DE6 and DE6.1.
            Map("07.01", request.Parts, "ES03", ref result, "0");
            Map("08.01", request.Parts, "ES6.1", ref result, "0");
            Map("0", "ES2", ref result);
            return result;
        }
        #endregion
    }
}
