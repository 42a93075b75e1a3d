/*
 * Turns the attributes of one request into a flat dictionary of output keys, with one private
 * static method per product family. Each method starts a fresh dictionary, copies selected
 * attributes into named keys through the Map overloads, and returns it, so no state carries over
 * between calls. Several methods also build a composite value by concatenating attribute values,
 * translate a volume-flow unit into a fixed code, or choose a type code from whether attribute
 * 04.01 reads EASY. Some pass the same dictionary to Parse_ELAB by ref so it can add its own
 * entries. An unrecognised volume-flow unit raises InvalidOperationException; the dictionary is
 * local, so the caller never receives a partly filled result.
 */
using System;
using System.Collections.Generic;
using System.Text;

namespace CYSADEX.Services.FeatureList.Parser
{
    public partial class ParserGeneric : ParserBase
    {
        /// <summary>
        /// Maps 01.01 to DE02, passing "1" as the string argument of Map, and writes a
        /// concatenation of four 06.xx attributes to DE3.
        /// </summary>
        private static Dictionary<string, string> Parse_DEFMS(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE02", ref parsedResult, "1");

            // Appends 06.08, 06.04, 06.06 and 06.07 in that order, not numeric order. A null value
            // adds nothing because of the ?? string.Empty. For example, 06.08="A", 06.04 null,
            // 06.06="B" and 06.07 null give "AB".
            var values = new StringBuilder();
            values.Append(GetErpAttributeValue("06.08", request.Parts, false) ?? string.Empty);
            values.Append(GetErpAttributeValue("06.04", request.Parts, false) ?? string.Empty);
            values.Append(GetErpAttributeValue("06.06", request.Parts, false) ?? string.Empty);
            values.Append(GetErpAttributeValue("06.07", request.Parts, false) ?? string.Empty);
            var result = values.ToString();
            // The whole joined text is tested, not each part. If every part is null, empty or
            // whitespace (for example " " plus nothing gives " "), DE3 becomes "0". If any part
            // has text, inner spaces are kept as they are, so "A" followed by " " stays "A ".
            if (string.IsNullOrWhiteSpace(result)) result = "0";

            Map(result, "DE3", ref parsedResult);

            return parsedResult;
        }

        /// <summary>
        /// Builds DEC.20 from 13.01 followed by 13.02, then copies 07.01 into DEC.21 with false as
        /// the Map argument.
        /// </summary>
        private static Dictionary<string, string> Parse_DETAM(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            var values = new StringBuilder();
            values.Append(GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            values.Append(GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            var result = values.ToString();
            // The blank fallback here is "-", where the other concatenations in this class use
            // "0". For example, 13.01="X" and 13.02 null give "X"; both null give "-".
            if (string.IsNullOrWhiteSpace(result)) result = "-";

            Map(result, "DEC.20", ref parsedResult);
            Map("07.01", request.Parts, "DEC.21", ref parsedResult, false);

            return parsedResult;
        }

        /// <summary>
        /// Copies 01.02, 01.03, 02.01 and 03.01 into DE05, DE06, DE1.14 and DE2, then lets
        /// Parse_ELAB add to the same dictionary.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVMRL(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE05", ref parsedResult, "ST");
            Map("01.03", request.Parts, "DE06", ref parsedResult, "00");
            Map("02.01", request.Parts, "DE1.14", ref parsedResult, true);
            Map("03.01", request.Parts, "DE2", ref parsedResult, "00");
            // Parse_ELAB takes the dictionary by ref and runs after the four Map calls, so
            // whatever it writes ends up in the returned result next to them.
            Parse_ELAB(request, ref parsedResult);
            return parsedResult;
        }

        /// <summary>
        /// Same shape as Parse_DEVMRL, but writes 02.01 and 02.02 to DE1.10 and DE1.11 instead of
        /// 02.01 to DE1.14, and writes no DE06 or DE2.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVMEL(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE05", ref parsedResult, "ST");
            Map("02.01", request.Parts, "DE1.10", ref parsedResult, true);
            Map("02.02", request.Parts, "DE1.11", ref parsedResult, true);
            Parse_ELAB(request, ref parsedResult);
            return parsedResult;
        }

