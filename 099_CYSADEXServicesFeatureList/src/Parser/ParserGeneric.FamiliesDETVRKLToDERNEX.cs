/*
 * Builds a dictionary of feature codes for each product family from the ERP attribute values held
 * in request.Parts. Every method starts from a new dictionary and fills it through ParserBase.Map
 * calls, each pairing an attribute key such as "02.01" with a feature key such as "DE1.14", then
 * returns it. Many methods then pass the same dictionary by ref to Parse_ELAB, after their own
 * keys are set. Some codes are built rather than read: several attribute values are concatenated
 * with a fallback when all are blank, a DE01 code is chosen from an EASY size or a variant letter,
 * and the flow unit text becomes a fixed code. Any flow unit the switch does not list throws
 * InvalidOperationException and aborts the whole parse.
 */
using System;
using System.Collections.Generic;
using System.Text;



namespace CYSADEX.Services.FeatureList.Parser
{
    public partial class ParserGeneric : ParserBase
    {
        /// <summary>
        /// Maps DE06, DE1.14 and DE2 from attributes 01.03, 02.01 and 03.01, then hands the
        /// dictionary to Parse_ELAB; Parse_DEVMRKL has exactly the same mapping, so a change to one
        /// family does not carry over to the other.
        /// </summary>
        private static Dictionary<string, string> Parse_DETVRKL(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map("01.03", request.Parts, "DE06", ref res, "00");
            ParserBase.Map("02.01", request.Parts, "DE1.14", ref res, true);
            ParserBase.Map("03.01", request.Parts, "DE2", ref res, "00");

            // Called after the family keys are written, so Parse_ELAB sees a dictionary that
            // already holds them; because res goes by ref, whatever it leaves in res is what this
            // method returns.
            ParserGeneric.Parse_ELAB(request, ref res);

            return res;
        }

        /// <summary>
        /// Takes DE1.10 and DE1.11 from 02.01 and 02.02 instead of a single DE1.14; Parse_DETVJL
        /// and Parse_DEVMEL map the same three keys with the same arguments.
        /// </summary>
        private static Dictionary<string, string> Parse_DETVTL(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map("01.02", request.Parts, "DE05", ref res, "ST");
            ParserBase.Map("02.01", request.Parts, "DE1.10", ref res, true);
            ParserBase.Map("02.02", request.Parts, "DE1.11", ref res, true);

            ParserGeneric.Parse_ELAB(request, ref res);

            return res;
        }

        /// <summary>
        /// Same as Parse_DETVRKL without DE06; Parse_DETVAL carries an identical mapping.
        /// </summary>
        private static Dictionary<string, string> Parse_DETVZL(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map("02.01", request.Parts, "DE1.14", ref res, true);
            ParserBase.Map("03.01", request.Parts, "DE2", ref res, "00");

            ParserGeneric.Parse_ELAB(request, ref res);

            return res;
        }

        /// <summary>
        /// Close to Parse_DETVRKL, but DE06 and DE2 get the one-character "0" instead of "00", and
        /// the DE1 value is read from 02.03 into DE1.25 rather than from 02.01 into DE1.14.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVMLK(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map("01.03", request.Parts, "DE06", ref res, "0");
            ParserBase.Map("02.03", request.Parts, "DE1.25", ref res, true);
            ParserBase.Map("03.01", request.Parts, "DE2", ref res, "0");

            ParserGeneric.Parse_ELAB(request, ref res);

            return res;
        }

        /// <summary>
        /// Maps DE02 from 01.01 with "0" and DE1.14, then calls Parse_ELAB; Parse_DETZ_SL is the
        /// same mapping.
        /// </summary>
        private static Dictionary<string, string> Parse_DETA_SL(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map("01.01", request.Parts, "DE02", ref res, "0");
            ParserBase.Map("02.01", request.Parts, "DE1.14", ref res, true);

            ParserGeneric.Parse_ELAB(request, ref res);

            return res;
        }

        /// <summary>
        /// Identical mapping to Parse_DETVRKL: DE06 and DE2 with "00", DE1.14 with true, then
        /// Parse_ELAB.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVMRKL(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map("01.03", request.Parts, "DE06", ref res, "00");
            ParserBase.Map("02.01", request.Parts, "DE1.14", ref res, true);
            ParserBase.Map("03.01", request.Parts, "DE2", ref res, "00");

            ParserGeneric.Parse_ELAB(request, ref res);

