/*
 * Turns a configured product's selections in request.Parts, keyed by codes such as "01.01", into a
 * flat dictionary of target attribute codes and values, with one private static Parse_ method per
 * product family. Each method starts an empty dictionary and fills it through a series of
 * ParserBase helper calls. Map copies a part's value, writes a literal, or applies a default
 * string or a flag. GetErpAttributeValue reads a value so the method can branch or transform it,
 * and GetSurfaceOptions gives surface, RAL code and gloss level. Only Parse_DEFBK_partial reads
 * back from the dictionary, so it must run after DE04 has been written.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// Holds no state; every Parse_ method is static and builds its own dictionary, so calls for
    /// different requests share nothing.
    /// </summary>
    public class ParserGeneric : ParserBase
    {
        /// <summary>
        /// Writes two literal constants, "S" to A10035 and "0" to A10044, alongside the mapped
        /// parts. Surface attributes are written only when the request carries part 04.01.
        /// </summary>
        private static Dictionary<string, string> Parse_DEPL50CS(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            
            Map("01.01", request.Parts, "I10005", ref result, true);
            Map("S", "A10035", ref result);
            Map("01.02", request.Parts, "A10036", ref result, true);
            Map("02.01", request.Parts, "I10017", ref result, true);
            Map("02.02", request.Parts, "I10018", ref result, true);
            Map("02.03", request.Parts, "I10019", ref result, true);
            Map("03.01", request.Parts, "A10043", ref result, false);

            // Unlike most parsers here, surface handling is guarded. Without part 04.01, none of
            // DE4, DE5.1 or DE5 is written by this method.
            if (request.Parts.ContainsKey("04.01"))
            {
                // Part 04.01 holds the surface and 04.02 its colour; the same 9010 argument is
                // passed by every GetSurfaceOptions call in this class.
                var surface = GetSurfaceOptions(request, "04.01", "04.02", 9010);
                Map(surface.Surface, "DE4", ref result);
                // RAL code (DE5.1) and gloss level (DE5) are emitted only for surface "P1"; any
                // other surface produces DE4 alone.
                if (surface.Surface == "P1")
                {
                    Map(surface.RalCode, "DE5.1", ref result);
                    Map(surface.GlossLevel, "DE5", ref result);
                }
            }

            Map("0", "A10044", ref result);
            Map("05.01", request.Parts, "A10046", ref result, "0");

            return result;
        }

        /// <summary>
        /// Covers a wider part set than Parse_DEPL50CS. It numbers its sections differently, so the
        /// surface sits in 07.01/07.02 and A10046 comes from 08.01.
        /// </summary>
        private static Dictionary<string, string> Parse_DEPL50(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "I10005", ref result, true);
            // Here A10035 comes from part 01.02 with "S" as the default string, where
            // Parse_DEPL50CS writes "S" as a literal.
            Map("01.02", request.Parts, "A10035", ref result, "S");
            Map("01.03", request.Parts, "A10036", ref result, true);
            Map("01.04", request.Parts, "A10038", ref result, false);
            Map("02.01", request.Parts, "I10006", ref result, false);
            Map("02.02", request.Parts, "I10007", ref result, false);
            Map("02.03", request.Parts, "I10008", ref result, false);
            Map("02.04", request.Parts, "I10011", ref result, false);
            Map("03.01", request.Parts, "I10009", ref result, false);
            Map("03.02", request.Parts, "A10040", ref result, "0");
            Map("03.03", request.Parts, "A10041", ref result, "0");
            Map("03.04", request.Parts, "A10032", ref result, "0");
            Map("03.05", request.Parts, "A10037", ref result, "0");
            Map("04.01", request.Parts, "A10042", ref result, "0");
            Map("05.01", request.Parts, "A10043", ref result, "0");
            Map("06.01", request.Parts, "A10044", ref result, "0");

            // Same guarded surface pattern as in Parse_DEPL50CS: with no part 07.01 the DE4/DE5
            // attributes are left out.
            if (request.Parts.ContainsKey("07.01"))
            {
                var surface = GetSurfaceOptions(request, "07.01", "07.02", 9010);
                Map(surface.Surface, "DE4", ref result);
                if (surface.Surface == "P1")
                {
                    Map(surface.RalCode, "DE5.1", ref result);
                    Map(surface.GlossLevel, "DE5", ref result);
                }
            }
            
            Map("08.01", request.Parts, "A10046", ref result, "0");

            return result;
        }

        /// <summary>
        /// Writes the literal "CAH" to DE01, then the series from part 01.01 to DE02 and the
        /// dimension parts to DE1.14 and DE1.12.
        /// </summary>
        private static Dictionary<string, string> Parse_CZCAH_Old(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("CAH", "DE01", ref result);
            // Reads the series with "50" as the default string so it can be normalised before
            // mapping.
            var serie = GetErpAttributeValue("01.01", request.Parts, "50");
            // Folds the zero-padded form into the short one, e.g. "050" becomes "50"; any other
            // value, such as "63", passes through unchanged.
            serie = serie == "050" ? "50" : serie;

            Map(serie, "DE02", ref result);
            Map("02.01", request.Parts, "DE1.14", ref result, true);
            Map("02.03", request.Parts, "DE1.12", ref result, true);
            Map("04.01", request.Parts, "DE3", ref result, "0");
            return result;
        }

        /// <summary>
        /// Maps to the FA/FI attribute codes rather than the DE codes of Parse_CZCAH_Old; parts
        /// 01.02/01.03 take "0" as the default string.
        /// </summary>
        private static Dictionary<string, string> Parse_CZCAH(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            
            Map("01.02", request.Parts, "FA0108", ref result, "0");
            Map("01.03", request.Parts, "FA0109", ref result, "0");
            Map("02.04", request.Parts, "FI0111", ref result, true);
            Map("02.01", request.Parts, "FI0110", ref result, true);
            Map("02.03", request.Parts, "FI0109", ref result, true);
            return result;
        }

        /// <summary>
        /// Same targets as Parse_CZCAH plus FI0112 from part 02.05. The call order differs, but
        /// each target is written by a single call.
        /// </summary>
        private static Dictionary<string, string> Parse_CZCK(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.02", request.Parts, "FA0108", ref result, "0");
            Map("01.03", request.Parts, "FA0109", ref result, "0");
            Map("02.01", request.Parts, "FI0110", ref result, true);
            Map("02.03", request.Parts, "FI0109", ref result, true);
            Map("02.04", request.Parts, "FI0111", ref result, true);
            Map("02.05", request.Parts, "FI0112", ref result, true);

            return result;
        }

        /// <summary>
        /// Maps DE4 straight from part 12.01 instead of using GetSurfaceOptions, then adds a colour
        /// only in one case.
        /// </summary>
        private static Dictionary<string, string> Parse_DECFE(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "A10093", ref result, true);
            Map("01.02", request.Parts, "A10130", ref result, "0");
            Map("02.01", request.Parts, "I10002", ref result, true);
            Map("02.03", request.Parts, "I10014", ref result, true);
            // DE4 receives the raw surface value from 12.01, with "0" as the default string.
            Map("12.01", request.Parts, "DE4", ref result, "0");

            // The colour rule applies only when the surface read from 12.01 is exactly "P1".
            if (GetErpAttributeValue("12.01", request.Parts, false) == "P1")
            {
                // With includeZeroAsValue false, an empty or null result for 12.02 means no colour
                // was chosen. In that case the literal "9010" is written to DE5.1; when 12.02 has
                // a value, DE5.1 is not written here at all.
                if (string.IsNullOrEmpty(GetErpAttributeValue("12.02", request.Parts, includeZeroAsValue: false)))
                {
                    Map("9010", "DE5.1", ref result);
                }
            }

            return result;
        }
        /// <summary>
        /// Shares the 12.01/12.02 surface and colour rule with Parse_DECFE, and adds type,
        /// dimension and option parts plus A10046 from 06.01.
        /// </summary>
        private static Dictionary<string, string> Parse_DECFS(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "I10042", ref result, true);
            Map("01.02", request.Parts, "I10005", ref result, true);
            Map("01.03", request.Parts, "A10035", ref result, true);
            Map("02.01", request.Parts, "I10002", ref result, true);
            Map("02.03", request.Parts, "I10014", ref result, true);
            Map("02.04", request.Parts, "I10008", ref result, true);
            Map("03.01", request.Parts, "I10009", ref result, "0");
            Map("03.02", request.Parts, "A10040", ref result, "0");
            Map("03.03", request.Parts, "A10041", ref result, "0");
            Map("04.01", request.Parts, "A10042", ref result, "0");
            Map("12.01", request.Parts, "DE4", ref result, "0");
            // Same rule as in Parse_DECFE: a "P1" surface with no colour in 12.02 gets DE5.1 =
            // "9010".
            if (GetErpAttributeValue("12.01", request.Parts, false) == "P1")
            {
                if (string.IsNullOrEmpty(GetErpAttributeValue("12.02", request.Parts, includeZeroAsValue: false)))
                {
                    Map("9010", "DE5.1", ref result);
                }
            }

            Map("06.01", request.Parts, "A10046", ref result, "0");
            return result;
        }

        /// <summary>
        /// Derives several attributes from combinations of parts rather than copying them. The body
        /// and height parts select a nominal size (8-NENNM2), which selects a dimension (8-ABMES2)
        /// and, with the type from 01.01, may rewrite the connection code from 01.02.
        /// </summary>
        private static Dictionary<string, string> Parse_CHWD(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "8-TYP--1", ref result, true);

            // Both size parts are read with the flag true, and their values are joined into a key
            // such as "598x400".
            var s1 = GetErpAttributeValue("02.01", request.Parts, true);
            var s2 = GetErpAttributeValue("02.02", request.Parts, true);
            var bh = s1 + "x" + s2;

            // An empty string remains when the size pair matches no case, for example "700x300".
            // Then 8-NENNM2 and 8-ABMES2 receive "" and none of the connection rewrites below
            // apply.
            var wsight = "";
            // Trace: "598x400" gives "400", while "623x400" gives "401" and "480x400" gives "480",
            // so each case yields a distinct code.
            switch (bh)
            {
                case "598x300": wsight = "300"; break;
                case "623x300": wsight = "301"; break;
                case "380x300": wsight = "380"; break;
                case "598x400": wsight = "400"; break;
                case "623x400": wsight = "401"; break;
                case "480x400": wsight = "480"; break;
                case "598x500": wsight = "500"; break;
                case "623x500": wsight = "501"; break;
                case "600x500": wsight = "600"; break;
            }

            Map(wsight, "8-NENNM2", ref result);

            // Groups the nominal size codes by their second part: 300/301/380 give "372",
            // 400/401/480 give "476", and 500/501/600 give "567". An unmatched or empty size
            // leaves "".
            var sht = "";
            switch (wsight)
            {
                case "300":
                case "301":
                case "380":
                    sht = "372";
                    break;
                case "400":
                case "401":
                case "480":
                    sht = "476";
                    break;
                case "500":
                case "501":
                case "600":
                    sht = "567";
                    break;
            }
            Map(sht, "8-ABMES2", ref result);

            // t2 is the connection code from 01.02 with "0" as the default string; t1 is the type,
            // read from 01.01 again (also mapped to 8-TYP--1 above).
            var t2 = GetErpAttributeValue("01.02", request.Parts, "0");
            var t1 = GetErpAttributeValue("01.01", request.Parts, true);
            // Only types "R" and "RQ" rewrite t2, and only the codes "AKH" and "AK". Any other
            // type or code reaches 8-AKTYP1 unchanged.
            switch (t1)
            {
                case "R":
                    if (wsight == "380")
                    {
                        // The two ternaries run in sequence, but the first output ("AKH02") never
                        // equals "AK", so a value is rewritten at most once. For example, type "R"
                        // at size "380" turns "AK" into "AK002".
                        t2 = t2 == "AKH" ? "AKH02" : t2;
                        t2 = t2 == "AK" ? "AK002" : t2;
                    }

                    if(wsight == "480")
                    {
                        t2 = t2 == "AKH" ? "AKH03" : t2;
                        t2 = t2 == "AK" ? "AK003" : t2;
                    }
                    // At size "600", "AKH" becomes "AKH04" but "AK" becomes "AK005", unlike the RQ
                    // branch, where "AK" at 500/501 becomes "AK004".
                    if (wsight == "600")
                    {
                        t2 = t2 == "AKH" ? "AKH04" : t2;
                        t2 = t2 == "AK" ? "AK005" : t2;
                    }
                    break;
                // "RQ" keys on the 300/301, 400/401 and 500/501 size codes, while "R" keys on 380,
                // 480 and 600. A size outside the type's own set leaves t2 as read.
                case "RQ":
                    if (wsight == "300" || wsight == "301")
                    {
                        t2 = t2 == "AKH" ? "AKH02" : t2;
                        t2 = t2 == "AK" ? "AK002" : t2;
                    }
                    if (wsight == "400" || wsight == "401")
                    {
                        t2 = t2 == "AKH" ? "AKH03" : t2;
                        t2 = t2 == "AK" ? "AK003" : t2;
                    }
                    if (wsight == "500" || wsight == "501")
                    {
                        t2 = t2 == "AKH" ? "AKH04" : t2;
                        t2 = t2 == "AK" ? "AK004" : t2;
                    }
                    break;
            }

            Map(t2, "8-AKTYP1", ref result);

            // 8-AKTY-1 is written only when part 01.03 reads as something other than "0";
            // otherwise the key is absent from the result.
            if (GetErpAttributeValue("01.03", request.Parts, false) != "0")
            {
                Map("01.03", request.Parts, "8-AKTY-1", ref result, false);
            }

            var t3 = GetErpAttributeValue("01.04", request.Parts, true);
            // Replaces every digit zero with the letter O, e.g. "20" becomes "2O".
            t3 = t3.Contains("0") ? t3.Replace("0", "O") : t3;
            // A value that was a lone "0" (now "O") becomes "MO"; longer values keep the
            // substituted form.
            t3 = t3 == "O" ? "MO" : t3;
            Map(t3, "8-STUTZ1", ref result);

            // Surface is read unconditionally from 07.01/07.02 and written to 8-OBERBH. The RAL
            // code goes to 8-OB---1 only for "P1", and no gloss level is written.
            var surface = GetSurfaceOptions(request, "07.01", "07.02", 9010);
            Map(surface.Surface, "8-OBERBH", ref result);

            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "8-OB---1", ref result);
            }

            return result;
        }

        /// <summary>
        /// Writes the literal "30" to 8-TYP-1. and maps the remaining parts one-to-one, with
        /// defaults "0" for 01.01 and "G" for 06.01.
        /// </summary>
        private static Dictionary<string, string> Parse_CHDR(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("30", "8-TYP-1.", ref result);
            Map("01.01", request.Parts, "8-AUS--1", ref result, "0");
            Map("01.02", request.Parts, "8-AUSF-1", ref result, false);
            Map("02.04", request.Parts, "8-ANZ--L", ref result, true);
            Map("03.04", request.Parts, "8-ANZ--R", ref result, true);
            Map("05.01", request.Parts, "8-DURCH2", ref result, true);
            Map("05.02", request.Parts, "8-LAENGE", ref result, true);
            Map("05.03", request.Parts, "8-DUESE2", ref result, true);
            Map("06.01", request.Parts, "8-DUESEF", ref result, "G");
            return result;
        }

        /// <summary>
        /// Builds the article code and the type code by concatenating parts, then maps dimensions,
        /// a fixed "0" for 8-AUS--1 and the surface.
        /// </summary>
        private static Dictionary<string, string> Parse_CHRA(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            // The article code is "RA" followed by the value of 01.07, e.g. "RA12" for "12"; a
            // null value concatenates as empty and leaves "RA".
            Map("RA" + GetErpAttributeValue("01.07", request.Parts, false), "8-ARTIK1", ref result);

            // Concatenates 01.02, 01.03, 01.04 and 01.08 in that order, treating null as empty.
            // For example, "A", null, "B", "" gives "AB".
            var t = new StringBuilder();
            t.Append(GetErpAttributeValue("01.02", request.Parts, false) ?? string.Empty);
            t.Append(GetErpAttributeValue("01.03", request.Parts, false) ?? string.Empty);
            t.Append(GetErpAttributeValue("01.04", request.Parts, false) ?? string.Empty);
            t.Append(GetErpAttributeValue("01.08", request.Parts, false) ?? string.Empty);
            var t1 = t.ToString();
            // When all four parts are empty or whitespace, the type code falls back to "0" instead
            // of an empty string.
            if (string.IsNullOrWhiteSpace(t1))
            {
                t1 = "0";
            }
            Map(t1, "8-TYP--1", ref result);
            Map("02.01", request.Parts, "8-ABMES2", ref result, true);
            Map("02.02", request.Parts, "8-DURCH2", ref result, false);
            Map("0", "8-AUS--1", ref result);
            Map("03.01", request.Parts, "8-STELL1", ref result, "6");
            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surface.Surface, "8-OBERBH", ref result);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "8-OB---1", ref result);
            }

            return result;
        }

        /// <summary>
        /// Follows the common DE pattern of type parts, dimensions in DE1.14 and an unconditional
        /// surface block with RAL and gloss for "P1".
        /// </summary>
        private static Dictionary<string, string> Parse_DEADD(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, true);
            // One part, 01.03, feeds two targets through the indexed overload: position 0 goes to
            // DE02 and position 1 to DE03.
            Map("01.03", request.Parts, 0, "DE02", ref result, true);
            Map("01.03", request.Parts, 1, "DE03", ref result, true);
            Map("01.04", request.Parts, "DE04", ref result, "0");
            Map("01.05", request.Parts, "DE05", ref result, "0");
            Map("02.01", request.Parts, "DE1.14", ref result, true);

            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }

            return result;
        }

        /// <summary>
        /// Maps type parts to DE02–DE04, dimensions to DE1.10/DE1.11 and 03.01 to DE2.1, then the
        /// surface from 06.01/06.02. DE03 defaults to "ST".
        /// </summary>
        private static Dictionary<string, string> Parse_DEARK(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE02", ref result, "0");
            Map("01.02", request.Parts, "DE03", ref result, "ST");
            Map("01.03", request.Parts, "DE04", ref result, "0");
            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            Map("03.01", request.Parts, "DE2.1", ref result, "0");

            var surface = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }

            return result;
        }

        /// <summary>
        /// Same layout as Parse_DEARK, except that DE02 is the fixed literal "2" instead of part
        /// 01.01, and DEB.17 is added from part 05.01.
        /// </summary>
        private static Dictionary<string, string> Parse_DEARK2(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("2", "DE02", ref result);
            Map("01.02", request.Parts, "DE03", ref result, "ST");
            Map("01.03", request.Parts, "DE04", ref result, "0");
            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            Map("03.01", request.Parts, "DE2.1", ref result, "0");
            Map("05.01", request.Parts, "DEB.17", ref result, "0");

            var surface = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }

            return result;
        }

        /// <summary>
        /// DE02 comes from 01.06 with default "1", and DE08 is always the literal "0". The surface
        /// block also handles an NCS colour.
        /// </summary>
        private static Dictionary<string, string> Parse_DEUL(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.06", request.Parts, "DE02", ref result, "1");
            Map("0", "DE08", ref result);
            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            Map("03.01", request.Parts, "DE2", ref result, "0");
            var surface = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surface.Surface, "DE4", ref result);

            // Two surfaces carry a colour. "P1" writes a RAL code and gloss level, and "PS" writes
            // the literal "NCS" to DE5.0 with the colour value in DE5.1. Any other surface writes
            // only DE4.
            switch (surface.Surface)
            {
                case "P1":
                    Map(surface.RalCode, "DE5.1", ref result);
                    Map(surface.GlossLevel, "DE5", ref result);
                    break;
                case "PS":
                    Map("NCS", "DE5.0", ref result);
                    Map(surface.RalCode, "DE5.1", ref result);
                    break;
            }

            return result;
        }

        /// <summary>
        /// Same surface handling as Parse_DEUL. Here DE02 comes from 01.03 through the flag
        /// overload and there is no DE08.
        /// </summary>
        private static Dictionary<string, string> Parse_DEKUL(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE02", ref result, false);
            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            // The default string for DE2 is "00", not the "0" used by the other parsers.
            Map("03.01", request.Parts, "DE2", ref result, "00");
            var surface = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surface.Surface, "DE4", ref result);

            switch (surface.Surface)
            {
                case "P1":
                    Map(surface.RalCode, "DE5.1", ref result);
                    Map(surface.GlossLevel, "DE5", ref result);
                    break;
                case "PS":
                    Map("NCS", "DE5.0", ref result);
                    Map(surface.RalCode, "DE5.1", ref result);
                    break;
            }

            return result;
        }

        /// <summary>
        /// Only surface "S1" carries a colour, and it goes to DE5.2; no gloss level is written for
        /// any surface.
        /// </summary>
        private static Dictionary<string, string> Parse_DEAIRNAMIC(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, true);
            Map("01.02", request.Parts, "DE02", ref result, true);
            Map("01.03", request.Parts, "DE03", ref result, true);
            Map("02.01", request.Parts, "DE06", ref result, true);
            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "S1")
            {
                Map(surface.RalCode, "DE5.2", ref result);
            }

            return result;
        }

        /// <summary>
        /// Dimensions are swapped relative to part order: 02.02 goes to DE1.14 and 02.01 to DE1.15.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDCS(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, true);
            Map("01.02", request.Parts, "DE02", ref result, true);
            Map("01.03", request.Parts, "DE03", ref result, true);
            Map("02.02", request.Parts, "DE1.14", ref result, true);
            Map("02.01", request.Parts, "DE1.15", ref result, true);
            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }

            return result;
        }

        /// <summary>
        /// Maps type and dimension parts, writes fixed values to DE6 ("0"), DEB.03 ("0") and DEB.14
        /// ("N"), then adds series-specific rules.
        /// </summary>
        private static Dictionary<string, string> Parse_DEFBA_FBK(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE01", ref result, "1");
            // DE02 is read with "0" as the default and then written as a literal value, not
            // through the part-mapping overload.
            Map(GetErpAttributeValue("01.03", request.Parts, "0"), "DE02", ref result);
            Map("01.04", request.Parts, "DE03", ref result, "0");
            Map("01.05", request.Parts, "DE04", ref result, "0");
            Map("01.06", request.Parts, "DE05", ref result, "0");
            Map("02.01", request.Parts, "DE1.14", ref result, true);
            Map("0", "DE6", ref result);
            Map("0", "DEB.03", ref result);
            Map("N", "DEB.14", ref result);

            // The comparison upper-cases Serie first, so "fbk-2014" also matches. A null Serie
            // throws NullReferenceException here.
            if (request.Serie.ToUpperInvariant().Equals("FBK-2014"))
                Parse_DEFBK_partial(request, result);

            return result;
        }
        /// <summary>
        /// Adds the FBK-2014 rule to a dictionary that Parse_DEFBA_FBK has already filled. It
        /// mutates the passed dictionary and returns nothing.
        /// </summary>
        private static void Parse_DEFBK_partial(IParserInput request, Dictionary<string, string> result)
        {
            // The ref in the Map call below refers only to this local parameter. Writes land in
            // the same dictionary object the caller holds, so the caller sees them.
            if (result == null) throw new System.ArgumentNullException("result");
            // The dictionary indexer throws KeyNotFoundException if DE04 was never written, so
            // this depends on the earlier 01.05 → DE04 mapping. Any DE04 value except "SG" gets
            // DE3 = "0".
            if (result["DE04"] != "SG")
            {
                Map("0", "DE3", ref result);
            }
        }

        /// <summary>
        /// Standard DE layout: type parts DE01–DE05, the width in DE1.14, and a surface block with
        /// RAL and gloss for "P1".
        /// </summary>
        private static Dictionary<string, string> Parse_DEFD(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, true);
            Map("01.02", request.Parts, "DE02", ref result, true);
            Map("01.03", request.Parts, "DE03", ref result, true);
            Map("01.04", request.Parts, "DE04", ref result, "0");
            Map("01.05", request.Parts, "DE05", ref result, "0");
            Map("02.01", request.Parts, "DE1.14", ref result, true);

            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }

            return result;
        }

        /// <summary>
        /// Has no DE01 mapping, and uses MapSizes so that one size part fills two dimension
        /// attributes.
        /// </summary>
        private static Dictionary<string, string> Parse_DEFDE(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE02", ref result, true);
            Map("01.03", request.Parts, "DE03", ref result, true);
            Map("01.04", request.Parts, "DE04", ref result, "0");
            Map("01.05", request.Parts, "DE05", ref result, "0");
            // Part 02.01 is spread over both targets in list order, DE1.14 then DE1.15.
            MapSizes("02.01", request.Parts, new List<string>
                                             {
                                                 "DE1.14",
                                                 "DE1.15"
                                             }, ref result);

            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }

            return result;
        }

        /// <summary>
        /// Adds A10035 from part 01.06 with "Z" as the default string, and takes the width from
        /// part 02.02 rather than 02.01.
        /// </summary>
        private static Dictionary<string, string> Parse_DERFD(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, true);
            Map("01.02", request.Parts, "DE02", ref result, "0");
            Map("01.03", request.Parts, "DE03", ref result, true);
            Map("01.04", request.Parts, "DE04", ref result, "0");
            Map("01.05", request.Parts, "DE05", ref result, "0");
            Map("01.06", request.Parts, "A10035", ref result, "Z");
            Map("02.02", request.Parts, "DE1.14", ref result, true);

            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }

            return result;
        }

        /// <summary>
        /// Identical in parts and targets to Parse_DEFD.
        /// </summary>
        private static Dictionary<string, string> Parse_DETDF(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, true);
            Map("01.02", request.Parts, "DE02", ref result, true);
            Map("01.03", request.Parts, "DE03", ref result, true);
            Map("01.04", request.Parts, "DE04", ref result, "0");
            Map("01.05", request.Parts, "DE05", ref result, "0");
            Map("02.01", request.Parts, "DE1.14", ref result, true);

            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }

            return result;
        }

        /// <summary>
        /// Like Parse_DETDF, plus DE3 from part 04.01 with default "0".
        /// </summary>
        private static Dictionary<string, string> Parse_DETDV(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, true);
            Map("01.02", request.Parts, "DE02", ref result, true);
            Map("01.03", request.Parts, "DE03", ref result, true);
            Map("01.04", request.Parts, "DE04", ref result, "0");
            Map("01.05", request.Parts, "DE05", ref result, "0");
            Map("02.01", request.Parts, "DE1.14", ref result, true);
            // DE3 is a separate key from DE03 above, as DE4 (surface) is separate from DE04.
            Map("04.01", request.Parts, "DE3", ref result, "0");

            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }

            return result;
        }

        /// <summary>
        /// The surface comes from 12.01/12.02 and writes only the RAL code for "P1". DE04 depends
        /// on the value of 01.03.
        /// </summary>
        private static Dictionary<string, string> Parse_DETID(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE02", ref result, true);
            Map("01.03", request.Parts, "DE03", ref result, true);
            // Re-reads 01.03, which was already mapped to DE03, so its value can gate DE04.
            var de03 = GetErpAttributeValue("01.03", request.Parts, true);
            // DE04 is written only when 01.03 is neither "0" nor "V"; in those two cases the DE04
            // key is absent from the result.
            if (de03 != "0" && de03 != "V")
            {
                Map("01.04", request.Parts, "DE04", ref result, "0");
            }
            Map("01.05", request.Parts, "DE05", ref result, "0");
            Map("02.01", request.Parts, "DE1.15", ref result, true);
            Map("02.03", request.Parts, "DE1.14", ref result, true);
            Map("03.01", request.Parts, "A10081", ref result, "0");

            var surface = GetSurfaceOptions(request, "12.01", "12.02", 9010);
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "DE5.1", ref result);
            }

            return result;
        }

        /// <summary>
        /// Splits a single choice in part 01.03 into two attributes, so at most one of DE03 and
        /// DE04 carries a non-zero value.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVD(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, "0");
            Map("01.02", request.Parts, "DE02", ref result, "0");

            // The value defaults to "0" when the part gives nothing, so both targets below then
            // receive "0".
            var de03 = GetErpAttributeValue("01.03", request.Parts, "0");
            // Trace: "K" gives DE03 = "K" and DE04 = "0"; "S" gives DE03 = "0" and DE04 = "S"; any
            // other value, e.g. "X", gives "0" to both.
            Map(de03 == "K" ? de03 : "0", "DE03", ref result);
            Map(de03 == "S" ? de03 : "0", "DE04", ref result);
            Map("02.01", request.Parts, "DE1.14", ref result, true);
            
            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }

            return result;
        }
    }
}
