/*
 * Builds a string-to-string dictionary of target feature keys from the ERP attributes in an
 * IParserInput, with one private static method for each product family. Each method creates a
 * fresh dictionary and runs a fixed sequence of Map calls. A call either copies an attribute
 * (addressed by an id such as "02.01") from request.Parts to a target key, passing a DefaultValue
 * or a ThrowExceptionOnUnsuccessfulMap flag, or writes a literal or computed string to a key.
 * Computed values come from GetErpAttributeValue reads: concatenated codes, a translated volume
 * flow unit, and branches on one attribute's value. The methods keep no fields, and the dictionary
 * is local to each call, so an exception ends the method and its partially filled dictionary is
 * never returned.
 */
namespace CYSADEX.Services.FeatureList.Parser
{
    using JetBrains.Annotations;

    using System;
    using System.Collections.Generic;
    using System.Linq;
    using System.Text;

    /// <summary>
    /// The generic parser.
    /// </summary>
    public partial class ParserGeneric : ParserBase
    {
        /// <summary>
        /// Parses the specified request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The parser response.</returns>
        [NotNull]
        private static Dictionary<string, string> Parse_TellusOpus([NotNull] IParserInput request)
        {
            // A new dictionary is made per call and passed by ref to every Map call below. The
            // variable's final value is what gets returned.
            Dictionary<string, string> Parsed = new Dictionary<string, string>();

            // NO01 gets the fixed literal "OPUS". Unlike Parse_TellusLoev and Parse_TellusLV, no
            // attribute decides this code.
            Map("OPUS", "NO01", ref Parsed);
            // The call supplies DefaultValue "0" for NO02. This is the pattern the file uses for
            // attributes that fall back rather than fail.
            Map("01.06", request.Parts, "NO02", ref Parsed, DefaultValue: "0");
            // 02.01 is passed with ThrowExceptionOnUnsuccessfulMap: true. If Map throws here, NO01
            // and NO02 already sit in the local dictionary but it is never returned, and the NO3,
            // NO3.1 and NO4 steps do not run.
            Map("02.01", request.Parts, "NO1.14", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);

            Map("04.04", request.Parts, "NO3", ref Parsed, DefaultValue: "0");
            // Only the Opus variant maps 06.01 to NO3.1. Parse_TellusLoev stops at NO3, and
            // Parse_TellusLV uses 03.04 for NO2 instead.
            Map("06.01", request.Parts, "NO3.1", ref Parsed, DefaultValue: "0");

            // The two attribute ids and the number are handed to GetSurfaceOptions as they are.
            // Only the Surface member of its result is used below.
            var Surface = GetSurfaceOptions(request, "07.01", "07.02", 9003);

            // The surface string goes through the literal-value overload of Map, so NO4 is written
            // from the computed value rather than looked up in request.Parts.
            Map(Surface.Surface, "NO4", ref Parsed);
            return Parsed;
        }

        /// <summary>
        /// Parses the specified request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The parser response.</returns>
        [NotNull]
        private static Dictionary<string, string> Parse_TellusLoev([NotNull] IParserInput request)
        {
            Dictionary<string, string> Parsed = new Dictionary<string, string>();
            // 01.05 is read with a fallback argument of "0". A result equal to "0" selects "LOEV",
            // and any other string, for example "1", selects "LOEV-S". String == is an exact
            // ordinal comparison, so " 0" counts as non-zero.
            if (GetErpAttributeValue("01.05", request.Parts, "0") == "0")
            {
                Map("LOEV", "NO01", ref Parsed);
            }
            else
            {
                Map("LOEV-S", "NO01", ref Parsed);
            }

            // From here the steps repeat Parse_TellusOpus, except that no 06.01 to NO3.1 mapping
            // follows.
            Map("01.06", request.Parts, "NO02", ref Parsed, DefaultValue: "0");
            Map("02.01", request.Parts, "NO1.14", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);

            Map("04.04", request.Parts, "NO3", ref Parsed, DefaultValue: "0");

            // Same surface lookup as in Parse_TellusOpus: only Surface is used, and it is written
            // to NO4.
            var Surface = GetSurfaceOptions(request, "07.01", "07.02", 9003);

            Map(Surface.Surface, "NO4", ref Parsed);
            return Parsed;
        }

        /// <summary>
        /// Parses the specified request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The parser response.</returns>
        [NotNull]
        private static Dictionary<string, string> Parse_TellusLV([NotNull] IParserInput request)
        {
            Dictionary<string, string> Parsed = new Dictionary<string, string>();
            // NO01 is chosen by the same two-way split on 01.05 as in Parse_TellusLoev.
            if (GetErpAttributeValue("01.05", request.Parts, "0") == "0")
            {
                Map("LOEV", "NO01", ref Parsed);
            }
            else
            {
                Map("LOEV-S", "NO01", ref Parsed);
            }

            Map("01.06", request.Parts, "NO02", ref Parsed, DefaultValue: "0");
            Map("02.01", request.Parts, "NO1.14", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);

            // This is the one step where the LV variant differs from Loev: attribute 03.04 goes to
            // NO2 with default "0", where Loev maps 04.04 to NO3.
            Map("03.04", request.Parts, "NO2", ref Parsed, DefaultValue: "0");

            var Surface = GetSurfaceOptions(request, "07.01", "07.02", 9003);

            Map(Surface.Surface, "NO4", ref Parsed);
            return Parsed;
        }

