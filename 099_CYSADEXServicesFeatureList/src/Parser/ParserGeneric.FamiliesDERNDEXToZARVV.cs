/*
 * Turns the ERP attribute values carried in request.Parts into dictionaries of feature keys, with
 * one private static method per family. Each method either asks ParserBase.Map to look up an
 * attribute id such as "02.01" or passes Map a literal, and sends the result to a feature key such
 * as "DE3" or "FA0194". Every method except Parse_ELAB builds and returns its own dictionary;
 * Parse_ELAB adds to a dictionary the caller passes by ref. Three shared patterns recur:
 * volume-flow unit normalisation that throws on an unknown unit, surface options read through
 * GetSurfaceOptions, and strings joined from several attributes. The file declares no fields, so
 * nothing is shared between calls and the methods can run in any order.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;

namespace CYSADEX.Services.FeatureList.Parser
{
    public partial class ParserGeneric : ParserBase
    {
        /// <summary>
        /// Three of the six entries are literals passed straight to Map ("RNDEX" for DE01, "00" for
        /// DE06, "000" for DE3), so they do not depend on request.Parts. The other three come from
        /// attributes.
        /// </summary>
        private static Dictionary<string, string> Parse_DERNDEX(IParserInput request)
        {
            // Each Map call gets result by ref, and the method returns whatever result refers to
            // after the last call.
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("RNDEX", "DE01", ref result);
            // The string after ref result ("ST" here) is a per-call argument. Other families pass
            // different strings such as "0", "00" or "R" for similar keys, so keep it specific to
            // the family when copying a line.
            ParserBase.Map("01.02", request.Parts, "DE05", ref result, "ST");
            ParserBase.Map("00", "DE06", ref result);
            // A trailing true selects a different Map overload from the one that takes a trailing
            // string. Changing one form to the other changes which code runs for this key.
            ParserBase.Map("02.01", request.Parts, "DE1.14", ref result, true);
            ParserBase.Map("03.01", request.Parts, "DE2", ref result, "00");
            ParserBase.Map("000", "DE3", ref result);

            return result;
        }

        /// <summary>
        /// Only DE1.14 and DE3 are filled. Here DE3 is read from attribute 04.01, whereas
        /// Parse_DERNDEX sets DE3 to a literal.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVFC(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("02.01", request.Parts, "DE1.14", ref result, true);
            ParserBase.Map("04.01", request.Parts, "DE3", ref result, "0");

            return result;
        }

        /// <summary>
        /// Apart from the DE01 literal ("END" here, "EN" in Parse_DEEN), this is the same sequence
        /// as Parse_DEEN. The two are separate copies, so a change made to one is not seen by the
        /// other.
        /// </summary>
        private static Dictionary<string, string> Parse_DEEND(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("END", "DE01", ref result);
            ParserBase.Map("01.02", request.Parts, "DE05", ref result, "ST");
            ParserBase.Map("02.01", request.Parts, "DE1.10", ref result, true);
            ParserBase.Map("02.02", request.Parts, "DE1.11", ref result, true);
            ParserBase.Map("04.01", request.Parts, "DE3", ref result, "0");

            // The unit is used only to choose a normalised code for DEC.05. An empty or
            // whitespace-only value skips the block and leaves DEC.05 unset.
            string volumeflowUnit = ParserBase.GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(volumeflowUnit))
            {
                // Matching is exact and case-sensitive: "l/s" becomes "L/S", and "m³/h" (with a
                // superscript three) becomes "M3/H". Any other text, such as "L/s" or "m3/h",
                // throws and ends this parse. Supporting a new unit means adding a case here and
                // in the copies in Parse_DEEN, Parse_DETVREX and Parse_ELAB.
                switch (volumeflowUnit)
                {
                    case "l/s":
                        ParserBase.Map("L/S", "DEC.05", ref result);
                        break;
                    case "m³/h":
                        ParserBase.Map("M3/H", "DEC.05", ref result);
                        break;
                    default: throw new InvalidOperationException($"Invalid volumeflow unit '{volumeflowUnit}'.");
                }
            }

            // DEC.06 and DEC.07 are mapped whether or not a unit was present. They are only
            // skipped when the unit check throws.
            ParserBase.Map("08.01", request.Parts, "DEC.06", ref result);
            ParserBase.Map("08.02", request.Parts, "DEC.07", ref result);

            return result;
        }

        /// <summary>
        /// Same steps as Parse_DEEND; only the DE01 literal differs.
        /// </summary>
        private static Dictionary<string, string> Parse_DEEN(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("EN", "DE01", ref result);
            ParserBase.Map("01.02", request.Parts, "DE05", ref result, "ST");
            ParserBase.Map("02.01", request.Parts, "DE1.10", ref result, true);
            ParserBase.Map("02.02", request.Parts, "DE1.11", ref result, true);
            ParserBase.Map("04.01", request.Parts, "DE3", ref result, "0");

            // Same unit normalisation as in Parse_DEEND. An unknown unit throws before DEC.06 and
            // DEC.07 are added.
            string volumeflowUnit = ParserBase.GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(volumeflowUnit))
            {
                switch (volumeflowUnit)
                {
                    case "l/s":
                        ParserBase.Map("L/S", "DEC.05", ref result);
                        break;
                    case "m³/h":
                        ParserBase.Map("M3/H", "DEC.05", ref result);
                        break;
                    default: throw new InvalidOperationException($"Invalid volumeflow unit '{volumeflowUnit}'.");
                }
            }

            ParserBase.Map("08.01", request.Parts, "DEC.06", ref result);
            ParserBase.Map("08.02", request.Parts, "DEC.07", ref result);

            return result;
        }

        /// <summary>
        /// This is Parse_DEVFC's two mappings plus DE05, which is read from 01.02.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVFR(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.02", request.Parts, "DE05", ref result, "ST");
            ParserBase.Map("02.01", request.Parts, "DE1.14", ref result, true);
            ParserBase.Map("04.01", request.Parts, "DE3", ref result, "0");

            return result;
        }

        /// <summary>
        /// DE06 comes from attribute 01.03 here instead of a literal, there is no DE05, and DE3
        /// passes "000".
        /// </summary>
        private static Dictionary<string, string> Parse_DEVMRK(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.03", request.Parts, "DE06", ref result, "00");
            ParserBase.Map("02.01", request.Parts, "DE1.14", ref result, true);
            ParserBase.Map("03.01", request.Parts, "DE2", ref result, "00");
            ParserBase.Map("04.01", request.Parts, "DE3", ref result, "000");

            return result;
        }

        /// <summary>
        /// Uses the DE1.10/DE1.11 pair (from 02.01 and 02.02) instead of the single DE1.14 used by
        /// the neighbouring families.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVME(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.02", request.Parts, "DE05", ref result, "ST");
            ParserBase.Map("02.01", request.Parts, "DE1.10", ref result, true);
            ParserBase.Map("02.02", request.Parts, "DE1.11", ref result, true);
            ParserBase.Map("04.01", request.Parts, "DE3", ref result, "0");


            return result;
        }

        /// <summary>
        /// Like Parse_DEAK, except that DE2 and DE3 pass "0" where Parse_DEAK passes "00" and
        /// "00H".
        /// </summary>
        private static Dictionary<string, string> Parse_DEVMR(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.02", request.Parts, "DE05", ref result, "ST");
            ParserBase.Map("01.03", request.Parts, "DE06", ref result, "00");
            ParserBase.Map("02.01", request.Parts, "DE1.14", ref result, true);
            ParserBase.Map("03.01", request.Parts, "DE2", ref result, "0");
            ParserBase.Map("04.01", request.Parts, "DE3", ref result, "0");

            return result;
        }

        /// <summary>
        /// The same four mappings as Parse_DEAK, without DE05.
        /// </summary>
        private static Dictionary<string, string> Parse_DEAKK(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.03", request.Parts, "DE06", ref result, "00");
            ParserBase.Map("02.01", request.Parts, "DE1.14", ref result, true);
            ParserBase.Map("03.01", request.Parts, "DE2", ref result, "00");
            ParserBase.Map("04.01", request.Parts, "DE3", ref result, "00H");

            return result;
        }

        private static Dictionary<string, string> Parse_DEAK(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.02", request.Parts, "DE05", ref result, "ST");
            ParserBase.Map("01.03", request.Parts, "DE06", ref result, "00");
            ParserBase.Map("02.01", request.Parts, "DE1.14", ref result, true);
            ParserBase.Map("03.01", request.Parts, "DE2", ref result, "00");
            ParserBase.Map("04.01", request.Parts, "DE3", ref result, "00H");

            return result;
        }

        /// <summary>
        /// Besides direct mappings, this method builds two composed values: a pipe sequence for
        /// DEC.19 and a socket-seat string for DEC.20. It then normalises the unit and maps
        /// diameters. DE3 uses the true overload here, while most other DE families pass a string.
        /// </summary>
        private static Dictionary<string, string> Parse_DETVREX(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.02", request.Parts, "DE05", ref result, "ST");
            ParserBase.Map("02.01", request.Parts, "DE1.14", ref result, true);

            ParserBase.Map("04.01", request.Parts, "DE3", ref result, true);

            // 15.01 is appended first. 15.02 is appended, after a hyphen, only when 15.01 holds
            // non-whitespace text. Example: 15.01 "A2" and 15.02 "B" give "A2-B". If 15.01 is null
            // the string stays "" and DEC.19 is not mapped. If 15.02 is null the result is "A2-",
            // because string concatenation treats null as empty.
            StringBuilder sbUeremantelPipeSequence = new StringBuilder();
            sbUeremantelPipeSequence.Append(ParserBase.GetErpAttributeValue("15.01", request.Parts) ?? String.Empty);
            if (!String.IsNullOrWhiteSpace(ParserBase.GetErpAttributeValue("15.01", request.Parts) ?? String.Empty))
            {
                sbUeremantelPipeSequence.Append("-" + ParserBase.GetErpAttributeValue("15.02", request.Parts));
            }

            // The check is IsNullOrEmpty, so a whitespace-only 15.01 is appended (without the
            // hyphen part) and still reaches Map.
            if (!String.IsNullOrEmpty(sbUeremantelPipeSequence.ToString()))
            {
                ParserBase.Map(sbUeremantelPipeSequence.ToString(), "DEC.19", ref result);
            }

            ParserBase.Map("05.01", request.Parts, "DEC.02", ref result);
            ParserBase.Map("05.02", request.Parts, "DEC.03", ref result);

            // 13.01 and 13.02 are joined with no separator; for example, "X" and "12" give "X12".
            StringBuilder sbUeremantalSockerSeat = new StringBuilder();
            sbUeremantalSockerSeat.Append(ParserBase.GetErpAttributeValue("13.01", request.Parts) ?? String.Empty);
            sbUeremantalSockerSeat.Append(ParserBase.GetErpAttributeValue("13.02", request.Parts) ?? String.Empty);

            string ueremantalSockerSeat = sbUeremantalSockerSeat.ToString();
            // DEC.20 is always mapped. When both parts are missing or blank, the placeholder "-"
            // is used instead.
            if (String.IsNullOrWhiteSpace(ueremantalSockerSeat))
            {
                ueremantalSockerSeat = "-";
            }

            ParserBase.Map(ueremantalSockerSeat, "DEC.20", ref result);

            // Same exact-match unit normalisation as Parse_DEEND. Here an unknown unit throws
            // after DEC.19, DEC.20, DEC.02 and DEC.03 were already added to the local dictionary,
            // which is then never returned.
            string volumeflowUnit = ParserBase.GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrWhiteSpace(volumeflowUnit))
            {
                switch (volumeflowUnit)
                {
                    case "l/s":
                        ParserBase.Map("L/S", "DEC.05", ref result);
                        break;
                    case "m³/h":
                        ParserBase.Map("M3/H", "DEC.05", ref result);
                        break;
                    default: throw new InvalidOperationException($"Invalid volumeflow unit '{volumeflowUnit}'.");
                }
            }

            ParserBase.Map("08.01", request.Parts, "DEC.06", ref result);
            ParserBase.Map("08.02", request.Parts, "DEC.07", ref result);

            // In this family 07.01 goes to DEC.10, whereas Parse_ELAB sends 07.01 to DEC.21.
            ParserBase.Map("07.01", request.Parts, "DEC.10", ref result);

            return result;
        }

        /// <summary>
        /// Unlike the other methods, this one adds to a dictionary the caller passes by ref and
        /// returns nothing. If the unit check throws, entries added before that point remain in the
        /// caller's dictionary.
        /// </summary>
        private static void Parse_ELAB(IParserInput request, ref Dictionary<string, string> result)
        {
            // A series counts as V500 when request.Serie begins with an uppercase "V"; Serie must
            // be non-null for StartsWith to run. Such series skip DE3 and DE3.1 here, and skip the
            // four DEC.06K–DEC.06N entries at the end.
            bool isV500 = request.Serie.StartsWith("V") ? true : false;

            if (!isV500)
            {
                ParserBase.Map("04.01", request.Parts, "DE3", ref result, true);

                ParserBase.Map("14.01", request.Parts, "DE3.1", ref result, true);
            }

            //Cover plate Options
            StringBuilder sbCoverPlateOption = new StringBuilder();
            // The cover plate string has up to three parts: 12.01, then "12.03-12.04" only when
            // 12.03 is non-blank, then 12.05. Example: "K", "80", "100", "S" give "K80-100S". With
            // 12.03 blank the result is "KS" and 12.04 is not read.
            sbCoverPlateOption.Append(ParserBase.GetErpAttributeValue("12.01", request.Parts) ?? String.Empty);

            string coverLateSealSize = ParserBase.GetErpAttributeValue("12.03", request.Parts);
            if (!String.IsNullOrWhiteSpace(coverLateSealSize))
            {
                sbCoverPlateOption.Append(coverLateSealSize + "-" + ParserBase.GetErpAttributeValue("12.04", request.Parts, true));
            }

            sbCoverPlateOption.Append(ParserBase.GetErpAttributeValue("12.05", request.Parts) ?? String.Empty);

            // This value is mapped even when the built string is empty, unlike the DEC.19 pipe
            // sequence in Parse_DETVREX, which is skipped when empty.
            ParserBase.Map(sbCoverPlateOption.ToString(), "DEC.19", ref result);

            // The four sensor parts are concatenated without separators. As in Parse_DETVREX, a
            // blank result becomes "-" so that DEC.20 is always set.
            StringBuilder sbSensorMechanical = new StringBuilder();
            sbSensorMechanical.Append(ParserBase.GetErpAttributeValue("13.01", request.Parts) ?? String.Empty);
            sbSensorMechanical.Append(ParserBase.GetErpAttributeValue("13.02", request.Parts) ?? String.Empty);
            sbSensorMechanical.Append(ParserBase.GetErpAttributeValue("13.03", request.Parts) ?? String.Empty);
            sbSensorMechanical.Append(ParserBase.GetErpAttributeValue("13.04", request.Parts) ?? String.Empty);

            string sensorMechanical = sbSensorMechanical.ToString();
            if (string.IsNullOrWhiteSpace(sensorMechanical))
            {
                sensorMechanical = "-";
            }

            ParserBase.Map(sensorMechanical, "DEC.20", ref result);

            ParserBase.Map("07.01", request.Parts, "DEC.21", ref result);

            //volumeflow unit
            string volumeflowUnit = ParserBase.GetErpAttributeValue("08.11", request.Parts, string.Empty);
            // Same exact-match unit normalisation. An unknown unit throws after DEC.19, DEC.20 and
            // DEC.21 (and, for non-V series, DE3 and DE3.1) are already in the caller's
            // dictionary.
            if (!string.IsNullOrWhiteSpace(volumeflowUnit))
            {
                switch (volumeflowUnit)
                {
                    case "l/s":
                        ParserBase.Map("L/S", "DEC.05", ref result);
                        break;
                    case "m³/h":
                        ParserBase.Map("M3/H", "DEC.05", ref result);
                        break;
                    default: throw new InvalidOperationException($"Invalid volumeflow unit '{volumeflowUnit}'.");
                }
            }

            // The ?? chain takes the first non-null value among 08.01, 08.09, 08.19 and 08.31. For
            // example, if 08.01 is null and 08.09 is "150", DEC.06H becomes "150". ?? skips only
            // null, so if 08.01 returns an empty string the chain stops there and the
            // IsNullOrEmpty check leaves DEC.06H unset, even if a later attribute has a value.
            string saugartseiteDiameter = ParserBase.GetErpAttributeValue("08.01", request.Parts) ?? ParserBase.GetErpAttributeValue("08.09", request.Parts) ?? ParserBase.GetErpAttributeValue("08.19", request.Parts) ?? ParserBase.GetErpAttributeValue("08.31", request.Parts) ?? String.Empty;
            if (!String.IsNullOrEmpty(saugartseiteDiameter))
            {
                ParserBase.Map(saugartseiteDiameter, "DEC.06H", ref result);
            }

            // Same first-non-null fallback, over 08.02, 08.20 and 08.32, feeding DEC.06I.
            string kreislaufSaugartseiteDiameter = ParserBase.GetErpAttributeValue("08.02", request.Parts) ?? ParserBase.GetErpAttributeValue("08.20", request.Parts) ?? ParserBase.GetErpAttributeValue("08.32", request.Parts) ?? String.Empty;
            if (!String.IsNullOrEmpty(kreislaufSaugartseiteDiameter))
            {
                ParserBase.Map(kreislaufSaugartseiteDiameter, "DEC.06I", ref result);
            }

            // Fallback over 08.21 and 08.33 only, feeding DEC.06J. It is skipped when neither
            // attribute yields text.
            string nullFlowSaugartseite = ParserBase.GetErpAttributeValue("08.21", request.Parts) ?? ParserBase.GetErpAttributeValue("08.33", request.Parts) ?? String.Empty;
            if (!String.IsNullOrEmpty(nullFlowSaugartseite))
            {
                ParserBase.Map(nullFlowSaugartseite, "DEC.06J", ref result);
            }


            // Only series not starting with "V" get these four entries. They are mapped straight
            // from their attributes, with no fallback chain.
            if (!isV500)
            {
                ParserBase.Map("08.14", request.Parts, "DEC.06K", ref result);
                ParserBase.Map("08.15", request.Parts, "DEC.06L", ref result);

                ParserBase.Map("08.12", request.Parts, "DEC.06M", ref result);
                ParserBase.Map("08.10", request.Parts, "DEC.06N", ref result);

            }
        }

        /// <summary>
        /// Fills the same eight keys as Parse_ZAAWSL but from different attribute ids and
        /// overloads. For example, FA0204 comes from 06.01 with true here, and from 02.01 with "0"
        /// there.
        /// </summary>
        private static Dictionary<string, string> Parse_ZAAWG2(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("06.01", request.Parts, "FA0204", ref result, true);
            ParserBase.Map("02.01", request.Parts, "FI0101", ref result, true);
            ParserBase.Map("02.02", request.Parts, "FI0102", ref result, true);
            ParserBase.Map("03.01", request.Parts, "FA0192", ref result, true);
            ParserBase.Map("04.01", request.Parts, "FI0117", ref result, "0");
            ParserBase.Map("05.01", request.Parts, "FA0193", ref result, true);
            ParserBase.Map("07.01", request.Parts, "FA0194", ref result, true);
            ParserBase.Map("07.02", request.Parts, "FA0195", ref result, "0");

            return result;
        }

        /// <summary>
        /// FI0101, FI0102, FA0192, FA0194 and FA0195 come from the same attributes as in
        /// Parse_ZAAWG2. FA0108 and FA0121 are added from 01.01 and 02.03.
        /// </summary>
        private static Dictionary<string, string> Parse_ZAWG_F(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.01", request.Parts, "FA0108", ref result, "0");
            ParserBase.Map("02.01", request.Parts, "FI0101", ref result, true);
            ParserBase.Map("02.02", request.Parts, "FI0102", ref result, true);
            ParserBase.Map("02.03", request.Parts, "FA0121", ref result, "0");
            ParserBase.Map("03.01", request.Parts, "FA0192", ref result, true);
            ParserBase.Map("07.01", request.Parts, "FA0194", ref result, true);
            ParserBase.Map("07.02", request.Parts, "FA0195", ref result, "0");

            return result;
        }

        /// <summary>
        /// DE17 is read from 01.03 here. For the same attribute, Parse_DEWG_KUL and Parse_DEWG_JZ
        /// write DE18, and Parse_DEWGK_AL writes DE02.
        /// </summary>
        private static Dictionary<string, string> Parse_DEWG(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.03", request.Parts, "DE17", ref result, "0");
            ParserBase.Map("01.04", request.Parts, "DE08", ref result, "0");
            ParserBase.Map("02.01", request.Parts, "DE1.10", ref result, true);
            ParserBase.Map("02.02", request.Parts, "DE1.11", ref result, true);
            ParserBase.Map("03.01", request.Parts, "DE2.1", ref result, "0");

            // GetSurfaceOptions is given the surface attributes 06.01 and 06.02 plus the number
            // 9010. The returned Surface code always goes to DE4, and the follow-up keys depend on
            // that code.
            ParserBase.SurfaceOptions surface = ParserBase.GetSurfaceOptions(request, "06.01", "06.02", 9010);
            ParserBase.Map(surface.Surface, "DE4", ref result);

            // Only "P1" and "PS" add follow-ups, and the comparison is exact. P1 maps RalCode to
            // DE5.1 and GlossLevel to DE5. PS maps the literal "NCS" to DE5.0 and attribute 06.03
            // to DE5.4. Any other code leaves only DE4.
            if (surface.Surface == "P1")
            {
                ParserBase.Map(surface.RalCode, "DE5.1", ref result);
                ParserBase.Map(surface.GlossLevel, "DE5", ref result);
            }
            else if (surface.Surface == "PS")
            {
                ParserBase.Map("NCS", "DE5.0", ref result);
                ParserBase.Map("06.03", request.Parts, "DE5.4", ref result, "0");
            }

            return result;
        }

        /// <summary>
        /// Differs from Parse_DEWG in two ways: 01.03 goes to DE18 instead of DE17, and DE03 is
        /// added from 01.06.
        /// </summary>
        private static Dictionary<string, string> Parse_DEWG_KUL(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.03", request.Parts, "DE18", ref result, "0");
            ParserBase.Map("01.04", request.Parts, "DE08", ref result, "0");
            ParserBase.Map("01.06", request.Parts, "DE03", ref result, true);
            ParserBase.Map("02.01", request.Parts, "DE1.10", ref result, true);
            ParserBase.Map("02.02", request.Parts, "DE1.11", ref result, true);
            ParserBase.Map("03.01", request.Parts, "DE2.1", ref result, "0");

            ParserBase.SurfaceOptions surface = ParserBase.GetSurfaceOptions(request, "06.01", "06.02", 9010);
            ParserBase.Map(surface.Surface, "DE4", ref result);

            if (surface.Surface == "P1")
            {
                ParserBase.Map(surface.RalCode, "DE5.1", ref result);
                ParserBase.Map(surface.GlossLevel, "DE5", ref result);
            }
            else if (surface.Surface == "PS")
            {
                ParserBase.Map("NCS", "DE5.0", ref result);
                ParserBase.Map("06.03", request.Parts, "DE5.4", ref result, "0");
            }

            return result;
        }

        /// <summary>
        /// Extends the Parse_DEWG_KUL layout, without DE03, with DE04 from 01.07 (passing "R"), DE3
        /// from 04.01 and DE30 from 05.01.
        /// </summary>
        private static Dictionary<string, string> Parse_DEWG_JZ(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.03", request.Parts, "DE18", ref result, "0");
            ParserBase.Map("01.04", request.Parts, "DE08", ref result, "0");
            ParserBase.Map("01.07", request.Parts, "DE04", ref result, "R");
            ParserBase.Map("02.01", request.Parts, "DE1.10", ref result, true);
            ParserBase.Map("02.02", request.Parts, "DE1.11", ref result, true);
            ParserBase.Map("03.01", request.Parts, "DE2.1", ref result, "0");
            ParserBase.Map("04.01", request.Parts, "DE3", ref result, "0");
            ParserBase.Map("05.01", request.Parts, "DE30", ref result, "0");

            ParserBase.SurfaceOptions surface = ParserBase.GetSurfaceOptions(request, "06.01", "06.02", 9010);
            ParserBase.Map(surface.Surface, "DE4", ref result);

            if (surface.Surface == "P1")
            {
                ParserBase.Map(surface.RalCode, "DE5.1", ref result);
                ParserBase.Map(surface.GlossLevel, "DE5", ref result);
            }
            else if (surface.Surface == "PS")
            {
                ParserBase.Map("NCS", "DE5.0", ref result);
                ParserBase.Map("06.03", request.Parts, "DE5.4", ref result, "0");
            }

            return result;
        }

        /// <summary>
        /// The same mappings as Parse_DEWG, line for line, kept as a separate copy.
        /// </summary>
        private static Dictionary<string, string> Parse_DEWG_A2(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.03", request.Parts, "DE17", ref result, "0");
            ParserBase.Map("01.04", request.Parts, "DE08", ref result, "0");
            ParserBase.Map("02.01", request.Parts, "DE1.10", ref result, true);
            ParserBase.Map("02.02", request.Parts, "DE1.11", ref result, true);
            ParserBase.Map("03.01", request.Parts, "DE2.1", ref result, "0");

            ParserBase.SurfaceOptions surface = ParserBase.GetSurfaceOptions(request, "06.01", "06.02", 9010);
            ParserBase.Map(surface.Surface, "DE4", ref result);

            if (surface.Surface == "P1")
            {
                ParserBase.Map(surface.RalCode, "DE5.1", ref result);
                ParserBase.Map(surface.GlossLevel, "DE5", ref result);
            }
            else if (surface.Surface == "PS")
            {
                ParserBase.Map("NCS", "DE5.0", ref result);
                ParserBase.Map("06.03", request.Parts, "DE5.4", ref result, "0");
            }

            return result;
        }

        /// <summary>
        /// Also the same mappings as Parse_DEWG, line for line, as another separate copy.
        /// </summary>
        private static Dictionary<string, string> Parse_DEWG_AL(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.03", request.Parts, "DE17", ref result, "0");
            ParserBase.Map("01.04", request.Parts, "DE08", ref result, "0");
            ParserBase.Map("02.01", request.Parts, "DE1.10", ref result, true);
            ParserBase.Map("02.02", request.Parts, "DE1.11", ref result, true);
            ParserBase.Map("03.01", request.Parts, "DE2.1", ref result, "0");

            ParserBase.SurfaceOptions surface = ParserBase.GetSurfaceOptions(request, "06.01", "06.02", 9010);
            ParserBase.Map(surface.Surface, "DE4", ref result);

            if (surface.Surface == "P1")
            {
                ParserBase.Map(surface.RalCode, "DE5.1", ref result);
                ParserBase.Map(surface.GlossLevel, "DE5", ref result);
            }
            else if (surface.Surface == "PS")
            {
                ParserBase.Map("NCS", "DE5.0", ref result);
                ParserBase.Map("06.03", request.Parts, "DE5.4", ref result, "0");
            }


            return result;
        }

        /// <summary>
        /// Uses its own layout: DE04, DE01 and DE05 come from 01.01 to 01.03, and 02.02 goes to
        /// DE1.21. 02.01 goes to DE1.10 through the Map overload with no trailing argument.
        /// </summary>
        private static Dictionary<string, string> Parse_DEWGF(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.01", request.Parts, "DE04", ref result, "0");
            ParserBase.Map("01.02", request.Parts, "DE01", ref result, "T");
            ParserBase.Map("01.03", request.Parts, "DE05", ref result, "0");
            ParserBase.Map("02.01", request.Parts, "DE1.10", ref result);
            ParserBase.Map("02.02", request.Parts, "DE1.21", ref result, true);

            ParserBase.SurfaceOptions surface = ParserBase.GetSurfaceOptions(request, "06.01", "06.02", 9010);
            ParserBase.Map(surface.Surface, "DE4", ref result);

            // Besides P1 and PS, "S1" adds the literal "RAL" under DE5.2 without reading an
            // attribute, and "S2" maps 06.04 to DE5.7. Any other code leaves only DE4.
            switch (surface.Surface)
            {
                case "P1":
                    ParserBase.Map(surface.RalCode, "DE5.1", ref result);
                    ParserBase.Map(surface.GlossLevel, "DE5", ref result);
                    break;

                case "PS":
                    ParserBase.Map("NCS", "DE5.0", ref result);
                    ParserBase.Map("06.03", request.Parts, "DE5.4", ref result, "0");
                    break;

                case "S1":
                    ParserBase.Map("RAL", "DE5.2", ref result);
                    break;

                case "S2":
                    ParserBase.Map("06.04", request.Parts, "DE5.7", ref result, true);
                    break;
            }

            return result;
        }

        /// <summary>
        /// Same shape as Parse_DEWG, except that 01.03 goes to DE02.
        /// </summary>
        private static Dictionary<string, string> Parse_DEWGK_AL(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.03", request.Parts, "DE02", ref result, "0");
            ParserBase.Map("01.04", request.Parts, "DE08", ref result, "0");
            ParserBase.Map("02.01", request.Parts, "DE1.10", ref result, true);
            ParserBase.Map("02.02", request.Parts, "DE1.11", ref result, true);
            ParserBase.Map("03.01", request.Parts, "DE2.1", ref result, "0");

            ParserBase.SurfaceOptions surface = ParserBase.GetSurfaceOptions(request, "06.01", "06.02", 9010);
            ParserBase.Map(surface.Surface, "DE4", ref result);

            if (surface.Surface == "P1")
            {
                ParserBase.Map(surface.RalCode, "DE5.1", ref result);
                ParserBase.Map(surface.GlossLevel, "DE5", ref result);
            }
            else if (surface.Surface == "PS")
            {
                ParserBase.Map("NCS", "DE5.0", ref result);
                ParserBase.Map("06.03", request.Parts, "DE5.4", ref result, "0");
            }

            return result;
        }

        /// <summary>
        /// Two FA keys, both using the "0" form of Map.
        /// </summary>
        private static Dictionary<string, string> Parse_DESC(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.02", request.Parts, "FA0138", ref result, "0");
            ParserBase.Map("02.01", request.Parts, "FA0140", ref result, "0");

            return result;
        }

        /// <summary>
        /// FA0144 comes from 02.01 here, whereas Parse_DECM fills FA0144 from 03.01.
        /// </summary>
        private static Dictionary<string, string> Parse_DEFAME(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.01", request.Parts, "FA0100", ref result, true);
            ParserBase.Map("01.02", request.Parts, "FA0142", ref result, "0");
            ParserBase.Map("01.03", request.Parts, "FA0143", ref result, true);
            ParserBase.Map("02.01", request.Parts, "FA0144", ref result, true);

            return result;
        }

        private static Dictionary<string, string> Parse_DECM(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            // FA0145 is mapped first from 01.02. The branch below may throw this entry away.
            ParserBase.Map("01.02", request.Parts, "FA0145", ref result, true);

            // Equals is called directly on the looked-up value, so this path needs 01.02 to
            // resolve to a non-null string. The match is exact, so "024" or " 24" does not count
            // as "24".
            if (ParserBase.GetErpAttributeValue("01.02", request.Parts).Equals("24"))
            {
                ParserBase.Map("02.01", request.Parts, "FA0146", ref result, "0");
            }
            else if (!ParserBase.GetErpAttributeValue("01.02", request.Parts).Equals("24") && !String.IsNullOrWhiteSpace(ParserBase.GetErpAttributeValue("02.01", request.Parts)))
            {
                // When 01.02 is not "24" and 02.01 has text, the dictionary is replaced by one
                // holding only FA0145 = "forcefailprice", dropping the FA0145 mapped from 01.02.
                // Example: 01.02 "12" with 02.01 "5" reaches this line. 01.02 "12" with a blank
                // 02.01 keeps the earlier entry and sets no FA0146.
                result = new Dictionary<string, string> { { "FA0145", "forcefailprice" } };
            }

            // This runs on whichever dictionary result now refers to, so FA0144 is added in all
            // three outcomes, including after the replacement.
            ParserBase.Map("03.01", request.Parts, "FA0144", ref result, true);

            return result;
        }

        /// <summary>
        /// FA0143 is the fixed literal "TUH"; no attribute is read for it.
        /// </summary>
        private static Dictionary<string, string> Parse_DESPL(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.02", request.Parts, "FA0145", ref result, true);
            ParserBase.Map("TUH", "FA0143", ref result);

            return result;
        }

        /// <summary>
        /// A single key, FA0148, filled from 02.01.
        /// </summary>
        private static Dictionary<string, string> Parse_DECP(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("02.01", request.Parts, "FA0148", ref result, true);

            return result;
        }

        /// <summary>
        /// Uses UK keys and two independent surface lookups: the primer comes from 05.01/05.02 and
        /// the top coat from 06.01/06.02. Both pass 9010 to GetSurfaceOptions.
        /// </summary>
        private static Dictionary<string, string> Parse_GBRFDV(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.06", request.Parts, "UK02", ref result, true);
            ParserBase.Map("01.02", request.Parts, "UK03", ref result, true);
            ParserBase.Map("01.08", request.Parts, "UK04", ref result, "0");
            ParserBase.Map("01.04", request.Parts, "UK09", ref result, true);
            ParserBase.Map("01.05", request.Parts, "UK8", ref result, true);
            ParserBase.Map("01.07", request.Parts, "UK06", ref result, "0");
            ParserBase.Map("02.02", request.Parts, "UK1.14", ref result, "0");
            ParserBase.Map("02.03", request.Parts, "UK1.15", ref result, true);
            ParserBase.Map("04.01", request.Parts, "UK05", ref result, "0");

            // Only "P6" adds follow-ups here: the raw 05.02 value goes to UK5.1 and
            // GlossLevelWithoutGE goes to UK5. The DEWG families react to P1 and PS instead.
            ParserBase.SurfaceOptions primer = ParserBase.GetSurfaceOptions(request, "05.01", "05.02", 9010);
            ParserBase.Map(primer.Surface, "UK4", ref result);
            if (primer.Surface == "P6")
            {
                ParserBase.Map("05.02", request.Parts, "UK5.1", ref result, true);
                ParserBase.Map(primer.GlossLevelWithoutGE, "UK5", ref result);
            }

            // Same rule for the top coat, writing UK6, UK7.1 and UK7. The two checks are separate,
            // so P6 on the primer does not affect the top-coat keys.
            ParserBase.SurfaceOptions topCoat = ParserBase.GetSurfaceOptions(request, "06.01", "06.02", 9010);
            ParserBase.Map(topCoat.Surface, "UK6", ref result);
            if (topCoat.Surface == "P6")
            {
                ParserBase.Map("06.02", request.Parts, "UK7.1", ref result, true);
                ParserBase.Map(topCoat.GlossLevelWithoutGE, "UK7", ref result);
            }

            return result;
        }

        #region ZAXSV

        /// <summary>
        /// See Parse_ZAAWG2 for the same key set. Here FA0204 comes from 02.01, FA0192 from 04.01
        /// and FI0117 from 06.01.
        /// </summary>
        private static Dictionary<string, string> Parse_ZAAWSL(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("02.01", request.Parts, "FA0204", ref result, "0");
            ParserBase.Map("04.01", request.Parts, "FA0192", ref result, true);
            ParserBase.Map("06.01", request.Parts, "FI0117", ref result, "0");
            ParserBase.Map("03.01", request.Parts, "FI0101", ref result, true);
            ParserBase.Map("03.02", request.Parts, "FI0102", ref result, true);
            ParserBase.Map("05.01", request.Parts, "FA0193", ref result, true);
            ParserBase.Map("07.01", request.Parts, "FA0194", ref result, true);
            ParserBase.Map("07.02", request.Parts, "FA0195", ref result, "0");

            return result;
        }

        /// <summary>
        /// Shares FA0200, FA0205, FA0201 and FA0202 with Parse_ZARVV from the same 01.0x
        /// attributes. Several other keys come from different ids: FA0203 from 02.01 (05.01 there),
        /// FI0110 from 03.01 (02.01 there), FI0131 from 04.02 (03.02 there), FA0206 from 05.01
        /// (04.01 there) and FA0194 from 07.01 (06.01 there).
        /// </summary>
        private static Dictionary<string, string> Parse_ZATDF_V(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.05", request.Parts, "FA0121", ref result, true);
            ParserBase.Map("01.01", request.Parts, "FA0200", ref result, true);
            ParserBase.Map("01.02", request.Parts, "FA0205", ref result, true);
            ParserBase.Map("01.03", request.Parts, "FA0201", ref result, true);
            ParserBase.Map("01.04", request.Parts, "FA0202", ref result, true);
            ParserBase.Map("02.01", request.Parts, "FA0203", ref result, "0");
            ParserBase.Map("03.01", request.Parts, "FI0110", ref result, true);
            ParserBase.Map("04.02", request.Parts, "FI0131", ref result, true);
            ParserBase.Map("05.01", request.Parts, "FA0206", ref result, true);
            ParserBase.Map("07.01", request.Parts, "FA0194", ref result, true);

            return result;
        }

        /// <summary>
        /// Reads only groups 01 and 02. FA0195, from 02.01, is the only entry that passes "0";
        /// every other entry uses true.
        /// </summary>
        private static Dictionary<string, string> Parse_ZAXSV(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.01", request.Parts, "FA0121", ref result, true);
            ParserBase.Map("01.09", request.Parts, "FA0207", ref result, true);
            ParserBase.Map("01.02", request.Parts, "FI0104", ref result, true);
            ParserBase.Map("01.03", request.Parts, "FA0214", ref result, true);
            ParserBase.Map("01.04", request.Parts, "FI0131", ref result, true);
            ParserBase.Map("01.05", request.Parts, "FA0206", ref result, true);
            ParserBase.Map("01.06", request.Parts, "FA0215", ref result, true);
            ParserBase.Map("01.07", request.Parts, "FA0194", ref result, true);
            ParserBase.Map("02.01", request.Parts, "FA0195", ref result, "0");
            ParserBase.Map("02.02", request.Parts, "FA0203", ref result, true);

            return result;
        }

        /// <summary>
        /// Compared with Parse_ZATDF_V, this method has FA0207 from 07.01 in place of FA0121, and
        /// FA0203 is the only "0" entry.
        /// </summary>
        private static Dictionary<string, string> Parse_ZARVV(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            ParserBase.Map("01.01", request.Parts, "FA0200", ref result, true);
            ParserBase.Map("01.02", request.Parts, "FA0205", ref result, true);
            ParserBase.Map("01.03", request.Parts, "FA0201", ref result, true);
            ParserBase.Map("01.04", request.Parts, "FA0202", ref result, true);
            ParserBase.Map("05.01", request.Parts, "FA0203", ref result, "0");
            ParserBase.Map("02.01", request.Parts, "FI0110", ref result, true);
            ParserBase.Map("03.02", request.Parts, "FI0131", ref result, true);
            ParserBase.Map("04.01", request.Parts, "FA0206", ref result, true);
            ParserBase.Map("07.01", request.Parts, "FA0207", ref result, true);
            ParserBase.Map("06.01", request.Parts, "FA0194", ref result, true);

            return result;
        }
        #endregion
    }
}