            return res;
        }

        /// <summary>
        /// Produces only DE02 and a DE3 assembled from four attributes; unlike most families in
        /// this file it does not call Parse_ELAB.
        /// </summary>
        private static Dictionary<string, string> Parse_DEFMS(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map("01.01", request.Parts, "DE02", ref res, "1");

            // DE3 is the concatenation of 06.08, 06.04, 06.06 and 06.07 in that order, with a null
            // value counting as empty; for example 06.08 = "A", 06.04 null, 06.06 = "B", 06.07 =
            // "C" gives "ABC". Reordering these appends changes the code produced.
            var sb = new StringBuilder();
            sb.Append(ParserBase.GetErpAttributeValue("06.08", request.Parts, false) ?? string.Empty);
            sb.Append(ParserBase.GetErpAttributeValue("06.04", request.Parts, false) ?? string.Empty);
            sb.Append(ParserBase.GetErpAttributeValue("06.06", request.Parts, false) ?? string.Empty);
            sb.Append(ParserBase.GetErpAttributeValue("06.07", request.Parts, false) ?? string.Empty);
            string res3j2 = sb.ToString();
            // If every part is null or blank, the joined text is empty or only spaces, so DE3
            // becomes "0" instead of being written blank; one non-blank part is enough to keep the
            // joined text as is, including any spaces around it.
            if (string.IsNullOrWhiteSpace(res3j2)) res3j2 = "0";

            ParserBase.Map(res3j2, "DE3", ref res);

            return res;
        }

        /// <summary>
        /// Writes only DEC.20 and DEC.21 and never calls Parse_ELAB, so no DE keys come out of this
        /// family.
        /// </summary>
        private static Dictionary<string, string> Parse_DETAM(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            var sb = new StringBuilder();
            sb.Append(ParserBase.GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            sb.Append(ParserBase.GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            string dec20 = sb.ToString();
            // The fallback here is "-", not the "0" used by the other concatenations in this file,
            // so 13.01 and 13.02 both absent give DEC.20 = "-".
            if (string.IsNullOrWhiteSpace(dec20)) dec20 = "-";

            ParserBase.Map(dec20, "DEC.20", ref res);
            ParserBase.Map("07.01", request.Parts, "DEC.21", ref res, false);

            return res;
        }

        /// <summary>
        /// Combines the DE05 mapping of Parse_DETVTL with the DE06, DE1.14 and DE2 mapping of
        /// Parse_DETVRKL; Parse_DETVRL maps the same four keys.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVMRL(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map("01.02", request.Parts, "DE05", ref res, "ST");
            ParserBase.Map("01.03", request.Parts, "DE06", ref res, "00");
            ParserBase.Map("02.01", request.Parts, "DE1.14", ref res, true);
            ParserBase.Map("03.01", request.Parts, "DE2", ref res, "00");

            ParserGeneric.Parse_ELAB(request, ref res);

            return res;
        }

        /// <summary>
        /// Same three mappings as Parse_DETVTL and Parse_DETVJL, followed by Parse_ELAB.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVMEL(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map("01.02", request.Parts, "DE05", ref res, "ST");
            ParserBase.Map("02.01", request.Parts, "DE1.10", ref res, true);
            ParserBase.Map("02.02", request.Parts, "DE1.11", ref res, true);

            ParserGeneric.Parse_ELAB(request, ref res);

            return res;
        }

        /// <summary>
        /// Same mapping as Parse_DETA_SL.
        /// </summary>
        private static Dictionary<string, string> Parse_DETZ_SL(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map("01.01", request.Parts, "DE02", ref res, "0");
            ParserBase.Map("02.01", request.Parts, "DE1.14", ref res, true);

            ParserGeneric.Parse_ELAB(request, ref res);

            return res;
        }

        /// <summary>
        /// Same mapping as Parse_DETVZL.
        /// </summary>
        private static Dictionary<string, string> Parse_DETVAL(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map("02.01", request.Parts, "DE1.14", ref res, true);
            ParserBase.Map("03.01", request.Parts, "DE2", ref res, "00");

            ParserGeneric.Parse_ELAB(request, ref res);

            return res;
        }

        /// <summary>
        /// Same mapping as Parse_DEVMRL.
        /// </summary>
        private static Dictionary<string, string> Parse_DETVRL(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map("01.02", request.Parts, "DE05", ref res, "ST");
            ParserBase.Map("01.03", request.Parts, "DE06", ref res, "00");
            ParserBase.Map("02.01", request.Parts, "DE1.14", ref res, true);
            ParserBase.Map("03.01", request.Parts, "DE2", ref res, "00");

            ParserGeneric.Parse_ELAB(request, ref res);

            return res;
        }

        /// <summary>
        /// Does not call Parse_ELAB; it fills the DE keys, DEC.19 and the whole DEC.02 to DEC.10
        /// set itself, from the 05, 07, 08, 12 and 13 attribute groups.
        /// </summary>
        private static Dictionary<string, string> Parse_DETVRK(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map("01.03", request.Parts, "DE06", ref res, "00");
            ParserBase.Map("03.01", request.Parts, "DE2", ref res, "00");
            ParserBase.Map("04.01", request.Parts, "DE3", ref res, true);
            ParserBase.Map("02.01", request.Parts, "DE1.14", ref res, true);
            ParserBase.Map("12.01", request.Parts, "DEC.19", ref res, false);

            // DEC.20 joins 13.01, 13.02, 13.04 and 13.03, with 13.04 placed before 13.03; with
            // 13.01 = "1", 13.02 = "2", 13.03 = "3", 13.04 = "4" the result is "1243", and a null
            // part simply contributes nothing.
            var sb = new StringBuilder();
            sb.Append(ParserBase.GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            sb.Append(ParserBase.GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            sb.Append(ParserBase.GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);
            sb.Append(ParserBase.GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);
            string dec20 = sb.ToString();
            // When all four parts are null or blank, DEC.20 is "0" rather than empty.
            if (string.IsNullOrWhiteSpace(dec20)) dec20 = "0";

            ParserBase.Map(dec20, "DEC.20", ref res);
            // DEC.02 is written from 05.01 with no blank check, unlike Parse_DETVJ_DETVJD and
            // Parse_DETVT_DETVTD, which leave DEC.02 out when 05.01 is blank.
            ParserBase.Map(ParserBase.GetErpAttributeValue("05.01", request.Parts, true), "DEC.02", ref res);

            ParserBase.Map("05.02", request.Parts, "DEC.03", ref res, false);

            // The unit is matched exactly and case-sensitively. A null, empty or whitespace unit
            // leaves DEC.05 unset, "l/s" becomes "L/S" and "m³/h" becomes "M3/H". Any other text,
            // such as "L/S" or "m3/h", throws, and the partly filled dictionary is never returned.
            var qUnit = ParserBase.GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(qUnit))
                switch (qUnit)
                {
                    case "l/s": ParserBase.Map("L/S", "DEC.05", ref res); break;
                    case "m³/h": ParserBase.Map("M3/H", "DEC.05", ref res); break;
                    default: throw new InvalidOperationException($"Invalid volumeflow unit '{qUnit}'.");
                }

            ParserBase.Map("08.01", request.Parts, "DEC.06", ref res, false);
            ParserBase.Map("08.02", request.Parts, "DEC.07", ref res, false);
            ParserBase.Map("08.09", request.Parts, "DEC.08", ref res, false);

            // DEC.06B, DEC.06C and DEC.06D come from 08.14, 08.15 and 08.12, so the attribute
            // order does not follow the suffix order.
            ParserBase.Map("08.14", request.Parts, "DEC.06B", ref res, false);
            ParserBase.Map("08.15", request.Parts, "DEC.06C", ref res, false);
            ParserBase.Map("08.12", request.Parts, "DEC.06D", ref res, false);

            // DEC.09A and DEC.09B pass the strings "5" and "6" as the last argument, where their
            // neighbours pass false.
            ParserBase.Map("08.03", request.Parts, "DEC.09A", ref res, "5");
            ParserBase.Map("08.04", request.Parts, "DEC.09B", ref res, "6");
            ParserBase.Map("08.10", request.Parts, "DEC.09", ref res, false);

            ParserBase.Map("07.01", request.Parts, "DEC.10", ref res, false);

            return res;
        }

        /// <summary>
        /// Same three mappings as Parse_DETVTL, followed by Parse_ELAB.
        /// </summary>
        private static Dictionary<string, string> Parse_DETVJL(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map("01.02", request.Parts, "DE05", ref res, "ST");
            ParserBase.Map("02.01", request.Parts, "DE1.10", ref res, true);
            ParserBase.Map("02.02", request.Parts, "DE1.11", ref res, true);

            ParserGeneric.Parse_ELAB(request, ref res);

            return res;
        }

        /// <summary>
        /// Serves two variants in one method, telling them apart by 01.01, and switches to the EASY
        /// code when 04.01 says so; the DEC part is the same as in Parse_DETVRK except for the
        /// DEC.02 blank check and the unit test.
        /// </summary>
        private static Dictionary<string, string> Parse_DETVJ_DETVJD(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            // The size test ignores case, so "easy", "Easy" and "EASY" all set isEasy, while the
            // variant test is exact, so only "D" and not "d" counts as the D variant.
            var isEasy = ParserBase.GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant() == "EASY";
            var isD = ParserBase.GetErpAttributeValue("01.01", request.Parts, false) == "D";
            // EASY wins over the variant letter: 04.01 = "Easy" with 01.01 = "D" gives DE01 =
            // "EASY", 04.01 = "065" with 01.01 = "D" gives "TVJD", and any other 01.01 value,
            // including null, gives "TVJ".
            ParserBase.Map(isEasy ? "EASY" : (isD ? "TVJD" : "TVJ"), "DE01", ref res);

            ParserBase.Map("01.02", request.Parts, "DE05", ref res, "ST");
            ParserBase.Map("02.01", request.Parts, "DE1.10", ref res, true);
            ParserBase.Map("02.02", request.Parts, "DE1.11", ref res, true);
            // DE3 is still mapped for EASY sizes, but the boolean passed to Map is false for them
            // and true otherwise.
            ParserBase.Map("04.01", request.Parts, "DE3", ref res, !isEasy);
            ParserBase.Map("12.01", request.Parts, "DEC.19", ref res, false);

            var sb = new StringBuilder();
            sb.Append(ParserBase.GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            sb.Append(ParserBase.GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            sb.Append(ParserBase.GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);
            sb.Append(ParserBase.GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);
            string dec20 = sb.ToString();
            if (string.IsNullOrWhiteSpace(dec20)) dec20 = "0";
            ParserBase.Map(dec20, "DEC.20", ref res);

            // DEC.02 is only written when 05.01 has non-blank text, so an empty or missing value
            // leaves the key out of the result.
            var dec2 = ParserBase.GetErpAttributeValue("05.01", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(dec2))
            {
                ParserBase.Map(dec2, "DEC.02", ref res);
            }

            ParserBase.Map("05.02", request.Parts, "DEC.03", ref res, false);

            var qUnit = ParserBase.GetErpAttributeValue("08.11", request.Parts, string.Empty);
            // This test is IsNullOrEmpty rather than IsNullOrWhiteSpace: a unit made only of
            // spaces reaches the switch and throws, whereas Parse_DETVRK skips such a unit.
            if (!String.IsNullOrEmpty(qUnit))
                switch (qUnit)
                {
                    case "l/s": ParserBase.Map("L/S", "DEC.05", ref res); break;
                    case "m³/h": ParserBase.Map("M3/H", "DEC.05", ref res); break;
                    default: throw new InvalidOperationException($"Invalid volumeflow unit '{qUnit}'.");
                }

            ParserBase.Map("08.01", request.Parts, "DEC.06", ref res, false);
            ParserBase.Map("08.02", request.Parts, "DEC.07", ref res, false);
            ParserBase.Map("08.09", request.Parts, "DEC.08", ref res, false);

            ParserBase.Map("08.14", request.Parts, "DEC.06B", ref res, false);
            ParserBase.Map("08.15", request.Parts, "DEC.06C", ref res, false);
            ParserBase.Map("08.12", request.Parts, "DEC.06D", ref res, false);

            ParserBase.Map("08.03", request.Parts, "DEC.09A", ref res, "5");
            ParserBase.Map("08.04", request.Parts, "DEC.09B", ref res, "6");
            ParserBase.Map("08.10", request.Parts, "DEC.09", ref res, false);

            ParserBase.Map("07.01", request.Parts, "DEC.10", ref res, false);

            return res;
        }

        /// <summary>
        /// Writes DE1.14 and DE3, then the DEC flow keys for non-EASY sizes only; there is no DE01,
        /// no DEC.19 or DEC.20, and no Parse_ELAB call.
        /// </summary>
        private static Dictionary<string, string> Parse_DELVC(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map(ParserBase.GetErpAttributeValue("02.01", request.Parts, true), "DE1.14", ref res);
            var size = ParserBase.GetErpAttributeValue("04.01", request.Parts, true);
            // Any casing of "easy" stores the fixed text "EASY" as DE3; every other size goes
            // through the keyed Map with true.
            if (size.ToUpperInvariant() == "EASY")
            {
                ParserBase.Map("EASY", "DE3", ref res);
            }
            else
            {
                ParserBase.Map("04.01", request.Parts, "DE3", ref res, true);
            }
            // EASY returns here, so an EASY result holds only DE1.14 and DE3, and the unit switch
            // below never runs, so an unknown unit cannot throw for an EASY size.
            if (size.ToUpperInvariant() == "EASY") return res;

            // DEC.02 and DEC.03 are stored straight from the read values, with no blank check.
            ParserBase.Map(ParserBase.GetErpAttributeValue("05.01", request.Parts, false), "DEC.02", ref res);
            ParserBase.Map(ParserBase.GetErpAttributeValue("05.02", request.Parts, false), "DEC.03", ref res);

            // Besides "l/s" and "m³/h", this family also accepts "m³/ h" with a space and maps it
            // to the same "M3/H"; the other families throw on that spelling.
            var qUnit = ParserBase.GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(qUnit))
                switch (qUnit)
                {
                    case "l/s": ParserBase.Map("L/S", "DEC.05", ref res); break;
                    case "m³/h": ParserBase.Map("M3/H", "DEC.05", ref res); break;
                    case "m³/ h": ParserBase.Map("M3/H", "DEC.05", ref res); break;
                    default: throw new InvalidOperationException($"Invalid volumeflow unit '{qUnit}'.");
                }

            ParserBase.Map("08.01", request.Parts, "DEC.06", ref res, false);
            // DEC.07 is read with an empty-string argument and stored through the value overload,
            // while DEC.06 and DEC.08 beside it use the keyed overload with false.
            ParserBase.Map(ParserBase.GetErpAttributeValue("08.02", request.Parts, string.Empty), "DEC.07", ref res);
            ParserBase.Map("08.09", request.Parts, "DEC.08", ref res, false);

            return res;
        }

        /// <summary>
        /// Built like Parse_DETVJ_DETVJD, except that the DE01 variant code is appended from 01.01
        /// rather than tested against "D".
        /// </summary>
        private static Dictionary<string, string> Parse_DETVT_DETVTD(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            var isEasy = ParserBase.GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant() == "EASY";
            // For non-EASY sizes DE01 is "TVT" followed by the raw 01.01 text: "D" gives "TVTD",
            // any other text is appended as it is, and a null 01.01 concatenates as empty and
            // gives "TVT".
            ParserBase.Map(isEasy ? "EASY" : ("TVT" + ParserBase.GetErpAttributeValue("01.01", request.Parts, false)), "DE01", ref res);

            ParserBase.Map("01.02", request.Parts, "DE05", ref res, "ST");
            ParserBase.Map("02.01", request.Parts, "DE1.10", ref res, true);
            ParserBase.Map("02.02", request.Parts, "DE1.11", ref res, true);
            ParserBase.Map("04.01", request.Parts, "DE3", ref res, !isEasy);
            ParserBase.Map("12.01", request.Parts, "DEC.19", ref res, false);

            var sb = new StringBuilder();
            sb.Append(ParserBase.GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            sb.Append(ParserBase.GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            sb.Append(ParserBase.GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);
            sb.Append(ParserBase.GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);
            string dec20 = sb.ToString();
            if (string.IsNullOrWhiteSpace(dec20)) dec20 = "0";
            ParserBase.Map(dec20, "DEC.20", ref res);

            // As in Parse_DETVJ_DETVJD, DEC.02 is omitted when 05.01 is blank.
            var dec2 = ParserBase.GetErpAttributeValue("05.01", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(dec2))
            {
                ParserBase.Map(dec2, "DEC.02", ref res);
            }

            ParserBase.Map("05.02", request.Parts, "DEC.03", ref res, false);

            var qUnit = ParserBase.GetErpAttributeValue("08.11", request.Parts, string.Empty);
            // IsNullOrEmpty again, so a whitespace-only unit throws here as it does in
            // Parse_DETVJ_DETVJD.
            if (!String.IsNullOrEmpty(qUnit))
                switch (qUnit)
                {
                    case "l/s": ParserBase.Map("L/S", "DEC.05", ref res); break;
                    case "m³/h": ParserBase.Map("M3/H", "DEC.05", ref res); break;
                    default: throw new InvalidOperationException($"Invalid volumeflow unit '{qUnit}'.");
                }

            ParserBase.Map("08.01", request.Parts, "DEC.06", ref res, false);
            ParserBase.Map("08.02", request.Parts, "DEC.07", ref res, false);
            ParserBase.Map("08.09", request.Parts, "DEC.08", ref res, false);

            ParserBase.Map("08.14", request.Parts, "DEC.06B", ref res, false);
            ParserBase.Map("08.15", request.Parts, "DEC.06C", ref res, false);
            ParserBase.Map("08.12", request.Parts, "DEC.06D", ref res, false);

            ParserBase.Map("08.03", request.Parts, "DEC.09A", ref res, "5");
            ParserBase.Map("08.04", request.Parts, "DEC.09B", ref res, "6");
            ParserBase.Map("08.10", request.Parts, "DEC.09", ref res, false);

            ParserBase.Map("07.01", request.Parts, "DEC.10", ref res, false);

            return res;
        }

        /// <summary>
        /// Maps DE02 and DE1.14 like Parse_DETA_SL, but fills DE3 and the DEC keys itself instead
        /// of calling Parse_ELAB; Parse_DETZ_S has the same body.
        /// </summary>
        private static Dictionary<string, string> Parse_DETA_S(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map("01.01", request.Parts, "DE02", ref res, "0");
            ParserBase.Map("02.01", request.Parts, "DE1.14", ref res, true);
            // DE3 is the 04.01 value uppercased with the invariant culture, so "p50" becomes
            // "P50"; there is no EASY branch, so "easy" is stored as "EASY" like any other size.
            ParserBase.Map(ParserBase.GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant(), "DE3", ref res);
            ParserBase.Map("12.01", request.Parts, "DEC.19", ref res, false);

            var sb = new StringBuilder();
            sb.Append(ParserBase.GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            sb.Append(ParserBase.GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            sb.Append(ParserBase.GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);
            sb.Append(ParserBase.GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);
            string dec20 = sb.ToString();
            if (string.IsNullOrWhiteSpace(dec20)) dec20 = "0";
            ParserBase.Map(dec20, "DEC.20", ref res);

            // DEC.02 goes through the keyed overload here, not through the blank check used by the
            // TVJ and TVT methods.
            ParserBase.Map("05.01", request.Parts, "DEC.02", ref res, false);
            ParserBase.Map("05.02", request.Parts, "DEC.03", ref res, false);

            var qUnit = ParserBase.GetErpAttributeValue("08.11", request.Parts, string.Empty);
            // A whitespace-only unit reaches the switch and throws, as in the TVJ and TVT methods.
            if (!String.IsNullOrEmpty(qUnit))
                switch (qUnit)
                {
                    case "l/s": ParserBase.Map("L/S", "DEC.05", ref res); break;
                    case "m³/h": ParserBase.Map("M3/H", "DEC.05", ref res); break;
                    default: throw new InvalidOperationException($"Invalid volumeflow unit '{qUnit}'.");
                }

            ParserBase.Map("08.01", request.Parts, "DEC.06", ref res, false);
            ParserBase.Map("08.02", request.Parts, "DEC.07", ref res, false);
            ParserBase.Map("08.09", request.Parts, "DEC.08", ref res, false);

            ParserBase.Map("08.14", request.Parts, "DEC.06B", ref res, false);
            ParserBase.Map("08.15", request.Parts, "DEC.06C", ref res, false);
            ParserBase.Map("08.12", request.Parts, "DEC.06D", ref res, false);

            ParserBase.Map("08.03", request.Parts, "DEC.09A", ref res, "5");
            ParserBase.Map("08.04", request.Parts, "DEC.09B", ref res, "6");
            ParserBase.Map("08.10", request.Parts, "DEC.09", ref res, false);

            ParserBase.Map("07.01", request.Parts, "DEC.10", ref res, false);

            return res;
        }

        /// <summary>
        /// Same body as Parse_DETA_S, including DE02 with "0", the uppercased DE3 and the 13.01,
        /// 13.02, 13.04, 13.03 join order.
        /// </summary>
        private static Dictionary<string, string> Parse_DETZ_S(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map("01.01", request.Parts, "DE02", ref res, "0");
            ParserBase.Map("02.01", request.Parts, "DE1.14", ref res, true);
            ParserBase.Map(ParserBase.GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant(), "DE3", ref res);
            ParserBase.Map("12.01", request.Parts, "DEC.19", ref res, false);

            var sb = new StringBuilder();
            sb.Append(ParserBase.GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            sb.Append(ParserBase.GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            sb.Append(ParserBase.GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);
            sb.Append(ParserBase.GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);
            string dec20 = sb.ToString();
            if (string.IsNullOrWhiteSpace(dec20)) dec20 = "0";
            ParserBase.Map(dec20, "DEC.20", ref res);

            ParserBase.Map("05.01", request.Parts, "DEC.02", ref res, false);
            ParserBase.Map("05.02", request.Parts, "DEC.03", ref res, false);

            var qUnit = ParserBase.GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrEmpty(qUnit))
                switch (qUnit)
                {
                    case "l/s": ParserBase.Map("L/S", "DEC.05", ref res); break;
                    case "m³/h": ParserBase.Map("M3/H", "DEC.05", ref res); break;
                    default: throw new InvalidOperationException($"Invalid volumeflow unit '{qUnit}'.");
                }

            ParserBase.Map("08.01", request.Parts, "DEC.06", ref res, false);
            ParserBase.Map("08.02", request.Parts, "DEC.07", ref res, false);
            ParserBase.Map("08.09", request.Parts, "DEC.08", ref res, false);

            ParserBase.Map("08.14", request.Parts, "DEC.06B", ref res, false);
            ParserBase.Map("08.15", request.Parts, "DEC.06C", ref res, false);
            ParserBase.Map("08.12", request.Parts, "DEC.06D", ref res, false);

            ParserBase.Map("08.03", request.Parts, "DEC.09A", ref res, "5");
            ParserBase.Map("08.04", request.Parts, "DEC.09B", ref res, "6");
            ParserBase.Map("08.10", request.Parts, "DEC.09", ref res, false);

            ParserBase.Map("07.01", request.Parts, "DEC.10", ref res, false);

            return res;
        }

        /// <summary>
        /// Writes DE01, DE05, DE06, DE1.14, DE2 and DE3, then only the flow unit, DEC.06 and
        /// DEC.07, without Parse_ELAB.
        /// </summary>
        private static Dictionary<string, string> Parse_DERN(IParserInput request)
        {
            const int hasExtensionUnit = 0;

            var res = new Dictionary<string, string>();

            ParserBase.Map(hasExtensionUnit == 0 ? "RN" : "RNEX", "DE01", ref res);

            ParserBase.Map("01.02", request.Parts, "DE05", ref res, "ST");
            ParserBase.Map("01.03", request.Parts, "DE06", ref res, "00");
            ParserBase.Map("02.01", request.Parts, "DE1.14", ref res, true);
            ParserBase.Map("03.01", request.Parts, "DE2", ref res, "00");
            // DE3 passes the three-character "000", where DE06 and DE2 pass "00".
            ParserBase.Map("04.01", request.Parts, "DE3", ref res, "000");

            var qUnit = ParserBase.GetErpAttributeValue("08.11", request.Parts, string.Empty);
            // Blank units are skipped; "l/s" and "m³/h" are the only units accepted, and any other
            // text throws.
            if (!string.IsNullOrWhiteSpace(qUnit))
                switch (qUnit)
                {
                    case "l/s": ParserBase.Map("L/S", "DEC.05", ref res); break;
                    case "m³/h": ParserBase.Map("M3/H", "DEC.05", ref res); break;
                    default: throw new InvalidOperationException($"Invalid volumeflow unit '{qUnit}'.");
                }

            ParserBase.Map("08.01", request.Parts, "DEC.06", ref res, false);
            ParserBase.Map("08.02", request.Parts, "DEC.07", ref res, false);

            return res;
        }

        /// <summary>
        /// Same as Parse_DERN apart from the DE01 codes "RND" and "RNDEX".
        /// </summary>
        private static Dictionary<string, string> Parse_DERND(IParserInput request)
        {
            const int hasExtensionUnit = 0;

            var res = new Dictionary<string, string>();

            ParserBase.Map(hasExtensionUnit == 0 ? "RND" : "RNDEX", "DE01", ref res);

            ParserBase.Map("01.02", request.Parts, "DE05", ref res, "ST");
            ParserBase.Map("01.03", request.Parts, "DE06", ref res, "00");
            ParserBase.Map("02.01", request.Parts, "DE1.14", ref res, true);
            ParserBase.Map("03.01", request.Parts, "DE2", ref res, "00");
            ParserBase.Map("04.01", request.Parts, "DE3", ref res, "000");

            var qUnit = ParserBase.GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(qUnit))
                switch (qUnit)
                {
                    case "l/s": ParserBase.Map("L/S", "DEC.05", ref res); break;
                    case "m³/h": ParserBase.Map("M3/H", "DEC.05", ref res); break;
                    default: throw new InvalidOperationException($"Invalid volumeflow unit '{qUnit}'.");
                }

            ParserBase.Map("08.01", request.Parts, "DEC.06", ref res, false);
            ParserBase.Map("08.02", request.Parts, "DEC.07", ref res, false);

            return res;
        }

        /// <summary>
        /// No DE01, DE06 or DE3 here: only DE05, DE1.14, DE2 and, for a listed unit, DEC.05.
        /// </summary>
        private static Dictionary<string, string> Parse_DERNS(IParserInput request)
        {
            var res = new Dictionary<string, string>();
            ParserBase.Map("01.02", request.Parts, "DE05", ref res, "ST");
            ParserBase.Map("02.01", request.Parts, "DE1.14", ref res, true);
            ParserBase.Map("03.01", request.Parts, "DE2", ref res, "00");

            var qUnit = ParserBase.GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(qUnit))
                switch (qUnit)
                {
                    case "l/s": ParserBase.Map("L/S", "DEC.05", ref res); break;
                    case "m³/h": ParserBase.Map("M3/H", "DEC.05", ref res); break;
                    default: throw new InvalidOperationException($"Invalid volumeflow unit '{qUnit}'.");
                }

            return res;
        }


        /// <summary>
        /// Writes only DE1.14 and the flow unit code; an unlisted unit still throws
        /// InvalidOperationException, so this small family can fail on 08.11 alone.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVFL(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map("02.01", request.Parts, "DE1.14", ref res, true);

            var qUnit = ParserBase.GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(qUnit))
                switch (qUnit)
                {
                    case "l/s": ParserBase.Map("L/S", "DEC.05", ref res); break;
                    case "m³/h": ParserBase.Map("M3/H", "DEC.05", ref res); break;
                    default: throw new InvalidOperationException($"Invalid volumeflow unit '{qUnit}'.");
                }

            return res;
        }


        /// <summary>
        /// Maps DE05, DE1.14 and DE3, then chooses the DEC.10 source from the size in 04.01.
        /// </summary>
        private static Dictionary<string, string> Parse_DEAKEX(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map("01.02", request.Parts, "DE05", ref res, "ST");
            ParserBase.Map("02.01", request.Parts, "DE1.14", ref res, true);
            ParserBase.Map("04.01", request.Parts, "DE3", ref res, true);

            // The comparison is exact and case-sensitive: only "P50" takes the else branch and
            // stores "NC" in DEC.10, while "p50" or any other size reads DEC.10 from 07.01.
            if (!ParserBase.GetErpAttributeValue("04.01", request.Parts, String.Empty).Equals("P50"))
            {
                ParserBase.Map("07.01", request.Parts, "DEC.10", ref res, false);
            }
            else
            {
                ParserBase.Map("NC", "DEC.10", ref res);
            }

            return res;
        }

        /// <summary>
        /// DE01 is the fixed "ENEX", followed by DE05, DE1.10 and DE1.11; Parse_DEENDEX differs
        /// only in its code "ENDEX".
        /// </summary>
        private static Dictionary<string, string> Parse_DEENEX(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map("ENEX", "DE01", ref res);

            ParserBase.Map("01.02", request.Parts, "DE05", ref res, "ST");
            ParserBase.Map("02.01", request.Parts, "DE1.10", ref res, true);
            ParserBase.Map("02.02", request.Parts, "DE1.11", ref res, true);

            return res;
        }

        private static Dictionary<string, string> Parse_DEENDEX(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map("ENDEX", "DE01", ref res);

            ParserBase.Map("01.02", request.Parts, "DE05", ref res, "ST");
            ParserBase.Map("02.01", request.Parts, "DE1.10", ref res, true);
            ParserBase.Map("02.02", request.Parts, "DE1.11", ref res, true);

            return res;
        }

        /// <summary>
        /// Writes the same keys as the first part of Parse_DERN, but DE01 is always "RNEX", DE06
        /// and DE3 are fixed at "00" and "000" instead of being read from 01.03 and 04.01, and no
        /// flow unit is handled.
        /// </summary>
        private static Dictionary<string, string> Parse_DERNEX(IParserInput request)
        {
            var res = new Dictionary<string, string>();

            ParserBase.Map("RNEX", "DE01", ref res);

            ParserBase.Map("01.02", request.Parts, "DE05", ref res, "ST");
            ParserBase.Map("00", "DE06", ref res);
            ParserBase.Map("02.01", request.Parts, "DE1.14", ref res, true);
            ParserBase.Map("03.01", request.Parts, "DE2", ref res, "00");
            ParserBase.Map("000", "DE3", ref res);

            return res;
        }

    }
}