        /// <summary>
        /// Parses the specified DEDID E2NE request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The parser response.</returns>
        [NotNull]
        private static Dictionary<string, string> Parse_DEDID_E2NE([NotNull] IParserInput request)
        {
            // This method only copies attributes and computes no values. Five attributes are
            // mapped with the throw flag and four with DefaultValue "0".
            Dictionary<string, string> Parsed = new Dictionary<string, string>();

            // 01.02 and 01.03 are required at the start. If either call throws, the method ends
            // before any defaulted key is added.
            Map("01.02", request.Parts, "NO03", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("01.03", request.Parts, "NO04", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("01.04", request.Parts, "NO05", ref Parsed, DefaultValue: "0");
            Map("01.06", request.Parts, "NO06", ref Parsed, DefaultValue: "0");
            // Note how the three 02.xx attributes cross over: 02.01 goes to NO1.12 and 02.03 to
            // NO1.14, whereas the Tellus methods send 02.01 to NO1.14.
            Map("02.01", request.Parts, "NO1.12", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("02.02", request.Parts, "NO1.10", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("02.03", request.Parts, "NO1.14", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("04.01", request.Parts, "NO08", ref Parsed, DefaultValue: "0");
            Map("06.01", request.Parts, "NO4", ref Parsed, DefaultValue: "0");
            return Parsed;
        }

        /// <summary>
        /// Parses the specified TLK request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The parser response.</returns>
        [NotNull]
        private static Dictionary<string, string> Parse_TLK([NotNull] IParserInput request)
        {
            Dictionary<string, string> Parsed = new Dictionary<string, string>();
            // TLK reverses the Tellus pairing: 02.01 supplies NO02 and 01.01 supplies NO1.14, both
            // with the throw flag.
            Map("02.01", request.Parts, "NO02", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("01.01", request.Parts, "NO1.14", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            // NO7 is written with the literal "0" on every call; no attribute is consulted.
            Map("0", "NO7", ref Parsed);
            // 07.01 is copied straight to NO4 with default "0", instead of going through
            // GetSurfaceOptions as the Tellus methods do.
            Map("07.01", request.Parts, "NO4", ref Parsed, DefaultValue: "0");
            return Parsed;
        }

        /// <summary>
        /// Parses the specified LKR request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The parser response.</returns>
        [NotNull]
        private static Dictionary<string, string> Parse_LKR([NotNull] IParserInput request)
        {
            Dictionary<string, string> Parsed = new Dictionary<string, string>();

            // 01.01 is optional (default "0") and goes to NO01. The two 02.xx attributes after it
            // are mapped with the throw flag.
            Map("01.01", request.Parts, "NO01", ref Parsed, DefaultValue: "0");

            Map("02.03", request.Parts, "NO1.14", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            // Here 02.05 feeds NO1.12, not 02.01 as in Parse_DEDID_E2NE.
            Map("02.05", request.Parts, "NO1.12", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("06.01", request.Parts, "NO3.1", ref Parsed, DefaultValue: "0");
            return Parsed;
        }

        /// <summary>
        /// Parses the specified PCD request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The parser response.</returns>
        [NotNull]
        private static Dictionary<string, string> Parse_PCD([NotNull] IParserInput request)
        {
            // Targets in this method use the 8-prefixed key scheme rather than the NO and DE keys
            // used elsewhere in the file.
            Dictionary<string, string> Parsed = new Dictionary<string, string>();

            // Three attributes are mapped with the throw flag before anything is derived. A
            // failure in any of them stops the method before 8-STUTZ1 is built.
            Map("01.01", request.Parts, "8-TYP--1", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("01.04", request.Parts, "8-ANBAU1", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("03.01", request.Parts, "8-FLANS1", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            // These two reads use the two-argument overload of GetErpAttributeValue, and their
            // results are joined next.
            string OGBG_Type = GetErpAttributeValue("01.06", request.Parts);
            string OGBG_Additionaltype = GetErpAttributeValue("01.07", request.Parts);
            // String concatenation treats a null operand as empty, so the combination is empty
            // only when both reads give null or "", and then "OO" is used. Example: "R" and "S"
            // give "RS", "R" and "" give "R", and "" and "" give "OO".
            string OGBG_Type_Combination = OGBG_Type + OGBG_Additionaltype;
            OGBG_Type_Combination = OGBG_Type_Combination == string.Empty ? "OO" : OGBG_Type_Combination;
            // The combined code also stays in OGBG_Type_Combination for the 8-RSLB-2 condition
            // below. Because of the "OO" substitution, an empty pair can never match "RS" there.
            Map(OGBG_Type_Combination, "8-STUTZ1", ref Parsed);

            Map("02.02", request.Parts, "8-MASS-2", ref Parsed, DefaultValue: "0");
            // Unlike 8-MASS-2 and 8-SONDE2, this call gives no default; it passes
            // ThrowExceptionOnUnsuccessfulMap: false explicitly.
            Map("02.03", request.Parts, "8-DURCH2", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("04.01", request.Parts, "8-SONDE2", ref Parsed, DefaultValue: "0");

            // 01.04 is read again with an empty-string fallback, this time to decide a fixed extra
            // entry. Only an exact "AKHS" writes "35" to 8-AKLB-2; for any other value no call for
            // that key is made.
            if (GetErpAttributeValue("01.04", request.Parts, string.Empty) == "AKHS")
            {
                Map("35", "8-AKLB-2", ref Parsed);
            }

            // Both conditions must hold: 01.05 is exactly "ZL" and the combined 01.06+01.07 code
            // is exactly "RS". Example: "ZL", "R", "S" writes "66" to 8-RSLB-2, and "ZL", "RS", ""
            // also combines to "RS" and writes it.
            if (GetErpAttributeValue("01.05", request.Parts, string.Empty) == "ZL" && OGBG_Type_Combination == "RS")
            {
                Map("66", "8-RSLB-2", ref Parsed);
            }

            // 02.01 is required but is mapped only after the conditional entries, so those entries
            // are already in the local dictionary if this call throws.
            Map("02.01", request.Parts, "8-ABMES2", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);

            // This category string drives both the 8-OBERBH value and whether 8-OB---1 is written
            // at all.
            string BH_Category = GetErpAttributeValue("05.01", request.Parts, true);

            // Any category starting with "0" collapses to "0". Example: "05" and "0" both give
            // "0", while "PS" stays "PS".
            Map(BH_Category.StartsWith("0") ? "0" : BH_Category, "8-OBERBH", ref Parsed);

            // The comparison uses the original category, not the collapsed value written to
            // 8-OBERBH, and only an exact "PS" adds 8-OB---1.
            if (BH_Category == "PS")
            {
                // 05.02 is split on single spaces and the last piece is kept. Example: "PS 12 AB"
                // gives "AB". A value with no space is used whole, and a trailing space yields an
                // empty last piece "".
                Map(GetErpAttributeValue("05.02", request.Parts, true).Split(' ').Last(), "8-OB---1", ref Parsed);
            }

            // 06.01 is the final step and is mapped to 8-AUS--1 with the throw flag explicitly
            // off.
            Map("06.01", request.Parts, "8-AUS--1", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            return Parsed;
        }

        /// <summary>
        /// Parses the specified LEV request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The parser response.</returns>
        [NotNull]
        private static Dictionary<string, string> Parse_LEV([NotNull] IParserInput request)
        {
            Dictionary<string, string> Parsed = new Dictionary<string, string>();

            // LINQ Last() takes the final character of the 01.02 string, and ToString turns it
            // back into a one-character string for NO04. Example: "LEV3" gives "3". An empty
            // string makes Last() throw InvalidOperationException before any key is added.
            Map(GetErpAttributeValue("01.02", request.Parts, true).Last().ToString(), "NO04", ref Parsed);
            Map("02.03", request.Parts, "NO1.14", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);

            // 02.04 is mapped to NO2.1 with the throw flag. Every attribute this method maps
            // either is required or feeds the character extraction; none has a default.
            Map("02.04", request.Parts, "NO2.1", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            return Parsed;
        }

        /// <summary>
        /// Parses the specified LEO request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The parser response.</returns>
        [NotNull]
        private static Dictionary<string, string> Parse_LEO([NotNull] IParserInput request)
        {
            Dictionary<string, string> Parsed = new Dictionary<string, string>();

            // Three attributes default to "0". Only 02.01 for NO1.14 uses the throw flag, and
            // because it sits between them, NO01 and NO05 are already in the local dictionary if
            // it throws.
            Map("01.01", request.Parts, "NO01", ref Parsed, DefaultValue: "0");
            Map("13.05", request.Parts, "NO05", ref Parsed, DefaultValue: "0");
            Map("02.01", request.Parts, "NO1.14", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("40.01", request.Parts, "NO2", ref Parsed, DefaultValue: "0");
            return Parsed;
        }

        /// <summary>
        /// Parses the specified DETVM request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The Dictionary-based parser response.</returns>
        [NotNull]
        private static Dictionary<string, string> Parse_DETVM([NotNull] IParserInput request)
        {
            // DETVM writes no DEC.20 entry. It also requires its four 08.xx flow attributes, where
            // the DETVR, DETVZ, DETVA and DETVE variants pass the throw flag as false.
            Dictionary<string, string> Parsed = new Dictionary<string, string>();

            Map("02.01", request.Parts, "DE1.14", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("01.00", request.Parts, "DE08", ref Parsed, DefaultValue: "0");
            // DE2 defaults to the two-character "00", as in the DETVR, DETVZ and DETVA variants;
            // Parse_DETVE uses "0".
            Map("03.01", request.Parts, "DE2", ref Parsed, DefaultValue: "00");
            Map("04.01", request.Parts, "DE3", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);

            // DEC.02 gets a "V" default only in this parser. The other DETV parsers write 05.01 as
            // it is read.
            Map("05.01", request.Parts, "DEC.02", ref Parsed, DefaultValue: "V");
            // 05.02 is read once, with an empty-string fallback, only to choose the DefaultValue
            // for the DEC.03 mapping below. The Map call then reads 05.02 itself.
            string Wire = GetErpAttributeValue("05.02", request.Parts, string.Empty);
            // Matches are exact and case-sensitive. "BM0", "BM0-J6" or "LK0" select default "2";
            // any other value, including "bm0" or the empty fallback, selects "0".
            if (Wire == "BM0" || Wire == "BM0-J6" || Wire == "LK0")
            {
                Map("05.02", request.Parts, "DEC.03", ref Parsed, DefaultValue: "2");
            }
            else
            {
                Map("05.02", request.Parts, "DEC.03", ref Parsed, DefaultValue: "0");
            }

            // 08.11 holds the flow unit. A null, empty or whitespace result skips the switch and
            // leaves DEC.05 unwritten; any other value is translated to the upper-case code
            // written to DEC.05.
            string VolumeflowUnit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(VolumeflowUnit))
            {
                // Switch cases on strings compare ordinally. "l/s" becomes "L/S", and "m³/h" with
                // the superscript three becomes "M3/H". "L/s", "m3/h" or any other non-blank text
                // reaches default and throws, so no later mapping runs.
                switch (VolumeflowUnit)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref Parsed);
                        break;

                    case "m³/h":
                        Map("M3/H", "DEC.05", ref Parsed);
                        break;

                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{VolumeflowUnit}'.");
                }
            } 
            
            // All four flow values are required here. DEC.06C and DEC.06D come from 08.07 and
            // 08.08, whereas the DETVR-style parsers take them from 08.15 and 08.12.
            Map("08.05", request.Parts, "DEC.06", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("08.06", request.Parts, "DEC.07", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("08.07", request.Parts, "DEC.06C", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("08.08", request.Parts, "DEC.06D", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);

            return Parsed;
        }

        /// <summary>
        /// Parses the specified DETVR or DETVRD request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The parser response.</returns>
        [NotNull]
        private static Dictionary<string, string> Parse_DETVR_DETVRD([NotNull] IParserInput request)
        {
            Dictionary<string, string> Parsed = new Dictionary<string, string>();

            // DE05 and DE06 have text defaults "ST" and "00". The DETVZ, DETVZD, DETVA and DETVAD
            // parsers instead write DE01 from 04.01 and do not map 01.02 or 01.03.
            Map("01.02", request.Parts, "DE05", ref Parsed, DefaultValue: "ST");
            Map("01.03", request.Parts, "DE06", ref Parsed, DefaultValue: "00");
            Map("02.01", request.Parts, "DE1.14", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("03.01", request.Parts, "DE2", ref Parsed, DefaultValue: "00");
            Map("04.01", request.Parts, "DE3", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("12.01", request.Parts, "DEC.19", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            // DEC.20 is built by concatenating four 13.xx attributes in the order 13.01, 13.02,
            // 13.04, 13.03. Each null read is replaced by "", so Append adds nothing for it.
            // Example: 13.01 "A", 13.02 "B", 13.03 "C" and 13.04 "D" give "ABDC".
            StringBuilder ACType = new StringBuilder();
            ACType.Append(GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            ACType.Append(GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            ACType.Append(GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);
            ACType.Append(GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);

            string AcTypeValue = ACType.ToString();

            // If the joined string is null-free but blank, "0" is written instead. Example: parts
            // "", " ", null and "" join to " ", which counts as whitespace, so DEC.20 becomes "0".
            if (string.IsNullOrWhiteSpace(AcTypeValue))
            {
                AcTypeValue = "0";
            }

            Map(AcTypeValue, "DEC.20", ref Parsed);

            // 05.01 comes through the bool overload and is written to DEC.02 directly, without the
            // blank check that Parse_DETVZ applies.
            Map(GetErpAttributeValue("05.01", request.Parts, true), "DEC.02", ref Parsed);
            Map("05.02", request.Parts, "DEC.03", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            
            // Unit translation works as in Parse_DETVM. A blank unit leaves DEC.05 out, "l/s" and
            // "m³/h" are translated, and anything else throws, so the earlier keys are never
            // returned.
            string VolumeflowUnit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(VolumeflowUnit))
            {
                switch (VolumeflowUnit)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref Parsed);
                        break;

                    case "m³/h":
                        Map("M3/H", "DEC.05", ref Parsed);
                        break;

                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{VolumeflowUnit}'.");
                }
            }

            // The flow attributes are optional here, and each call passes
            // ThrowExceptionOnUnsuccessfulMap: false.
            Map("08.01", request.Parts, "DEC.06", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.02", request.Parts, "DEC.07", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.09", request.Parts, "DEC.08", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            // The letter-suffixed DEC.06 keys come from 08.14, 08.15 and 08.12 in that order, not
            // in attribute-id order.
            Map("08.14", request.Parts, "DEC.06B", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.15", request.Parts, "DEC.06C", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.12", request.Parts, "DEC.06D", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            // DEC.09A and DEC.09B fall back to "5" and "6", while DEC.09 from 08.10 has no
            // default.
            Map("08.03", request.Parts, "DEC.09A", ref Parsed, DefaultValue: "5");
            Map("08.04", request.Parts, "DEC.09B", ref Parsed, DefaultValue: "6");
            Map("08.10", request.Parts, "DEC.09", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            // 07.01 is mapped to DEC.10 as the last step.
            Map("07.01", request.Parts, "DEC.10", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            return Parsed;
        }

        /// <summary>
        /// Parses the specified DETVRE or DETVRDE request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The Dictionary-based parser response.</returns>
        [NotNull]
        private static Dictionary<string, string> Parse_DETVRE_DETVRDE([NotNull] IParserInput request)
        {
            // This reduced variant writes only DE1.14, which is required, and DE2, which defaults
            // to "00".
            Dictionary<string, string> Parsed = new Dictionary<string, string>();

            Map("02.01", request.Parts, "DE1.14", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("03.01", request.Parts, "DE2", ref Parsed, DefaultValue: "00");
            return Parsed;
        }

        /// <summary>
        /// Parses the specified DETVZ request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The parser response.</returns>
        private static Dictionary<string, string> Parse_DETVZ(IParserInput request)
        {
            // Parse_DETVZ has the same steps as the DETVZD, DETVA and DETVAD parsers. It differs
            // only in the non-EASY code written to DE01 and, from the DETVA pair, in the blank
            // check on 05.01.
            Dictionary<string, string> Parsed = new Dictionary<string, string>();

            // 04.01 is upper-cased with the invariant culture before the comparison, so "easy" or
            // "Easy" writes "EASY" to DE01 and any other value writes "TVZ". The same attribute is
            // mapped to DE3 unchanged a few steps later.
            Map(GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant() == "EASY" ? "EASY" : "TVZ", "DE01", ref Parsed);
            Map("02.01", request.Parts, "DE1.14", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("03.01", request.Parts, "DE2", ref Parsed, DefaultValue: "00");
            Map("04.01", request.Parts, "DE3", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("12.01", request.Parts, "DEC.19", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            // DEC.20 is assembled exactly as in Parse_DETVR_DETVRD, including the
            // 13.04-before-13.03 order and the "0" fallback.
            StringBuilder ACType = new StringBuilder();
            ACType.Append(GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            ACType.Append(GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            ACType.Append(GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);
            ACType.Append(GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);

            string AcTypeValue = ACType.ToString();

            if (string.IsNullOrWhiteSpace(AcTypeValue))
            {
                AcTypeValue = "0";
            }

            Map(AcTypeValue, "DEC.20", ref Parsed);

            // The read uses the bool overload with false. A null, empty or whitespace-only
            // designation leaves DEC.02 unwritten rather than written blank.
            string VolumeflowStateDesignation = GetErpAttributeValue("05.01", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(VolumeflowStateDesignation))
            {
                Map(VolumeflowStateDesignation, "DEC.02", ref Parsed);
            }

            Map("05.02", request.Parts, "DEC.03", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            // Unit handling matches Parse_DETVM; a non-blank unknown unit throws
            // InvalidOperationException with the value in its message.
            string VolumeflowUnit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(VolumeflowUnit))
            {
                switch (VolumeflowUnit)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref Parsed);
                        break;

                    case "m³/h":
                        Map("M3/H", "DEC.05", ref Parsed);
                        break;

                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{VolumeflowUnit}'.");
                }
            }

            Map("08.01", request.Parts, "DEC.06", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.02", request.Parts, "DEC.07", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.09", request.Parts, "DEC.08", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            Map("08.14", request.Parts, "DEC.06B", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.15", request.Parts, "DEC.06C", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.12", request.Parts, "DEC.06D", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            // The "5" and "6" defaults apply to DEC.09A and DEC.09B, as in the DETVR parser.
            Map("08.03", request.Parts, "DEC.09A", ref Parsed, DefaultValue: "5");
            Map("08.04", request.Parts, "DEC.09B", ref Parsed, DefaultValue: "6");
            Map("08.10", request.Parts, "DEC.09", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            Map("07.01", request.Parts, "DEC.10", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            return Parsed;
        }

        /// <summary>
        /// Parses the specified DETVZD request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The parser response.</returns>
        [NotNull]
        private static Dictionary<string, string> Parse_DETVZD([NotNull] IParserInput request)
        {
            Dictionary<string, string> Parsed = new Dictionary<string, string>();

            // Same EASY test as Parse_DETVZ; any other 04.01 value writes "TVZD".
            Map(GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant() == "EASY" ? "EASY" : "TVZD", "DE01", ref Parsed);
            Map("02.01", request.Parts, "DE1.14", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("03.01", request.Parts, "DE2", ref Parsed, DefaultValue: "00");
            Map("04.01", request.Parts, "DE3", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("12.01", request.Parts, "DEC.19", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            StringBuilder ACType = new StringBuilder();
            ACType.Append(GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            ACType.Append(GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            ACType.Append(GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);
            ACType.Append(GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);

            string AcTypeValue = ACType.ToString();

            if (string.IsNullOrWhiteSpace(AcTypeValue))
            {
                AcTypeValue = "0";
            }

            Map(AcTypeValue, "DEC.20", ref Parsed);

            // A blank designation, including whitespace only, skips DEC.02.
            string VolumeflowStateDesignation = GetErpAttributeValue("05.01", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(VolumeflowStateDesignation))
            {
                Map(VolumeflowStateDesignation, "DEC.02", ref Parsed);
            }

            Map("05.02", request.Parts, "DEC.03", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            
            string VolumeflowUnit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(VolumeflowUnit))
            {
                switch (VolumeflowUnit)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref Parsed);
                        break;

                    case "m³/h":
                        Map("M3/H", "DEC.05", ref Parsed);
                        break;

                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{VolumeflowUnit}'.");
                }
            }

            Map("08.01", request.Parts, "DEC.06", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.02", request.Parts, "DEC.07", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.09", request.Parts, "DEC.08", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            Map("08.14", request.Parts, "DEC.06B", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.15", request.Parts, "DEC.06C", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.12", request.Parts, "DEC.06D", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            Map("08.03", request.Parts, "DEC.09A", ref Parsed, DefaultValue: "5");
            Map("08.04", request.Parts, "DEC.09B", ref Parsed, DefaultValue: "6");
            Map("08.10", request.Parts, "DEC.09", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            Map("07.01", request.Parts, "DEC.10", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            return Parsed;
        }

        /// <summary>
        /// Parses the specified DETVA request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The parser response.</returns>
        [NotNull]
        private static Dictionary<string, string> Parse_DETVA([NotNull] IParserInput request)
        {
            Dictionary<string, string> Parsed = new Dictionary<string, string>();

            // Same EASY test; any other 04.01 value writes "TVA" to DE01.
            Map(GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant() == "EASY" ? "EASY" : "TVA", "DE01", ref Parsed);
            Map("02.01", request.Parts, "DE1.14", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("03.01", request.Parts, "DE2", ref Parsed, DefaultValue: "00");
            Map("04.01", request.Parts, "DE3", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("12.01", request.Parts, "DEC.19", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            StringBuilder ACType = new StringBuilder();
            ACType.Append(GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            ACType.Append(GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            ACType.Append(GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);
            ACType.Append(GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);

            string AcTypeValue = ACType.ToString();

            if (string.IsNullOrWhiteSpace(AcTypeValue))
            {
                AcTypeValue = "0";
            }

            Map(AcTypeValue, "DEC.20", ref Parsed);

            string VolumeflowStateDesignation = GetErpAttributeValue("05.01", request.Parts, false);
            // This check uses IsNullOrEmpty, not IsNullOrWhiteSpace as in Parse_DETVZ, so a
            // whitespace-only 05.01 value is still written to DEC.02.
            if (!string.IsNullOrEmpty(VolumeflowStateDesignation))
            {
                Map(VolumeflowStateDesignation, "DEC.02", ref Parsed);
            }

            Map("05.02", request.Parts, "DEC.03", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            string VolumeflowUnit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(VolumeflowUnit))
            {
                switch (VolumeflowUnit)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref Parsed);
                        break;

                    case "m³/h":
                        Map("M3/H", "DEC.05", ref Parsed);
                        break;

                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{VolumeflowUnit}'.");
                }
            }

            Map("08.01", request.Parts, "DEC.06", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.02", request.Parts, "DEC.07", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.09", request.Parts, "DEC.08", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            Map("08.14", request.Parts, "DEC.06B", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.15", request.Parts, "DEC.06C", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.12", request.Parts, "DEC.06D", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            Map("08.03", request.Parts, "DEC.09A", ref Parsed, DefaultValue: "5");
            Map("08.04", request.Parts, "DEC.09B", ref Parsed, DefaultValue: "6");
            Map("08.10", request.Parts, "DEC.09", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            Map("07.01", request.Parts, "DEC.10", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            return Parsed;
        }

        /// <summary>
        /// Parses the specified DETVAD request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The parser response.</returns>
        [NotNull]
        private static Dictionary<string, string> Parse_DETVAD([NotNull] IParserInput request)
        {
            Dictionary<string, string> Parsed = new Dictionary<string, string>();

            // Same EASY test; any other 04.01 value writes "TVAD".
            Map(GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant() == "EASY" ? "EASY" : "TVAD", "DE01", ref Parsed);
            Map("02.01", request.Parts, "DE1.14", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("03.01", request.Parts, "DE2", ref Parsed, DefaultValue: "00");
            Map("04.01", request.Parts, "DE3", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("12.01", request.Parts, "DEC.19", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            StringBuilder ACType = new StringBuilder();
            ACType.Append(GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            ACType.Append(GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            ACType.Append(GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);
            ACType.Append(GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);

            string AcTypeValue = ACType.ToString();

            if (string.IsNullOrWhiteSpace(AcTypeValue))
            {
                AcTypeValue = "0";
            }

            Map(AcTypeValue, "DEC.20", ref Parsed);

            string VolumeflowStateDesignation = GetErpAttributeValue("05.01", request.Parts, false);
            // As in Parse_DETVA, only a null or empty value skips DEC.02, and whitespace is
            // written.
            if (!string.IsNullOrEmpty(VolumeflowStateDesignation))
            {
                Map(VolumeflowStateDesignation, "DEC.02", ref Parsed);
            }

            Map("05.02", request.Parts, "DEC.03", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            
            string VolumeflowUnit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(VolumeflowUnit))
            {
                switch (VolumeflowUnit)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref Parsed);
                        break;

                    case "m³/h":
                        Map("M3/H", "DEC.05", ref Parsed);
                        break;

                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{VolumeflowUnit}'.");
                }
            }

            Map("08.01", request.Parts, "DEC.06", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.02", request.Parts, "DEC.07", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.09", request.Parts, "DEC.08", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            Map("08.14", request.Parts, "DEC.06B", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.15", request.Parts, "DEC.06C", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.12", request.Parts, "DEC.06D", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            Map("08.03", request.Parts, "DEC.09A", ref Parsed, DefaultValue: "5");
            Map("08.04", request.Parts, "DEC.09B", ref Parsed, DefaultValue: "6");
            Map("08.10", request.Parts, "DEC.09", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            Map("07.01", request.Parts, "DEC.10", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            return Parsed;
        }

        /// <summary>
        /// Parses the specified DETVEQ request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The parser response.</returns>
        [NotNull]
        private static Dictionary<string, string> Parse_DETVEQ([NotNull] IParserInput request)
        {
            // DETVEQ differs from Parse_DETVE in three ways. It writes "Q" to FA0103 instead of
            // "0", maps 02.01 and 02.02 to FI0101 and FI0102, and chooses its flow attributes by
            // the 05.01 designation.
            Dictionary<string, string> Parsed = new Dictionary<string, string>();

            Map("Q", "FA0103", ref Parsed);
            Map("01.01", request.Parts, "DE02", ref Parsed, DefaultValue: "0");
            Map("01.02", request.Parts, "DE05", ref Parsed, DefaultValue: "0");
            Map("02.01", request.Parts, "FI0101", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("02.02", request.Parts, "FI0102", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            // DE3 receives 04.01 upper-cased with the invariant culture rather than through the
            // attribute overload of Map. Example: "easy" becomes "EASY".
            Map(GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant(), "DE3", ref Parsed);

            // The designation is kept in a variable because it is used twice: for DEC.02 here and
            // for the branch that picks the flow attributes further down.
            string VolumeflowStateDesignation = GetErpAttributeValue("05.01", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(VolumeflowStateDesignation))
            {
                Map(VolumeflowStateDesignation, "DEC.02", ref Parsed);
            }

            Map("05.02", request.Parts, "DEC.03", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            string VolumeflowUnit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            // Only null or empty skip the switch here, so a whitespace-only unit reaches the
            // switch and throws.
            if (!string.IsNullOrEmpty(VolumeflowUnit))
            {
                // The switch only assigns the translated code, and a single Map call follows. The
                // variable is definitely assigned because the default branch throws instead of
                // falling through.
                string VolumeflowUnitMapValue;
                switch (VolumeflowUnit)
                {
                    case "l/s": VolumeflowUnitMapValue = "L/S";
                        break;
                    case "m³/h": VolumeflowUnitMapValue = "M3/H";
                        break;
                    default: throw new InvalidOperationException($"Invalid volumeflow unit '{VolumeflowUnit}'.");
                }

                Map(VolumeflowUnitMapValue, "DEC.05", ref Parsed);
            }

            // An exact "F" maps only 08.09 to DEC.08. Any other designation, including null or
            // blank, maps 08.01 and 08.02 to DEC.06 and DEC.07 instead, so the two sets are never
            // both written.
            if (VolumeflowStateDesignation == "F")
            {
                Map("08.09", request.Parts, "DEC.08", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            }
            else
            {
                Map("08.01", request.Parts, "DEC.06", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
                Map("08.02", request.Parts, "DEC.07", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            }

            return Parsed;
        }

        /// <summary>
        /// Parses the specified DETVE request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The parser response.</returns>
        [NotNull]
        private static Dictionary<string, string> Parse_DETVE([NotNull] IParserInput request)
        {
            Dictionary<string, string> Parsed = new Dictionary<string, string>();

            // FA0103 gets the literal "0" here, where Parse_DETVEQ writes "Q".
            Map("0", "FA0103", ref Parsed);
            Map("01.01", request.Parts, "DE02", ref Parsed, DefaultValue: "0");
            Map("01.02", request.Parts, "DE05", ref Parsed, DefaultValue: "0");
            Map("01.03", request.Parts, "DE06", ref Parsed, DefaultValue: "0");
            Map("02.01", request.Parts, "DE1.14", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            // DE2 defaults to a single "0" here, unlike the "00" default in the other DETV
            // parsers.
            Map("03.01", request.Parts, "DE2", ref Parsed, DefaultValue: "0");
            Map(GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant(), "DE3", ref Parsed);

            string VolumeflowStateDesignation = GetErpAttributeValue("05.01", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(VolumeflowStateDesignation))
            {
                Map(VolumeflowStateDesignation, "DEC.02", ref Parsed);
            }

            Map("05.02", request.Parts, "DEC.03", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            string VolumeflowUnit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(VolumeflowUnit))
            {
                switch (VolumeflowUnit)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref Parsed);
                        break;

                    case "m³/h":
                        Map("M3/H", "DEC.05", ref Parsed);
                        break;

                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{VolumeflowUnit}'.");
                }
            }

            Map("08.01", request.Parts, "DEC.06", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.02", request.Parts, "DEC.07", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.09", request.Parts, "DEC.08", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            Map("08.14", request.Parts, "DEC.06B", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.15", request.Parts, "DEC.06C", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.12", request.Parts, "DEC.06D", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            // This parser gives DEC.09A and DEC.09B no "5" and "6" defaults; they pass the throw
            // flag as false, like DEC.09.
            Map("08.03", request.Parts, "DEC.09A", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.04", request.Parts, "DEC.09B", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.10", request.Parts, "DEC.09", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            return Parsed;
        }

        /// <summary>
        /// Parses the specified DETVLK request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The parser response.</returns>
        [NotNull]
        private static Dictionary<string, string> Parse_DETVLK([NotNull] IParserInput request)
        {
            Dictionary<string, string> Parsed = new Dictionary<string, string>();

            // The 01.03 value is not copied; it only selects a literal for DE06. Only an exact
            // "FL" writes "FL", while "Bas", null and every other value write "00".
            string SelectedAttribute = GetErpAttributeValue("01.03", request.Parts, false);
            switch (SelectedAttribute)
            {
                case "Bas":
                    Map("00", "DE06", ref Parsed);
                    break;
                case "FL":
                    Map("FL", "DE06", ref Parsed);
                    break;
                default:
                    Map("00", "DE06", ref Parsed);
                    break;
            }

            // 02.03 goes to DE1.25 with the throw flag. 02.01 for DE1.14 is optional below with
            // default "250", the reverse of how the other DETV parsers treat 02.01.
            Map("02.03", request.Parts, "DE1.25", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);
            Map("03.01", request.Parts, "DE2", ref Parsed, DefaultValue: "00");
            Map("04.01", request.Parts, "DE3", ref Parsed, ThrowExceptionOnUnsuccessfulMap: true);

            Map("02.01", request.Parts, "DE1.14", ref Parsed, DefaultValue: "250");

            string VolumeflowStateDesignation = GetErpAttributeValue("05.01", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(VolumeflowStateDesignation))
            {
                Map(VolumeflowStateDesignation, "DEC.02", ref Parsed);
            }

            Map("05.02", request.Parts, "DEC.03", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            string VolumeflowUnit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(VolumeflowUnit))
            {
                switch (VolumeflowUnit)
                {
                    case "l/s":
                        Map("L/S", "DEC.05", ref Parsed);
                        break;

                    case "m³/h":
                        Map("M3/H", "DEC.05", ref Parsed);
                        break;

                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{VolumeflowUnit}'.");
                }
            }

            // The three flow attributes land on different keys than in the other DETV parsers:
            // 08.01 on DEC.06A, 08.02 on DEC.06D and 08.09 on DEC.06C.
            Map("08.01", request.Parts, "DEC.06A", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.02", request.Parts, "DEC.06D", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);
            Map("08.09", request.Parts, "DEC.06C", ref Parsed, ThrowExceptionOnUnsuccessfulMap: false);

            return Parsed;
        }

        /// <summary>
        /// Parses the specified DETVLKL request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>The parser response.</returns>
        [NotNull]
        private static Dictionary<string, string> Parse_DETVLKL([NotNull] IParserInput request)
        {
            Dictionary<string, string> Parsed = new Dictionary<string, string>();

            // 01.03 is copied to DE06 with default "00" rather than chosen through a switch as in
            // Parse_DETVLK. 02.03 for DE1.25 falls back to "100" instead of being required.
            Map("01.03", request.Parts, "DE06", ref Parsed, DefaultValue: "00");
            Map("02.03", request.Parts, "DE1.25", ref Parsed, DefaultValue: "100");
            Map("03.01", request.Parts, "DE2", ref Parsed, DefaultValue: "00");
            // Parsed is passed by ref to Parse_ELAB, so the method returns whatever dictionary the
            // variable refers to after that call, including anything Parse_ELAB adds.
            Parse_ELAB(request, ref Parsed);

            return Parsed;
        }
    }
}