        /// <summary>
        /// Maps 01.01 to DE02 with "0" as the string argument, and 02.01 to DE1.14, then hands the
        /// dictionary to Parse_ELAB.
        /// </summary>
        private static Dictionary<string, string> Parse_DETZ_SL(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE02", ref parsedResult, "0");
            Map("02.01", request.Parts, "DE1.14", ref parsedResult, true);
            Parse_ELAB(request, ref parsedResult);
            return parsedResult;
        }


        /// <summary>
        /// Writes only DE1.14 and DE2 before Parse_ELAB adds its entries; unlike Parse_DETVRL, it
        /// has no DE05 or DE06.
        /// </summary>
        private static Dictionary<string, string> Parse_DETVAL(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            Map("02.01", request.Parts, "DE1.14", ref parsedResult, true);
            Map("03.01", request.Parts, "DE2", ref parsedResult, "00");
            Parse_ELAB(request, ref parsedResult);

            return parsedResult;
        }

        /// <summary>
        /// Uses exactly the same calls, in the same order, as Parse_DEVMRL, including the closing
        /// Parse_ELAB call.
        /// </summary>
        private static Dictionary<string, string> Parse_DETVRL(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE05", ref parsedResult, "ST");
            Map("01.03", request.Parts, "DE06", ref parsedResult, "00");
            Map("02.01", request.Parts, "DE1.14", ref parsedResult, true);
            Map("03.01", request.Parts, "DE2", ref parsedResult, "00");
            Parse_ELAB(request, ref parsedResult);

            return parsedResult;
        }

        /// <summary>
        /// Maps the identifying attributes, then a block of DEC keys: DEC.19, a four-part DEC.20,
        /// the 05.xx pair, a translated volume-flow unit in DEC.05, and the 08.xx and 07.01 values.
        /// It does not call Parse_ELAB.
        /// </summary>
        private static Dictionary<string, string> Parse_DETVRK(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE06", ref parsedResult, "00");
            Map("03.01", request.Parts, "DE2", ref parsedResult, "00");
            Map("04.01", request.Parts, "DE3", ref parsedResult, true);
            Map("02.01", request.Parts, "DE1.14", ref parsedResult, true);

            Map("12.01", request.Parts, "DEC.19", ref parsedResult, false);

            // Appends 13.01, 13.02, 13.04 and then 13.03, so 13.04 comes before 13.03. For
            // example, 13.01="A", 13.02="B", 13.03="C" and 13.04="D" give "ABDC". Null parts add
            // nothing, and an all-blank result becomes "0".
            var values = new StringBuilder();
            values.Append(GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            values.Append(GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            values.Append(GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);
            values.Append(GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);
            var result = values.ToString();
            if (string.IsNullOrWhiteSpace(result)) result = "0";

            Map(result, "DEC.20", ref parsedResult);
            // 05.01 is fetched with true and mapped to DEC.02 with no blank check, unlike
            // Parse_DETVJ_DETVJD, which skips a blank angle.
            Map(GetErpAttributeValue("05.01", request.Parts, true), "DEC.02", ref parsedResult);
            Map("05.02", request.Parts, "DEC.03", ref parsedResult, false);

            // Reads the unit with string.Empty as the last argument and translates it only if it
            // is not null, empty or whitespace. Exactly "l/s" becomes "L/S" and exactly "m³/h"
            // becomes "M3/H". The switch compares ordinally and is case-sensitive, so "L/s" or
            // "m3/h" reach default and throw.
            var grade = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(grade))
                switch (grade)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref parsedResult);
                        break;
                    case "m³/h":
                        Map("M3/H", "DEC.05", ref parsedResult);
                        break;
                    default:
                        throw new InvalidOperationException("Invalid volumeflow unit '" + grade + "'.");
                }

