/*
 * Turns a request's parts, which are looked up by codes such as "01.05", into a new dictionary of
 * string values keyed by target codes, with one static method per product variant. Each method
 * creates its own Dictionary<string, string>, fills it through calls to Map and returns it. Map is
 * called in two forms. The key form passes a source key, request.Parts, a target key, the response
 * by ref and sometimes a trailing argument. The value form passes a value already computed here, a
 * target key and the response. Computed values come from GetErpAttributeValue, from
 * GetSurfaceOptions (Surface, RalCode, GlossLevel) or from literals, and Parse_DEFKR_EU also
 * writes back into request.Parts.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Services.FeatureList.Parser.Defaults;

namespace CYSADEX.Services.FeatureList.Parser
{
    // ReSharper disable once PartialTypeWithSinglePart
    public partial class ParserGeneric : ParserBase
    {
        /// <summary>
        /// Fills seven target keys from the 01.xx and 02.xx groups. This method and the four
        /// Parse_DEXSA methods below pass identical source and target pairs in the same order, so a
        /// change meant for all of them must be made in each one.
        /// </summary>
        private static Dictionary<string, string> Parse_DEMSA230(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            // DE02 is fed from 01.05 here. DE2, without the zero, is a separate key that is fed
            // from 01.04 at the end.
            Map("01.05", request.Parts, "DE02", ref response);
            Map("02.01", request.Parts, "DE1.10", ref response);
            Map("01.03", request.Parts, "DE10", ref response);
            Map("01.02", request.Parts, "DE11", ref response);
            Map("02.02", request.Parts, "DE1.11", ref response);
            Map("02.03", request.Parts, "DE1.12", ref response);
            Map("01.04", request.Parts, "DE2", ref response);
            return response;
        }

        /// <summary>
        /// Same seven key pairs as Parse_DEMSA230.
        /// </summary>
        private static Dictionary<string, string> Parse_DEXSA100(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.05", request.Parts, "DE02", ref response);
            Map("02.01", request.Parts, "DE1.10", ref response);
            Map("01.03", request.Parts, "DE10", ref response);
            Map("01.02", request.Parts, "DE11", ref response);
            Map("02.02", request.Parts, "DE1.11", ref response);
            Map("02.03", request.Parts, "DE1.12", ref response);
            Map("01.04", request.Parts, "DE2", ref response);
            return response;
        }

        private static Dictionary<string, string> Parse_DEXSA200(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.05", request.Parts, "DE02", ref response);
            Map("02.01", request.Parts, "DE1.10", ref response);
            Map("01.03", request.Parts, "DE10", ref response);
            Map("01.02", request.Parts, "DE11", ref response);
            Map("02.02", request.Parts, "DE1.11", ref response);
            Map("02.03", request.Parts, "DE1.12", ref response);
            Map("01.04", request.Parts, "DE2", ref response);
            return response;
        }

        private static Dictionary<string, string> Parse_DEXSA230(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.05", request.Parts, "DE02", ref response);
            Map("02.01", request.Parts, "DE1.10", ref response);
            Map("01.03", request.Parts, "DE10", ref response);
            Map("01.02", request.Parts, "DE11", ref response);
            Map("02.02", request.Parts, "DE1.11", ref response);
            Map("02.03", request.Parts, "DE1.12", ref response);
            Map("01.04", request.Parts, "DE2", ref response);
            return response;
        }
        private static Dictionary<string, string> Parse_DEXSA300(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.05", request.Parts, "DE02", ref response);
            Map("02.01", request.Parts, "DE1.10", ref response);
            Map("01.03", request.Parts, "DE10", ref response);
            Map("01.02", request.Parts, "DE11", ref response);
            Map("02.02", request.Parts, "DE1.11", ref response);
            Map("02.03", request.Parts, "DE1.12", ref response);
            Map("01.04", request.Parts, "DE2", ref response);
            return response;
        }

        /// <summary>
        /// Writes only DE02, DE1.11 and DE1.12. Unlike the KA methods below, DE02 comes from part
        /// 01.07 rather than 01.05.
        /// </summary>
        private static Dictionary<string, string> Parse_DERKA200(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.07", request.Parts, "DE02", ref response);
            Map("02.02", request.Parts, "DE1.11", ref response);
            Map("02.03", request.Parts, "DE1.12", ref response);
            return response;
        }

        /// <summary>
        /// This method and the six that follow (DEMKA200, DEMKA230 and DEXKA100 to DEXKA300) pass
        /// the same three pairs: 01.05 to DE02, 02.02 to DE1.11 and 02.03 to DE1.12.
        /// </summary>
        private static Dictionary<string, string> Parse_DEMKA100(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.05", request.Parts, "DE02", ref response);
            Map("02.02", request.Parts, "DE1.11", ref response);
            Map("02.03", request.Parts, "DE1.12", ref response);
            return response;
        }
        private static Dictionary<string, string> Parse_DEMKA200(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.05", request.Parts, "DE02", ref response);
            Map("02.02", request.Parts, "DE1.11", ref response);
            Map("02.03", request.Parts, "DE1.12", ref response);
            return response;
        }
        private static Dictionary<string, string> Parse_DEMKA230(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.05", request.Parts, "DE02", ref response);
            Map("02.02", request.Parts, "DE1.11", ref response);
            Map("02.03", request.Parts, "DE1.12", ref response);
            return response;
        }

        private static Dictionary<string, string> Parse_DEXKA100(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.05", request.Parts, "DE02", ref response);
            Map("02.02", request.Parts, "DE1.11", ref response);
            Map("02.03", request.Parts, "DE1.12", ref response);
            return response;
        }
        private static Dictionary<string, string> Parse_DEXKA200(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.05", request.Parts, "DE02", ref response);
            Map("02.02", request.Parts, "DE1.11", ref response);
            Map("02.03", request.Parts, "DE1.12", ref response);
            return response;
        }
        private static Dictionary<string, string> Parse_DEXKA230(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.05", request.Parts, "DE02", ref response);
            Map("02.02", request.Parts, "DE1.11", ref response);
            Map("02.03", request.Parts, "DE1.12", ref response);
            return response;
        }
        private static Dictionary<string, string> Parse_DEXKA300(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.05", request.Parts, "DE02", ref response);
            Map("02.02", request.Parts, "DE1.11", ref response);
            Map("02.03", request.Parts, "DE1.12", ref response);
            return response;
        }

        /// <summary>
        /// Reads each value with GetErpAttributeValue first and then stores it through the value
        /// form of Map, so the DE02 value can be trimmed between reading and storing.
        /// </summary>
        private static Dictionary<string, string> Parse_DECF(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            // TrimStart('0') strips every leading zero and nothing else. A read value of "0042" is
            // stored under DE02 as "42", and "0100" becomes "100".
            Map(GetErpAttributeValue("01.01", request.Parts).TrimStart('0'), "DE02", ref response);
            Map(GetErpAttributeValue("02.01", request.Parts), "DE1.14", ref response);
            Map(GetErpAttributeValue("02.03", request.Parts), "DE1.12", ref response);
            // Only the 04.01 read passes the extra "0" argument. DE3 gets whatever
            // GetErpAttributeValue returns for that call.
            Map(GetErpAttributeValue("04.01", request.Parts, "0"), "DE3", ref response);
            return response;
        }
        /// <summary>
        /// Same four steps as Parse_DECF plus 03.01 to DE2. Parse_DECB below is identical to this
        /// method.
        /// </summary>
        private static Dictionary<string, string> Parse_DECA(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map(GetErpAttributeValue("01.01", request.Parts).TrimStart('0'), "DE02", ref response);
            Map(GetErpAttributeValue("02.01", request.Parts), "DE1.14", ref response);
            Map(GetErpAttributeValue("02.03", request.Parts), "DE1.12", ref response);
            Map(GetErpAttributeValue("04.01", request.Parts, "0"), "DE3", ref response);
            Map(GetErpAttributeValue("03.01", request.Parts, "0"), "DE2", ref response);
            return response;
        }
        private static Dictionary<string, string> Parse_DECB(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map(GetErpAttributeValue("01.01", request.Parts).TrimStart('0'), "DE02", ref response);
            Map(GetErpAttributeValue("02.01", request.Parts), "DE1.14", ref response);
            Map(GetErpAttributeValue("02.03", request.Parts), "DE1.12", ref response);
            Map(GetErpAttributeValue("04.01", request.Parts, "0"), "DE3", ref response);
            Map(GetErpAttributeValue("03.01", request.Parts, "0"), "DE2", ref response);
            return response;
        }
        /// <summary>
        /// Identical to Parse_DECF, so no DE2 entry is written.
        /// </summary>
        private static Dictionary<string, string> Parse_DECS(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map(GetErpAttributeValue("01.01", request.Parts).TrimStart('0'), "DE02", ref response);
            Map(GetErpAttributeValue("02.01", request.Parts), "DE1.14", ref response);
            Map(GetErpAttributeValue("02.03", request.Parts), "DE1.12", ref response);
            Map(GetErpAttributeValue("04.01", request.Parts, "0"), "DE3", ref response);
            return response;
        }

        /// <summary>
        /// Matches Parse_DECA without the 01.01 step, so DE02 is never written here.
        /// </summary>
        private static Dictionary<string, string> Parse_DECAK(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map(GetErpAttributeValue("02.01", request.Parts), "DE1.14", ref response);
            Map(GetErpAttributeValue("02.03", request.Parts), "DE1.12", ref response);
            Map(GetErpAttributeValue("04.01", request.Parts, "0"), "DE3", ref response);
            Map(GetErpAttributeValue("03.01", request.Parts, "0"), "DE2", ref response);
            return response;
        }
        /// <summary>
        /// Writes a single key, DE1.14, from part 02.01.
        /// </summary>
        private static Dictionary<string, string> Parse_DETS(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map(GetErpAttributeValue("02.01", request.Parts), "DE1.14", ref response);
          
            return response;
        }
        /// <summary>
        /// Sends 02.01 and 02.02 to DE1.10 and DE1.11, whereas the DEC methods above send 02.01 to
        /// DE1.14.
        /// </summary>
        private static Dictionary<string, string> Parse_DETX(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map(GetErpAttributeValue("02.01", request.Parts), "DE1.10", ref response);
            Map(GetErpAttributeValue("02.02", request.Parts), "DE1.11", ref response);
            return response;
        }

        private static Dictionary<string, string> Parse_DEFK_EU(IParserInput request)
        {
            var response = new Dictionary<string, string>();

            // Trailing arguments differ by group: 02.01 passes "DE", the 01.xx calls pass "0" and
            // the 03.xx calls pass none. Here 01.04 feeds DE20 and 01.03 feeds DE06.
            Map("02.01", request.Parts, "DE00", ref response, "DE");
            Map("01.01", request.Parts, "DE02", ref response, "0");
            Map("01.02", request.Parts, "DE03", ref response, "0");
            Map("01.04", request.Parts, "DE20", ref response, "0");
            Map("01.03", request.Parts, "DE06", ref response, "0");
            Map("03.01", request.Parts, "DE1.10", ref response);
            Map("03.02", request.Parts, "DE1.11", ref response);
            Map("03.03", request.Parts, "DE1.12", ref response);

            // A request whose HasDoubleAttachment is false is rejected here with
            // NotSupportedException, so no response is returned for it.
            if (request.HasDoubleAttachment)
            {
                Map("04.01", request.Parts, "DE2.1", ref response, "0");
                Map("05.01", request.Parts, "DE2.2", ref response, "0");
            }
            else
            {
                throw new NotSupportedException();
            }

            if (request.HasDoubleAttachment)
            {
                // With two attachments, parts 04.01 and 05.01 have already fed DE2.1 and DE2.2, so
                // DE3 is taken from the sixth group, 06.01.
                Map("06.01", request.Parts, "DE3", ref response);
            }
            else
            {
                Map("05.01", request.Parts, "DE3", ref response);
            }
            return response;
        }


        /// <summary>
        /// Does not look at HasDoubleAttachment; it maps 04.01, 05.01 and 06.01 to DE2.1, DE2.2 and
        /// DE3 for every request. Compared with Parse_DEFK_EU, the sources for DE20 and DE06 are
        /// swapped: 01.03 feeds DE20 and 01.04 feeds DE06.
        /// </summary>
        private static Dictionary<string, string> Parse_DEFK2_EU(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref response, "0");
            Map("01.02", request.Parts, "DE03", ref response, "0");
            Map("01.03", request.Parts, "DE20", ref response, "0");
            Map("01.04", request.Parts, "DE06", ref response, "0");

            Map("02.01", request.Parts, "DE00", ref response, "DE");
            Map("03.01", request.Parts, "DE1.10", ref response);
            Map("03.02", request.Parts, "DE1.11", ref response);
            Map("03.03", request.Parts, "DE1.12", ref response);

            Map("04.01", request.Parts, "DE2.1", ref response, "0");
            Map("05.01", request.Parts, "DE2.2", ref response, "0");
            Map("06.01", request.Parts, "DE3", ref response, "0");
            return response;
        }
        /// <summary>
        /// Differs from Parse_DEFK2_EU in two ways: it writes no DE20, and the 02.01-to-DE00 call
        /// has no trailing argument.
        /// </summary>
        private static Dictionary<string, string> Parse_DEFKA2_EU(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref response, "0");
            Map("01.02", request.Parts, "DE03", ref response, "0");
            Map("01.04", request.Parts, "DE06", ref response, "0");

            Map("02.01", request.Parts, "DE00", ref response);
            Map("03.01", request.Parts, "DE1.10", ref response);
            Map("03.02", request.Parts, "DE1.11", ref response);
            Map("03.03", request.Parts, "DE1.12", ref response);

            Map("04.01", request.Parts, "DE2.1", ref response, "0");
            Map("05.01", request.Parts, "DE2.2", ref response, "0");
            Map("06.01", request.Parts, "DE3", ref response, "0");
            return response;
        }
        /// <summary>
        /// Same key pairs as Parse_DEFK2_EU. Only the trailing argument of the 06.01-to-DE3 call
        /// differs, "Z38DV" instead of "0".
        /// </summary>
        private static Dictionary<string, string> Parse_DEFK2_DV(IParserInput request) 
        { 
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref response, "0");
            Map("01.02", request.Parts, "DE03", ref response, "0");
            Map("01.03", request.Parts, "DE20", ref response, "0");
            Map("01.04", request.Parts, "DE06", ref response, "0");

            Map("02.01", request.Parts, "DE00", ref response, "DE");
            Map("03.01", request.Parts, "DE1.10", ref response);
            Map("03.02", request.Parts, "DE1.11", ref response);
            Map("03.03", request.Parts, "DE1.12", ref response);

            Map("04.01", request.Parts, "DE2.1", ref response, "0");
            Map("05.01", request.Parts, "DE2.2", ref response, "0");
            Map("06.01", request.Parts, "DE3", ref response, "Z38DV");
            return response;
        }

        /// <summary>
        /// Here 04.01 goes to DE3.1 and 05.01 goes to DE2, the latter with "00" as trailing
        /// argument. The DEFK methods send these parts to DE2.1 and DE2.2 instead. 01.03 feeds
        /// DE06, and DE20 is not written.
        /// </summary>
        private static Dictionary<string, string> Parse_DEFKS_EU(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref response, "0");
            Map("01.02", request.Parts, "DE03", ref response, "0");
            Map("01.03", request.Parts, "DE06", ref response, "0");

            Map("02.01", request.Parts, "DE00", ref response);
            Map("03.01", request.Parts, "DE1.10", ref response);
            Map("03.02", request.Parts, "DE1.11", ref response);
            Map("03.03", request.Parts, "DE1.12", ref response);

            Map("04.01", request.Parts, "DE3.1", ref response, "0");
            Map("05.01", request.Parts, "DE2", ref response, "00");
            Map("06.01", request.Parts, "DE3", ref response);

            return response;
        }
        /// <summary>
        /// Uses the same tail as Parse_DEFKS_EU but writes DE09 from 02.01 and DE1.14 from 03.01 in
        /// place of DE00 and DE1.10 to DE1.12. It also passes "0" instead of "00" for DE2.
        /// </summary>
        private static Dictionary<string, string> Parse_DEFKRS_EU(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref response, "0");
            Map("01.02", request.Parts, "DE03", ref response, "0");
            Map("01.03", request.Parts, "DE06", ref response, "0");

            Map("02.01", request.Parts, "DE09", ref response);
            Map("03.01", request.Parts, "DE1.14", ref response);

            Map("04.01", request.Parts, "DE3.1", ref response, "0");
            Map("05.01", request.Parts, "DE2", ref response, "0");
            Map("06.01", request.Parts, "DE3", ref response);

            return response;
        }


        /// <summary>
        /// The source layout depends on HasDoubleAttachment. With it, 04.01, 05.01 and 06.01 feed
        /// DE3.1, DE2 and DE3. Without it, DE3.1 is the literal "0" and the sources move down one
        /// group, so 04.01 feeds DE2 and 05.01 feeds DE3.
        /// </summary>
        private static Dictionary<string, string> Parse_DEFKR_EU(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            // 01.01 goes to DE05 with trailing "ST". 01.04 feeds DE03 and 01.05 feeds DE20, while
            // 01.03 still feeds DE06.
            Map("01.01", request.Parts, "DE05", ref response, "ST");
            Map("01.02", request.Parts, "DE02", ref response, "0");
            Map("01.04", request.Parts, "DE03", ref response, "0");
            Map("01.05", request.Parts, "DE20", ref response, "0");
            Map("01.03", request.Parts, "DE06", ref response, "0");

            Map("02.01", request.Parts, "DE09", ref response);
            Map("03.01", request.Parts, "DE1.14", ref response);

            if (request.HasDoubleAttachment)
            {
                Map("04.01", request.Parts, "DE3.1", ref response, "0");
                // Rewrites a "00" entry for 04.01 in request.Parts, not in the response. The
                // rewrite runs after the DE3.1 mapping above, so that mapping reads the entry as
                // it was. The ContainsKey check means the indexer is only read when 04.01 exists.
                if (request.Parts.ContainsKey("04.01") && string.Compare("00", request.Parts["04.01"], StringComparison.InvariantCultureIgnoreCase) == 0)
                {
                    request.Parts["04.01"] = "0";
                }

                Map("05.01", request.Parts, "DE2", ref response, "0");
                Map("06.01", request.Parts, "DE3", ref response, "Z00");
            }
            else
            {
                // Without a second attachment no part supplies DE3.1, so it receives the literal
                // "0".
                Map("0", "DE3.1", ref response);
                // In this branch the rewrite comes before 04.01 is mapped to DE2, so a part value
                // of "00" reaches DE2 as "0".
                if (request.Parts.ContainsKey("04.01") && string.Compare("00", request.Parts["04.01"], StringComparison.InvariantCultureIgnoreCase) == 0)
                {
                    request.Parts["04.01"] = "0";
                }

                Map("04.01", request.Parts, "DE2", ref response, "0");
                Map("05.01", request.Parts, "DE3", ref response, "Z00");
            }

            return response;
        }

        /// <summary>
        /// Writes no keys from the 01 group. It reads 02.01, 03.01, 04.01 and 06.01, and part 05.01
        /// is not used at all.
        /// </summary>
        private static Dictionary<string, string> Parse_DEFV_EU(IParserInput request)
        {
            var response = new Dictionary<string, string>();

            Map("02.01", request.Parts, "DE09", ref response);
            Map("03.01", request.Parts, "DE1.14", ref response);

            Map("04.01", request.Parts, "DE2", ref response, "0");

            Map("06.01", request.Parts, "DE3", ref response, "Z00");
            return response;
        }

        /// <summary>
        /// DE01, DE03 and DE04 are computed here and passed through the value form of Map. The
        /// other keys use the key form.
        /// </summary>
        private static Dictionary<string, string> Parse_DEKU_K30_EU(IParserInput request)
        {
            var response = new Dictionary<string, string>();

            // An order code whose text starts with "GEN_L", such as "GEN_L12", gives "L-KU" for
            // DE01. Any other order code gives "KU".
            Map(request.Ordercode.ToString().StartsWith("GEN_L") ? "L-KU" : "KU", "DE01", ref response);

            var variante = GetErpAttributeValue("01.02", request.Parts, "0");
            string variant1;
            string variant2;
            // Splits the 01.02 value into DE03 and DE04. "1" gives 1 and 0, "LB" gives 0 and LB,
            // and "1-LB" gives 1 and LB. "0" and any unlisted value fall to the default and give 0
            // and 0 without raising an error.
            switch (variante)
            {
                case "1":           variant1 = "1";  variant2 = "0"; break;
                case "LB":          variant1 = "0";  variant2 = "LB"; break;
                case "1-LB":        variant1 = "1";  variant2 = "LB"; break;
                case "0": default:  variant1 = "0";  variant2 = "0"; break;
            }
            Map(variant1, "DE03", ref response);
            Map(variant2, "DE04", ref response);


            Map("01.03", request.Parts, "DE06", ref response, "0");

            // DE1.14 and DE1.15 come from the 03.xx group. Nothing is read from the 02, 04 or 05
            // groups in this method.
            Map("03.01", request.Parts, "DE1.14", ref response);
            Map("03.02", request.Parts, "DE1.15", ref response);

            Map("06.01", request.Parts, "DE3", ref response, "0");

            return response;
        }

        private static Dictionary<string, string> Parse_DEEK_EU(IParserInput request)
        {
            var response = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE03", ref response, "0");

            Map("02.01", request.Parts, "DE00", ref response);
            
            Map("03.01", request.Parts, "DE1.10", ref response);
            Map("03.02", request.Parts, "DE1.11", ref response);
            Map("03.03", request.Parts, "DE1.12", ref response);
           
            
            // DE2.2 joins the type number and the type index as text. "3" and "1" give "31", and
            // "10" and "0" give "100". Only the exact result "00", from "0" and "0", is collapsed
            // to a single "0".
            var typeNumber = GetErpAttributeValue("04.01", request.Parts, "0");
            var typeIndex = GetErpAttributeValue("04.02", request.Parts, "0");
            var complexParamValue = string.Format("{0}{1}", typeNumber, typeIndex);
            if (complexParamValue == "00") complexParamValue = "0";
            
            Map(complexParamValue, "DE2.2", ref response);
            
            // 05.01 feeds DE3 with no trailing argument.
            Map("05.01", request.Parts, "DE3", ref response);

            return response;
        }

        /// <summary>
        /// Builds on the Parse_DEEK_EU steps and adds DE02, DE04, DE2.1 from 07.03, and a surface
        /// block whose outcome also sets DEB.03.
        /// </summary>
        private static Dictionary<string, string> Parse_DEEK2_EU(IParserInput request) { 
     var response = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE02", ref response);
            Map("01.02", request.Parts, "DE03", ref response, "0");
            Map("01.03", request.Parts, "DE04", ref response, "0");

            Map("02.01", request.Parts, "DE00", ref response);

            Map("03.01", request.Parts, "DE1.10", ref response);
            Map("03.02", request.Parts, "DE1.11", ref response);
            Map("03.03", request.Parts, "DE1.12", ref response);

            // DE2.1 is read from part 07.03 here, not from the 04 group that the DEFK methods use.
            Map("07.03", request.Parts, "DE2.1", ref response, "0");

            // Same joining rule as in Parse_DEEK_EU: only "00" becomes "0", and every other pair
            // is kept as joined.
            var typeNumber = GetErpAttributeValue("04.01", request.Parts, "0");
            var typeIndex = GetErpAttributeValue("04.02", request.Parts, "0");
            var complexParamValue = string.Format("{0}{1}", typeNumber, typeIndex);
            if (complexParamValue == "00") complexParamValue = "0";

            Map(complexParamValue, "DE2.2", ref response);

            Map("05.01", request.Parts, "DE3", ref response);

            // GetSurfaceOptions is given the keys 06.01 and 06.02 and the number 9010. Its Surface
            // selects the case below, and RalCode and GlossLevel are only written for "P1".
            var surface = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surface.Surface, "DE4", ref response);

            // Only "P1", "PS" and "0" are accepted, and any other Surface throws
            // NotSupportedException. "P1" and "PS" write their extra keys and then jump to case
            // "0", so all three paths end by setting DEB.03.
            switch (surface.Surface)
            {
                case "P1":
                    Map(surface.RalCode, "DE5.1", ref response);
                    Map(surface.GlossLevel, "DE5", ref response);
                    goto case "0";
                case "PS":
                    // The PS path writes the literal "NCS" to DE5.0 and maps part 06.03 to DE5.4.
                    // It writes no RAL code and no gloss level.
                    Map("NCS", "DE5.0", ref response);
                    Map("06.03", request.Parts, "DE5.4", ref response, "0");
                    goto case "0";
                // Reads response["DE3"], which must already exist from the 05.01 step above; the
                // Dictionary indexer throws KeyNotFoundException for a missing key. Contains uses
                // exact, case-sensitive matching, so "B24X" gives "2" while "B24" or "b24x" gives
                // "0".
                case "0":
                    Map(new[] {"B24X", "B230X", "B24SR", "B24A", "B24AS", "B24AM", "B24BKNE", "B24C", "B24D", "B230D"}
                        .Contains(response["DE3"])
                        ? "2"
                        : "0", "DEB.03", ref response);                    
                    break;
                default:
                    throw new NotSupportedException();
            }

            return response;
        }

        private static Dictionary<string, string> Parse_DEEK_J__Z_S(IParserInput request)
        {
            var response = new Dictionary<string, string>();

            // Serie is upper-cased before the comparison, so "ek-jz-2014" also matches. The two
            // checks are independent, and a series that matches neither skips both blocks, leaving
            // DE02, DE03 and every surface key unwritten.
            if (request.Serie.ToUpperInvariant() == "EK-JZ-2014")
            {
                // In the JZ series 01.01 feeds DE03 with trailing "R" and 01.02 feeds DE02. In the
                // JS series 01.01 feeds DE02 instead.
                Map("01.01", request.Parts, "DE03", ref response, "R");
                Map("01.02", request.Parts, "DE02", ref response, "0");
            }

            if (request.Serie.ToUpperInvariant() == "EK-JS-2014")
            {
                Map("01.01", request.Parts, "DE02", ref response, "0");
                // Two surfaces are read, from groups 12 and 13, both with 7030. The first writes
                // its RAL code and gloss level only when Surface is "P1", and the second writes to
                // the a-suffixed keys only when Surface is "P2".
                var surface1 = GetSurfaceOptions(request, "12.01", "12.02", 7030);
                Map(surface1.Surface, "DE4", ref response);

                if (surface1.Surface == "P1")
                {
                    Map(surface1.RalCode, "DE5.1", ref response);
                    Map(surface1.GlossLevel, "DE5", ref response);
                }

                var surface2 = GetSurfaceOptions(request, "13.01", "13.02", 7030);
                Map(surface2.Surface, "DE4a", ref response);

                if (surface2.Surface == "P2")
                {
                    Map(surface2.RalCode, "DE5.1a", ref response);
                    Map(surface2.GlossLevel, "DE5a", ref response);
                }
            }

            // The steps from here on run for every series, matched or not.
            Map("02.01", request.Parts, "DE00", ref response, "DE");

            Map("03.01", request.Parts, "DE1.10", ref response);
            Map("03.02", request.Parts, "DE1.11", ref response);

            // DE2.1 comes from part 06.03 in this method.
            Map("06.03", request.Parts, "DE2.1", ref response, "0");

            // Same joining rule as the DEEK methods: "0" and "0" give "00", which becomes "0", and
            // "2" and "1" give "21".
            var typeNumber = GetErpAttributeValue("04.01", request.Parts, "0");
            var typeIndex = GetErpAttributeValue("04.02", request.Parts, "0");
            var complexParamValue = string.Format("{0}{1}", typeNumber, typeIndex);
            if (complexParamValue == "00")
            {
                complexParamValue = "0";
            }

            Map(complexParamValue, "DE2.2", ref response);

            // 05.01 passes "B24" as the trailing argument for DE3.
            Map("05.01", request.Parts, "DE3", ref response, "B24");

            return response;
        }

        /// <summary>
        /// Writes NO-prefixed target keys, plus one computed entry stored under "04.01", which is
        /// the same code as its source part.
        /// </summary>
        private static Dictionary<string, string> Parse_Pegasus(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("01.03", request.Parts, "NO03", ref response);
            Map("02.01", request.Parts, "NO1.14", ref response);

            var clearanceHeight = GetErpAttributeValue("04.01", request.Parts);
            // A clearance height of exactly two characters gets a dot between them, so "25"
            // becomes "2.5". Heights of any other length, such as "3" or "250", are stored
            // unchanged.
            if (clearanceHeight.Length == 2)
                clearanceHeight = string.Format("{0}.{1}", clearanceHeight.First(), clearanceHeight.Last());
            Map(clearanceHeight, "04.01", ref response);

            // 13.05 feeds NO05 and 05.02 feeds NO02, each with trailing argument "0".
            Map("13.05", request.Parts, "NO05", ref response, "0");
            Map("05.02", request.Parts, "NO02", ref response, "0");

            return response;
        }

        /// <summary>
        /// Fills NO1.10 from 02.01, NO1.12 from 02.04 with trailing "1500", and NO3.1 from 06.01
        /// with trailing "0".
        /// </summary>
        private static Dictionary<string, string> Parse_LKK(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            Map("02.01", request.Parts, "NO1.10", ref response);
            Map("02.04", request.Parts, "NO1.12", ref response, "1500");
            Map("06.01", request.Parts, "NO3.1", ref response, "0");
            return response;
        }

        private static Dictionary<string, string> Parse_TellusOpus(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            // NO01 is always the literal "OPUS" in this method.
            Map("OPUS", "NO01", ref response);
            Map("01.06", request.Parts, "NO02", ref response, "0");
            Map("02.01", request.Parts, "NO1.14", ref response);
            Map("04.04", request.Parts, "NO3", ref response, "0");
            
            // NO3.1 from 06.01 is written here. Parse_TellusLoev has no such step.
            Map("06.01", request.Parts, "NO3.1", ref response, "0");
            // Only the Surface of the options read from 07.01 and 07.02 with 9003 is stored. The
            // RAL code and gloss level are dropped.
            Map(GetSurfaceOptions(request, "07.01", "07.02", 9003).Surface, "NO4", ref response);
            return response;
        }


        private static Dictionary<string, string> Parse_TellusLoev(IParserInput request)
        {
            var response = new Dictionary<string, string>();
            // NO01 is "LOEV" when the 01.05 value, read with the extra argument "0", is exactly
            // "0", and "LOEV-S" for any other value. The remaining steps repeat Parse_TellusOpus
            // without the NO3.1 step.
            if (GetErpAttributeValue("01.05", request.Parts, "0") == "0")
                Map("LOEV", "NO01", ref response);
            else
                Map("LOEV-S", "NO01", ref response);

            Map("01.06", request.Parts, "NO02", ref response, "0");
            Map("02.01", request.Parts, "NO1.14", ref response);
            Map("04.04", request.Parts, "NO3", ref response, "0");
            Map(GetSurfaceOptions(request, "07.01", "07.02", 9003).Surface, "NO4", ref response);
            return response;
        }
    }
}