            // The remaining 08.xx and 07.01 attributes map one to one onto DEC keys with false.
            // Only 08.03 and 08.04 pass string arguments instead, "5" and "6".
            Map("08.01", request.Parts, "DEC.06", ref parsedResult, false);
            Map("08.02", request.Parts, "DEC.07", ref parsedResult, false);
            Map("08.09", request.Parts, "DEC.08", ref parsedResult, false);

            Map("08.14", request.Parts, "DEC.06B", ref parsedResult, false);

            Map("08.15", request.Parts, "DEC.06C", ref parsedResult, false);
            Map("08.12", request.Parts, "DEC.06D", ref parsedResult, false);

            Map("08.03", request.Parts, "DEC.09A", ref parsedResult, "5");
            Map("08.04", request.Parts, "DEC.09B", ref parsedResult, "6");
            Map("08.10", request.Parts, "DEC.09", ref parsedResult, false);
            Map("07.01", request.Parts, "DEC.10", ref parsedResult, false);
            return parsedResult;
        }

        /// <summary>
        /// Uses the same calls as Parse_DEVMEL: 01.02, the 02.01/02.02 pair into DE1.10 and DE1.11,
        /// then Parse_ELAB.
        /// </summary>
        private static Dictionary<string, string> Parse_DETVJL(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE05", ref parsedResult, "ST");
            Map("02.01", request.Parts, "DE1.10", ref parsedResult, true);
            Map("02.02", request.Parts, "DE1.11", ref parsedResult, true);
            Parse_ELAB(request, ref parsedResult);

            return parsedResult;
        }

        /// <summary>
        /// Serves both the single and the double variant by computing DE01 from attributes, then
        /// writes the same DEC block as Parse_DETVT_DETVTD.
        /// </summary>
        private static Dictionary<string, string> Parse_DETVJ_DETVJD(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            // The EASY test upper-cases with the invariant culture, so "easy", "Easy" and "EASY"
            // all match. The double test compares 01.01 with "D" exactly and is case-sensitive, so
            // "d" does not count.
            var easyType = GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant() == "EASY";
            var isDouble = GetErpAttributeValue("01.01", request.Parts, false) == "D";

            // EASY takes precedence over the double flag. 04.01="easy" with 01.01="D" gives
            // "EASY"; 04.01="X1" with 01.01="D" gives "TVJD"; any other 01.01, including null,
            // gives "TVJ".
            Map(easyType ? "EASY" : isDouble ? "TVJD" : "TVJ", "DE01", ref parsedResult);
            Map("01.02", request.Parts, "DE05", ref parsedResult, "ST");
            Map("02.01", request.Parts, "DE1.10", ref parsedResult, true);
            Map("02.02", request.Parts, "DE1.11", ref parsedResult, true);
            // The boolean passed for 04.01 follows the type: it is false for an EASY type and true
            // for any other.
            Map("04.01", request.Parts, "DE3", ref parsedResult, !easyType);

            Map("12.01", request.Parts, "DEC.19", ref parsedResult, false);
            // Same four-part concatenation as Parse_DETVRK: 13.01, 13.02, 13.04, 13.03, with "0"
            // when the result is blank.
            var values = new StringBuilder();
            values.Append(GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            values.Append(GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            values.Append(GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);
            values.Append(GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);
            var result = values.ToString();
            if (string.IsNullOrWhiteSpace(result)) result = "0";
            Map(result, "DEC.20", ref parsedResult);
            // 05.01 is read with false and written to DEC.02 only when it has non-blank text. With
            // a blank angle, this method writes no DEC.02 at all.
            var angle = GetErpAttributeValue("05.01", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(angle))
                Map(angle, "DEC.02", ref parsedResult);
            Map("05.02", request.Parts, "DEC.03", ref parsedResult, false);

            var grade = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            // This guard uses IsNullOrEmpty, not IsNullOrWhiteSpace. A whitespace-only unit such
            // as " " therefore enters the switch, matches no case and throws, while Parse_DETVRK
            // would skip it.
            if (!string.IsNullOrEmpty(grade))
                switch (grade)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref parsedResult);
                        break;
                    case "m³/h":
                        Map("M3/H", "DEC.05", ref parsedResult);
                        break;
                    default:
                        throw new InvalidOperationException("Invalid volumeflow unit '" + grade + "'.");
                }

            Map("08.01", request.Parts, "DEC.06", ref parsedResult, false);
            Map("08.02", request.Parts, "DEC.07", ref parsedResult, false);
            Map("08.09", request.Parts, "DEC.08", ref parsedResult, false);

            Map("08.14", request.Parts, "DEC.06B", ref parsedResult, false);

            Map("08.15", request.Parts, "DEC.06C", ref parsedResult, false);
            Map("08.12", request.Parts, "DEC.06D", ref parsedResult, false);

            Map("08.03", request.Parts, "DEC.09A", ref parsedResult, "5");
            Map("08.04", request.Parts, "DEC.09B", ref parsedResult, "6");
            Map("08.10", request.Parts, "DEC.09", ref parsedResult, false);
            Map("07.01", request.Parts, "DEC.10", ref parsedResult, false);

            return parsedResult;
        }

        /// <summary>
        /// Writes DE1.14 and a type code in DE3. For non-EASY types it also adds the angle pair,
        /// the volume-flow unit and three 08.xx values.
        /// </summary>
        private static Dictionary<string, string> Parse_DELVC(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            Map(GetErpAttributeValue("02.01", request.Parts, true), "DE1.14", ref parsedResult);
            var type = GetErpAttributeValue("04.01", request.Parts, true);
            // For an EASY type, in any casing, DE3 gets the literal "EASY". Otherwise 04.01 goes
            // through the attribute overload with true.
            if (type.ToUpperInvariant() == "EASY")
                Map("EASY", "DE3", ref parsedResult);
            else
                Map("04.01", request.Parts, "DE3", ref parsedResult, true);
            // EASY types return here with only DE1.14 and DE3 set, so none of the DEC keys below
            // are written for them.
            if (type.ToUpperInvariant() == "EASY") return parsedResult;
            // 05.01 and 05.02 are fetched with false and passed straight to Map by value, with no
            // blank check in between.
            Map(GetErpAttributeValue("05.01", request.Parts, false), "DEC.02", ref parsedResult);
            Map(GetErpAttributeValue("05.02", request.Parts, false), "DEC.03", ref parsedResult);

            var grade = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(grade))
                switch (grade)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref parsedResult);
                        break;
                    // Only this method also accepts "m³/ h", with a space after the slash; both
                    // spellings map to "M3/H".
                    case "m³/h":
                    case "m³/ h":
                        Map("M3/H", "DEC.05", ref parsedResult);
                        break;
                    default:
                        throw new InvalidOperationException("Invalid volumeflow unit '" + grade + "'.");
                }

            Map("08.01", request.Parts, "DEC.06", ref parsedResult, false);
            // 08.02 is read with string.Empty as its last argument and mapped by value, while
            // 08.01 and 08.09 use the attribute overload with false.
            Map(GetErpAttributeValue("08.02", request.Parts, string.Empty), "DEC.07", ref parsedResult);
            Map("08.09", request.Parts, "DEC.08", ref parsedResult, false);

            return parsedResult;
        }

        /// <summary>
        /// Same structure and DEC block as Parse_DETVJ_DETVJD; only the construction of DE01
        /// differs.
        /// </summary>
        private static Dictionary<string, string> Parse_DETVT_DETVTD(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            var easytype = GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant() == "EASY";

            // The + binds tighter than ?:, so the suffix applies only to the non-EASY branch.
            // 01.01="D" gives "TVTD", and a null 01.01 gives plain "TVT" because C# string
            // concatenation treats null as empty.
            Map(easytype ? "EASY" : "TVT" + GetErpAttributeValue("01.01", request.Parts, false), "DE01", ref parsedResult);
            Map("01.02", request.Parts, "DE05", ref parsedResult, "ST");
            Map("02.01", request.Parts, "DE1.10", ref parsedResult, true);
            Map("02.02", request.Parts, "DE1.11", ref parsedResult, true);
            Map("04.01", request.Parts, "DE3", ref parsedResult, !easytype);

            Map("12.01", request.Parts, "DEC.19", ref parsedResult, false);
            var values = new StringBuilder();
            values.Append(GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            values.Append(GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            values.Append(GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);
            values.Append(GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);
            var result = values.ToString();
            if (string.IsNullOrWhiteSpace(result)) result = "0";
            Map(result, "DEC.20", ref parsedResult);
            var angle = GetErpAttributeValue("05.01", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(angle))
                Map(angle, "DEC.02", ref parsedResult);
            Map("05.02", request.Parts, "DEC.03", ref parsedResult, false);

            var grade = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            // As in Parse_DETVJ_DETVJD, a whitespace-only unit passes this IsNullOrEmpty guard and
            // throws in the default branch.
            if (!string.IsNullOrEmpty(grade))
                switch (grade)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref parsedResult);
                        break;
                    case "m³/h":
                        Map("M3/H", "DEC.05", ref parsedResult);
                        break;
                    default:
                        throw new InvalidOperationException("Invalid volumeflow unit '" + grade + "'.");
                }

            Map("08.01", request.Parts, "DEC.06", ref parsedResult, false);
            Map("08.02", request.Parts, "DEC.07", ref parsedResult, false);
            Map("08.09", request.Parts, "DEC.08", ref parsedResult, false);

            Map("08.14", request.Parts, "DEC.06B", ref parsedResult, false);

            Map("08.15", request.Parts, "DEC.06C", ref parsedResult, false);
            Map("08.12", request.Parts, "DEC.06D", ref parsedResult, false);

            Map("08.03", request.Parts, "DEC.09A", ref parsedResult, "5");
            Map("08.04", request.Parts, "DEC.09B", ref parsedResult, "6");
            Map("08.10", request.Parts, "DEC.09", ref parsedResult, false);
            Map("07.01", request.Parts, "DEC.10", ref parsedResult, false);

            return parsedResult;
        }

        /// <summary>
        /// Maps 01.01 with "0", then 02.01 and an upper-cased 04.01. The DEC block matches
        /// Parse_DETVRK's, except that 05.01 and 05.02 go through the attribute overload and the
        /// unit guard is IsNullOrEmpty.
        /// </summary>
        private static Dictionary<string, string> Parse_DETA_S(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE02", ref parsedResult, "0");
            Map("02.01", request.Parts, "DE1.14", ref parsedResult, true);
            // DE3 gets 04.01 upper-cased with the invariant culture, so "abc" becomes "ABC",
            // independent of the machine's culture.
            Map(GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant(), "DE3", ref parsedResult);

            Map("12.01", request.Parts, "DEC.19", ref parsedResult, false);

            var values = new StringBuilder();
            values.Append(GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            values.Append(GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            values.Append(GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);
            values.Append(GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);
            var result = values.ToString();
            if (string.IsNullOrWhiteSpace(result)) result = "0";
            Map(result, "DEC.20", ref parsedResult);

            Map("05.01", request.Parts, "DEC.02", ref parsedResult, false);
            Map("05.02", request.Parts, "DEC.03", ref parsedResult, false);

            var grade = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            // IsNullOrEmpty here lets a whitespace-only unit reach the default case, which throws.
            if (!string.IsNullOrEmpty(grade))
                switch (grade)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref parsedResult);
                        break;
                    case "m³/h":
                        Map("M3/H", "DEC.05", ref parsedResult);
                        break;
                    default:
                        throw new InvalidOperationException("Invalid volumeflow unit '" + grade + "'.");
                }

            Map("08.01", request.Parts, "DEC.06", ref parsedResult, false);
            Map("08.02", request.Parts, "DEC.07", ref parsedResult, false);
            Map("08.09", request.Parts, "DEC.08", ref parsedResult, false);

            Map("08.14", request.Parts, "DEC.06B", ref parsedResult, false);

            Map("08.15", request.Parts, "DEC.06C", ref parsedResult, false);
            Map("08.12", request.Parts, "DEC.06D", ref parsedResult, false);

            Map("08.03", request.Parts, "DEC.09A", ref parsedResult, "5");
            Map("08.04", request.Parts, "DEC.09B", ref parsedResult, "6");
            Map("08.10", request.Parts, "DEC.09", ref parsedResult, false);
            Map("07.01", request.Parts, "DEC.10", ref parsedResult, false);

            return parsedResult;
        }

        /// <summary>
        /// Uses the same calls, keys and order as Parse_DETA_S, including the upper-cased 04.01 in
        /// DE3 and the IsNullOrEmpty unit guard.
        /// </summary>
        private static Dictionary<string, string> Parse_DETZ_S(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE02", ref parsedResult, "0");
            Map("02.01", request.Parts, "DE1.14", ref parsedResult, true);
            Map(GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant(), "DE3", ref parsedResult);

            Map("12.01", request.Parts, "DEC.19", ref parsedResult, false);

            var values = new StringBuilder();
            values.Append(GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            values.Append(GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            values.Append(GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);
            values.Append(GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);
            var result = values.ToString();
            if (string.IsNullOrWhiteSpace(result)) result = "0";
            Map(result, "DEC.20", ref parsedResult);

            Map("05.01", request.Parts, "DEC.02", ref parsedResult, false);
            Map("05.02", request.Parts, "DEC.03", ref parsedResult, false);

            var grade = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrEmpty(grade))
                switch (grade)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref parsedResult);
                        break;
                    case "m³/h":
                        Map("M3/H", "DEC.05", ref parsedResult);
                        break;
                    default:
                        throw new InvalidOperationException("Invalid volumeflow unit '" + grade + "'.");
                }

            Map("08.01", request.Parts, "DEC.06", ref parsedResult, false);
            Map("08.02", request.Parts, "DEC.07", ref parsedResult, false);
            Map("08.09", request.Parts, "DEC.08", ref parsedResult, false);

            Map("08.14", request.Parts, "DEC.06B", ref parsedResult, false);

            Map("08.15", request.Parts, "DEC.06C", ref parsedResult, false);
            Map("08.12", request.Parts, "DEC.06D", ref parsedResult, false);

            Map("08.03", request.Parts, "DEC.09A", ref parsedResult, "5");
            Map("08.04", request.Parts, "DEC.09B", ref parsedResult, "6");
            Map("08.10", request.Parts, "DEC.09", ref parsedResult, false);
            Map("07.01", request.Parts, "DEC.10", ref parsedResult, false);

            return parsedResult;
        }

        /// <summary>
        /// Writes a fixed DE01 code and five identifying attributes, then the translated unit and
        /// 08.01/08.02. It writes no DEC.08 or other DEC keys.
        /// </summary>
        private static Dictionary<string, string> Parse_DERN(IParserInput request)
        {
            const int useExtended = 0;
            var parsedResult = new Dictionary<string, string>();

            // useExtended is the constant 0, so the condition holds and DE01 is "RN".
            Map(useExtended == 0 ? "RN" : "RNEX", "DE01", ref parsedResult);
            Map("01.02", request.Parts, "DE05", ref parsedResult, "ST");
            Map("01.03", request.Parts, "DE06", ref parsedResult, "00");
            Map("02.01", request.Parts, "DE1.14", ref parsedResult, true);
            Map("03.01", request.Parts, "DE2", ref parsedResult, "00");
            // 04.01 goes through the overload that takes a string argument, here "000", not a bool
            // as in most other methods.
            Map("04.01", request.Parts, "DE3", ref parsedResult, "000");

            var grade = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(grade))
                switch (grade)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref parsedResult);
                        break;
                    case "m³/h":
                        Map("M3/H", "DEC.05", ref parsedResult);
                        break;
                    default:
                        throw new InvalidOperationException("Invalid volumeflow unit '" + grade + "'.");
                }

            Map("08.01", request.Parts, "DEC.06", ref parsedResult, false);
            Map("08.02", request.Parts, "DEC.07", ref parsedResult, false);

            return parsedResult;
        }

        /// <summary>
        /// Same calls and keys as Parse_DERN; with useExtended fixed at 0, DE01 is "RND".
        /// </summary>
        private static Dictionary<string, string> Parse_DERND(IParserInput request)
        {
            const int useExtended = 0;
            var parsedResult = new Dictionary<string, string>();

            Map(useExtended == 0 ? "RND" : "RNDEX", "DE01", ref parsedResult);
            Map("01.02", request.Parts, "DE05", ref parsedResult, "ST");
            Map("01.03", request.Parts, "DE06", ref parsedResult, "00");
            Map("02.01", request.Parts, "DE1.14", ref parsedResult, true);
            Map("03.01", request.Parts, "DE2", ref parsedResult, "00");
            Map("04.01", request.Parts, "DE3", ref parsedResult, "000");

            var grade = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(grade))
                switch (grade)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref parsedResult);
                        break;
                    case "m³/h":
                        Map("M3/H", "DEC.05", ref parsedResult);
                        break;
                    default:
                        throw new InvalidOperationException("Invalid volumeflow unit '" + grade + "'.");
                }

            Map("08.01", request.Parts, "DEC.06", ref parsedResult, false);
            Map("08.02", request.Parts, "DEC.07", ref parsedResult, false);

            return parsedResult;
        }

        /// <summary>
        /// Writes only 01.02, 02.01 and 03.01 plus the unit. There is no DE01, DE06, DE3 or any
        /// 08.xx value.
        /// </summary>
        private static Dictionary<string, string> Parse_DERNS(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE05", ref parsedResult, "ST");
            Map("02.01", request.Parts, "DE1.14", ref parsedResult, true);
            Map("03.01", request.Parts, "DE2", ref parsedResult, "00");

            var grade = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(grade))
                switch (grade)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref parsedResult);
                        break;
                    case "m³/h":
                        Map("M3/H", "DEC.05", ref parsedResult);
                        break;
                    default:
                        throw new InvalidOperationException("Invalid volumeflow unit '" + grade + "'.");
                }

            return parsedResult;
        }

        /// <summary>
        /// Writes only DE1.14 and, when the unit is not blank, DEC.05. The unit follows the same
        /// rules as elsewhere, so an unknown unit throws.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVFL(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            Map("02.01", request.Parts, "DE1.14", ref parsedResult, true);

            var grade = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(grade))
                switch (grade)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref parsedResult);
                        break;
                    case "m³/h":
                        Map("M3/H", "DEC.05", ref parsedResult);
                        break;
                    default:
                        throw new InvalidOperationException("Invalid volumeflow unit '" + grade + "'.");
                }

            return parsedResult;
        }

        /// <summary>
        /// Maps 01.02, 02.01 and 04.01, then fills DEC.10 according to the exact value of 04.01.
        /// </summary>
        private static Dictionary<string, string> Parse_DEAKEX(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE05", ref parsedResult, "ST");
            Map("02.01", request.Parts, "DE1.14", ref parsedResult, true);
            Map("04.01", request.Parts, "DE3", ref parsedResult, true);

            // The comparison with "P50" is ordinal and case-sensitive. For "P50", DEC.10 gets the
            // literal "NC"; for any other 04.01, including "p50", 07.01 is copied with false.
            if (!GetErpAttributeValue("04.01", request.Parts, string.Empty).Equals("P50"))
                Map("07.01", request.Parts, "DEC.10", ref parsedResult, false);
            else Map("NC", "DEC.10", ref parsedResult);

            return parsedResult;
        }

        /// <summary>
        /// Writes the fixed code "ENEX" to DE01, then 01.02 and the 02.01/02.02 pair into DE1.10
        /// and DE1.11.
        /// </summary>
        private static Dictionary<string, string> Parse_DEENEX(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            Map("ENEX", "DE01", ref parsedResult);
            Map("01.02", request.Parts, "DE05", ref parsedResult, "ST");
            Map("02.01", request.Parts, "DE1.10", ref parsedResult, true);
            Map("02.02", request.Parts, "DE1.11", ref parsedResult, true);

            return parsedResult;
        }

        /// <summary>
        /// Same as Parse_DEENEX except that DE01 is "ENDEX".
        /// </summary>
        private static Dictionary<string, string> Parse_DEENDEX(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            Map("ENDEX", "DE01", ref parsedResult);
            Map("01.02", request.Parts, "DE05", ref parsedResult, "ST");
            Map("02.01", request.Parts, "DE1.10", ref parsedResult, true);
            Map("02.02", request.Parts, "DE1.11", ref parsedResult, true);

            return parsedResult;
        }

        /// <summary>
        /// Has the same identifying keys as Parse_DERN, without unit or 08.xx data. DE06 and DE3
        /// are the fixed values "00" and "000", not read from 01.03 and 04.01.
        /// </summary>
        private static Dictionary<string, string> Parse_DERNEX(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            Map("RNEX", "DE01", ref parsedResult);
            Map("01.02", request.Parts, "DE05", ref parsedResult, "ST");
            Map("00", "DE06", ref parsedResult);
            Map("02.01", request.Parts, "DE1.14", ref parsedResult, true);
            Map("03.01", request.Parts, "DE2", ref parsedResult, "00");
            Map("000", "DE3", ref parsedResult);

            return parsedResult;
        }

        /// <summary>
        /// Same as Parse_DERNEX except that DE01 is "RNDEX".
        /// </summary>
        private static Dictionary<string, string> Parse_DERNDEX(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            Map("RNDEX", "DE01", ref parsedResult);
            Map("01.02", request.Parts, "DE05", ref parsedResult, "ST");
            Map("00", "DE06", ref parsedResult);
            Map("02.01", request.Parts, "DE1.14", ref parsedResult, true);
            Map("03.01", request.Parts, "DE2", ref parsedResult, "00");
            Map("000", "DE3", ref parsedResult);

            return parsedResult;
        }

        /// <summary>
        /// Writes only DE1.14 from 02.01 and DE3 from 04.01, with "0" as the string argument.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVFC(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            Map("02.01", request.Parts, "DE1.14", ref parsedResult, true);
            Map("04.01", request.Parts, "DE3", ref parsedResult, "0");

            return parsedResult;
        }

        /// <summary>
        /// Writes the fixed code "END", 01.02, the 02.01/02.02 pair and 04.01 with "0", then the
        /// translated unit and 08.01/08.02, as Parse_DERN does.
        /// </summary>
        private static Dictionary<string, string> Parse_DEEND(IParserInput request)
        {
            var parsedResult = new Dictionary<string, string>();

            Map("END", "DE01", ref parsedResult);
            Map("01.02", request.Parts, "DE05", ref parsedResult, "ST");
            Map("02.01", request.Parts, "DE1.10", ref parsedResult, true);
            Map("02.02", request.Parts, "DE1.11", ref parsedResult, true);

            Map("04.01", request.Parts, "DE3", ref parsedResult, "0");

            // Uses the IsNullOrWhiteSpace guard, so a blank or whitespace-only unit leaves DEC.05
            // out, while "l/s" and "m³/h" are translated and anything else throws.
            var grade = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(grade))
                switch (grade)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref parsedResult);
                        break;
                    case "m³/h":
                        Map("M3/H", "DEC.05", ref parsedResult);
                        break;
                    default:
                        throw new InvalidOperationException("Invalid volumeflow unit '" + grade + "'.");
                }

            Map("08.01", request.Parts, "DEC.06", ref parsedResult, false);
            Map("08.02", request.Parts, "DEC.07", ref parsedResult, false);

            return parsedResult;
        }
    }
}
