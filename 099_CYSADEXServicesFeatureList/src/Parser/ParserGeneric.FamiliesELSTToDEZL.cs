/*
 * Translates the option parts of a product request, keyed by codes such as "01.01", into flat
 * feature dictionaries whose keys are target attribute codes, with one static method per product
 * family. Each method starts with an empty dictionary and fills it through Map calls. Each call
 * passes either a part key with request.Parts or a literal value computed here.
 * GetErpAttributeValue reads values back, from the parts or from the result being built, to choose
 * between branches. Because of that, the order of calls inside a method matters wherever a later
 * decision reads a key written earlier. The surface-based families share the same
 * GetSurfaceOptions pattern, which selects extra keys by surface code.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using CYSADEX.Services.FeatureList.Mapping;

namespace CYSADEX.Services.FeatureList.Parser
{
    public partial class ParserGeneric : ParserBase
    {
        /// <summary>
        /// Builds DE01 first, then DE03, then DE02 and the dimension keys, because the later steps
        /// read DE01 and DE03 back out of result. Moving the Map into DE03 below its read would
        /// change which DE02 branch is taken.
        /// </summary>
        private static Dictionary<string, string> Parse_ELST(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            // The test is a character search, so any 01.01 value holding an uppercase 'R' gives
            // DE01 "R". For example "FKR-EU" gives "R", while a value without 'R' gives "E".
            if (GetErpAttributeValue("01.01", request.Parts).Contains('R'))
            {
                Map("R", "DE01", ref result);
            }
            else
            {
                Map("E", "DE01", ref result);
            }

            Map("01.01", request.Parts, "DE03", ref result);

            // Only the FKR and FKR-EU types get a DE02 that depends on 01.03. In that branch a
            // blank 01.03 gives "0" and "FL" gives "1". Any other 01.03 value leaves DE02 out of
            // the result altogether.
            if (GetErpAttributeValue("DE03", result).Equals("FKR")
                || GetErpAttributeValue("DE03", result).Equals("FKR-EU"))
            {
                if (String.IsNullOrWhiteSpace(request.Parts["01.03"]))
                {
                    Map("0", "DE02", ref result);
                }
                else if (GetErpAttributeValue("01.03", request.Parts, false).Equals("FL"))
                {
                    Map("1", "DE02", ref result);
                }
            }
            else
            {
                Map("0", "DE02", ref result);
            }

            // The two checks give a type split on DE01: "E" takes parts 02.01 and 02.02 into
            // DE1.10 and DE1.11, and "R" takes only 02.03 into DE1.14.
            if (GetErpAttributeValue("DE01", result).Equals("E"))
            {
                Map("02.01", request.Parts, "DE1.10", ref result);
            }

            if (GetErpAttributeValue("DE01", result).Equals("E"))
            {
                Map("02.02", request.Parts, "DE1.11", ref result);
            }

            if (GetErpAttributeValue("DE01", result).Equals("R"))
            {
                Map("02.03", request.Parts, "DE1.14", ref result);
            }

            return result;
        }

        /// <summary>
        /// FA0144 keeps the value mapped from 02.01 only when 01.01 is exactly "E" and 01.03 is
        /// exactly "TUH". If either check fails, the whole result is replaced by a single FA0144
        /// entry holding "forcefailprice".
        /// </summary>
        private static Dictionary<string, string> Parse_DEFAM(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("02.01", request.Parts, "FA0144", ref result);

            if (String.IsNullOrWhiteSpace(request.Parts["01.01"])
                || !GetErpAttributeValue("01.01", request.Parts, false).Equals("E"))
            {
                result = new Dictionary<string, string>
                {
                    {"FA0144", "forcefailprice"}
                };
            }

            // This check runs whether or not the first one already replaced the result, so a
            // missing "TUH" alone is enough to replace it.
            if (!GetErpAttributeValue("01.03", request.Parts, false).Equals("TUH"))
            {
                result = new Dictionary<string, string>
                {
                    {"FA0144", "forcefailprice"}
                };
            }

            return result;
        }

        /// <summary>
        /// Works like Parse_DEFAM. FA0168 keeps the value mapped from 04.01 only when 02.01 is "U"
        /// and 03.01 is "FE". Otherwise the result becomes the single "forcefailprice" entry.
        /// </summary>
        private static Dictionary<string, string> Parse_DESWI(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("04.01", request.Parts, "FA0168", ref result);

            if (!GetErpAttributeValue("02.01", request.Parts, false).Equals("U"))
            {
                result = new Dictionary<string, string>
                {
                    {"FA0168", "forcefailprice"}
                };
            }

            if (!GetErpAttributeValue("03.01", request.Parts, false).Equals("FE"))
            {
                result = new Dictionary<string, string>
                {
                    {"FA0168", "forcefailprice"}
                };
            }

            return result;
        }

        /// <summary>
        /// Maps the two sizes directly, then fills NO3 and NO4 with "0" when their parts are blank,
        /// so both keys are present in every result.
        /// </summary>
        private static Dictionary<string, string> Parse_NOVSR(IParserInput request)
        {
			
            var result = new Dictionary<string, string>();

            Map("02.02", request.Parts, "NO1.10", ref result);

            Map("02.03", request.Parts, "NO1.11", ref result);

            if (string.IsNullOrWhiteSpace(GetErpAttributeValue("03.01", request.Parts, false)))
            {
                Map("0", "NO3", ref result);
            }
            else
            {
                Map("03.01", request.Parts, "NO3", ref result);
            }

            if (string.IsNullOrWhiteSpace(GetErpAttributeValue("07.01", request.Parts, false)))
            {
                Map("0", "NO4", ref result);
            }
            else if (GetErpAttributeValue("07.01", request.Parts, false).Equals("SL-RAL 9003"))
            {
                Map("9003", "NO4", ref result);
            }
            else
            {
                Map("07.01", request.Parts, "NO4", ref result);
            }

            return result;
        }

        /// <summary>
        /// Straight one-to-one mapping of four parts with no conditions.
        /// </summary>
        private static Dictionary<string, string> Parse_TSK_4(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("02.01", request.Parts, "NO1.10", ref result);
            Map("02.02", request.Parts, "NO1.11", ref result);
            Map("03.01", request.Parts, "NO1.18", ref result);
            Map("04.01", request.Parts, "NO2.2", ref result);

            return result;
        }

        /// <summary>
        /// NO4 follows a three-way rule on part 07.01. The exact value "SL" becomes "SL-RAL", and a
        /// value that is present but blank becomes "0". Anything else, including a missing key,
        /// falls through to the ordinary Map from 07.01.
        /// </summary>
        private static Dictionary<string, string> Parse_RIA_SA(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("02.02", request.Parts, "NO1.10", ref result);
            Map("02.03", request.Parts, "NO1.11", ref result);

            string lacquerType;
            if (request.Parts.TryGetValue("07.01", out lacquerType)
                && lacquerType == "SL")
            {
                Map("SL-RAL", "NO4", ref result);
            }
            else
            {
                string lacquerColor;
                if (request.Parts.TryGetValue("07.01", out lacquerColor)
                    && string.IsNullOrWhiteSpace(lacquerColor))
                {
                    Map("0", "NO4", ref result);
                }
                else
                {
                    Map("07.01", request.Parts, "NO4", ref result);
                }
            }

            return result;
        }

        /// <summary>
        /// Maps five parts directly, then derives NO4 with the same three-way 07.01 rule as
        /// Parse_RIA_SA. Here the special value is "SL-RAL 9003", which is written as "9003".
        /// </summary>
        private static Dictionary<string, string> Parse_RIA(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "NO1.18", ref result);
            Map("02.02", request.Parts, "NO1.10", ref result);
            Map("02.03", request.Parts, "NO1.11", ref result);
            Map("03.01", request.Parts, "NO2", ref result);
            Map("03.02", request.Parts, "NO3", ref result);

            string lacquerType;
            if (request.Parts.TryGetValue("07.01", out lacquerType)
                && lacquerType == "SL-RAL 9003")
            {
                Map("9003", "NO4", ref result);
            }
            else
            {
                string lacquerColor;
                if (request.Parts.TryGetValue("07.01", out lacquerColor)
                    && string.IsNullOrWhiteSpace(lacquerColor))
                {
                    Map("0", "NO4", ref result);
                }
                else
                {
                    Map("07.01", request.Parts, "NO4", ref result);
                }
            }

            return result;
        }

        /// <summary>
        /// Returns true only when the value of the given part is exactly "DB701" or "DB702". The
        /// comparison is case-sensitive, so "db701" gives false.
        /// </summary>
        private static bool ContainsDBColor(string ocPartAndOption, IParserInput request)
        {
            var lacquerColor = GetErpAttributeValue(ocPartAndOption, request.Parts, false);
            return new[] { "DB701", "DB702" }.Contains(lacquerColor);
        }

        /// <summary>
        /// Returns true when the part's value is one of the supplied attachment strings, using
        /// ordinary List equality.
        /// </summary>
        private static bool ContainsAttachment(string ocPartAndOption, IParserInput request, List<string> attachments)
        {
            var attachment = GetErpAttributeValue(ocPartAndOption, request.Parts, false);
            return attachments.Contains(attachment);
        }

        /// <summary>
        /// Removes every "-2014" from the series and prepends the prefix. For example, prefix "X"
        /// with series "DG-2014" gives "XDG".
        /// </summary>
        private static string CreateResultWith(string prefix, string series)
        {
            return prefix + series.Replace("-2014", "");
        }

        /// <summary>
        /// Maps 03.01 to DE1.14 and passes "Z00" as the extra argument for the DE3 mapping of
        /// 06.01.
        /// </summary>
        private static Dictionary<string, string> Parse_DEFVZ_K30(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("03.01", request.Parts, "DE1.14", ref result);
            Map("06.01", request.Parts, "DE3", ref result, "Z00");

            return result;
        }

        /// <summary>
        /// Handles the DG and BSDG VAR/SELF series. The upper-cased series picks which keys receive
        /// the execution code and which receive the fixed "0" or "DG". After the switch, the shared
        /// keys for feature, type, size, lamella, cable and surface are filled for every series.
        /// </summary>
        private static Dictionary<string, string> ParseBSDGVARSELF(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            // The series is upper-cased once here, so both the switch cases and the "VAR" test
            // below match regardless of the input's case.
            string series = request.Serie.ToUpperInvariant();
            var pg5551A = new StringBuilder();
            // The code joins the 01.01 and 01.02 values, with null treated as empty. For example
            // "A" and "B" give "AB", and two missing parts give "".
            pg5551A.Append(GetErpAttributeValue("01.01", request.Parts, false) ?? string.Empty);
            pg5551A.Append(GetErpAttributeValue("01.02", request.Parts, false) ?? string.Empty);
            string pg5551ACode = pg5551A.ToString();

            string cover = GetErpAttributeValue("01.03", request.Parts, false);
            if (string.IsNullOrEmpty(cover))
            {
                cover = "";
            }

            switch (series)
            {
                // For DG series the code goes into 8-AUSFU1 and 8-AUSFUE is fixed to "0". When the
                // 01.01/01.02 code is empty, the cover from 01.03 is used instead, for example
                // "DG" + "L" = "DGL".
                case "DGSELF-2014":
                case "DGVAR-2014":
                    Map("0", "8-AUSFUE", ref result);
                    if(string.IsNullOrEmpty(pg5551ACode))
                        Map("DG" + cover, "8-AUSFU1", ref result);
                    else
                        Map("DG" + pg5551ACode, "8-AUSFU1", ref result);
                    Map("01.08", request.Parts, "8-AUS--1", ref result, "0");
                    break;
                // For BSDG series the roles are swapped: 8-AUSFU1 is the constant "DG" and
                // 8-AUSFUE carries "BSDG" plus the code, for example "BSDGAB". The cover is not
                // used here. A series matching neither group gets none of these three keys.
                case "BSDGSELF-2014":
                case "BSDGVAR-2014":
                    Map("DG", "8-AUSFU1", ref result);
                    if(string.IsNullOrEmpty(pg5551ACode))
                        Map("BSDG", "8-AUSFUE", ref result);
                    else
                        Map("BSDG" + pg5551ACode, "8-AUSFUE", ref result);
                    Map("01.08", request.Parts, "8-BEFEST", ref result, "0");
                    break;
            }

            // Every value except "0" gets a leading dash, so "X" becomes "-X". A null value
            // becomes just "-", because concatenating null adds nothing.
            string feature = GetErpAttributeValue("01.09", request.Parts, false);
            if (feature != "0")
            {
                feature = "-" + feature;
            }

            Map(feature, "8-AUSF-1", ref result);

            // The test is a substring search, so both "DGVAR-2014" and "BSDGVAR-2014" give "VAR".
            // Every other series gives "SELF".
            if (series.Contains("VAR"))
            {
                Map("VAR", "8-TYPVA1", ref result);
            }
            else
            {
                Map("SELF", "8-TYPVA1", ref result);
            }

            Map("01.06", request.Parts, "8-TYP--1", ref result, "0");
            Map("01.07", request.Parts, "8-RICHT1", ref result, "0");

            // The width comes from 03.01, with 03.03 as the fallback when 03.01 is empty. The
            // height below uses 03.02 with 03.04 in the same way.
            string width = GetErpAttributeValue("03.01", request.Parts, false);
            if (string.IsNullOrEmpty(width))
            {
                width = GetErpAttributeValue("03.03", request.Parts, false);
            }

            Map(width, "8-BREIT2", ref result);

            string height = GetErpAttributeValue("03.02", request.Parts, false);
            if (string.IsNullOrEmpty(height))
            {
                height = GetErpAttributeValue("03.04", request.Parts, false);
            }

            Map(height, "8-HOEHE2", ref result);

            Map("0", "8-KABEL2", ref result);

            string lamSiebLoch = GetErpAttributeValue("05.01", request.Parts, false);
            // Only GEG and SPE are normalised to upper case, compared without regard to case, so
            // "geg" is stored as "GEG". Other values are mapped exactly as given.
            if (lamSiebLoch.ToUpper().Equals("GEG") || lamSiebLoch.ToUpper().Equals("SPE"))
            {
                lamSiebLoch = lamSiebLoch.ToUpper();
            }

            Map(lamSiebLoch, "8-LAM-S1", ref result);

            SurfaceOptions surfaceOptions = GetSurfaceOptions(request, "07.01", "07.02", 9010);
            Map(surfaceOptions.Surface, "8-OBERBH", ref result);

            // Surface P1 adds the RAL code and gloss level. Surface PS adds the literal "NCS" and
            // the colour code under different keys. Any other surface writes only 8-OBERBH.
            switch (surfaceOptions.Surface)
            {
                case "P1":
                    Map(surfaceOptions.RalCode, "8-OB---1", ref result);
					Map(surfaceOptions.GlossLevel, "8-OBGLGR", ref result);
                    break;
                case "PS":
                    Map("NCS", "8-OBER-1", ref result);
                    Map(surfaceOptions.RalCode, "8-OBERF1", ref result);
                    break;
                default:
                    break;
            }

            return result;
        }
        /// <summary>
        /// Handles the plain DG-2014 and BSDG-2014 series. It shares the size, lamella and surface
        /// logic with ParseBSDGVARSELF, but the cover from 01.03 takes part in the execution code,
        /// and only surface P1 adds extra keys.
        /// </summary>
        private static Dictionary<string, string> ParseBSDG(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            string series = request.Serie.ToUpperInvariant();
            var pg5551A = new StringBuilder();
            pg5551A.Append(GetErpAttributeValue("01.01", request.Parts, false) ?? string.Empty);
            pg5551A.Append(GetErpAttributeValue("01.02", request.Parts, false) ?? string.Empty);
            string pg5551ACode = pg5551A.ToString();

            string cover = GetErpAttributeValue("01.03", request.Parts, false);
            if (string.IsNullOrEmpty(cover))
            {
                cover = "";
            }

            switch (series)
            {
                case "DG-2014":
                    // When both the code and the cover are set, the cover's position depends on
                    // its letter. With code "AB", cover "L" gives "DGLAB" and cover "X" gives
                    // "DGABX". The letter test ignores case but keeps the original cover text. Any
                    // other cover letter leaves 8-AUSFU1 unset.
                    if(string.IsNullOrEmpty(pg5551ACode))
                        Map("DG" + cover, "8-AUSFU1", ref result);
                    else if (string.IsNullOrEmpty(cover))
                        Map("DG" + pg5551ACode, "8-AUSFU1", ref result);
                    else
                    {
                        if (cover.ToUpper() == "L")
                             Map("DG" + cover + pg5551ACode, "8-AUSFU1", ref result);
                        if (cover.ToUpper() == "X")
                            Map("DG" + pg5551ACode + cover, "8-AUSFU1", ref result);
                    }

                    Map("01.08", request.Parts, "8-AUS--1", ref result, "0");
                    Map("0", "8-AUSFUE", ref result);
                    break;
                case "BSDG-2014":
                    // "BSDG" + code + cover covers both branches, because an empty code simply
                    // drops out. For example code "AB" with cover "X" gives "BSDGABX".
                    if(string.IsNullOrEmpty(pg5551ACode))
                        Map("BSDG" + cover, "8-AUSFUE", ref result);
                    else
                    {
                        Map("BSDG" + pg5551ACode + cover, "8-AUSFUE", ref result);
                    }

                    // This test is case-sensitive, unlike the DG branch. An exact "L" cover fixes
                    // 8-BEFEST to "0" and sends 01.08 to 8-AUS--1 with "BL" as the extra argument.
                    // Any other cover sends 01.08 to 8-BEFEST.
                    if (cover == "L")
                    {
                        Map("0", "8-BEFEST", ref result);
                        Map("01.08", request.Parts, "8-AUS--1", ref result, "BL");
                    }
                    else
                        Map("01.08", request.Parts, "8-BEFEST", ref result, "0");
                    break;
            }

            Map("01.06", request.Parts, "8-TYP--1", ref result, "0");

            // This uses the GetErpAttributeValue overload that takes "0" as its third argument,
            // unlike the false flag used in ParseBSDGVARSELF. The dash prefix rule that follows is
            // the same.
            string feature = GetErpAttributeValue("01.09", request.Parts, "0");
            if (feature != "0")
            {
                feature = "-" + feature;
            }

            Map(feature, "8-AUSF-1", ref result);

            string width = GetErpAttributeValue("03.01", request.Parts, false);
            if (string.IsNullOrEmpty(width))
            {
                width = GetErpAttributeValue("03.03", request.Parts, false);
            }

            Map(width, "8-BREIT2", ref result);

            string height = GetErpAttributeValue("03.02", request.Parts, false);
            if (string.IsNullOrEmpty(height))
            {
                height = GetErpAttributeValue("03.04", request.Parts, false);
            }

            Map(height, "8-HOEHE2", ref result);

            string lamSiebLoch = GetErpAttributeValue("05.01", request.Parts, false);
            if (lamSiebLoch.ToUpper().Equals("GEG") || lamSiebLoch.ToUpper().Equals("SPE"))
            {
                lamSiebLoch = lamSiebLoch.ToUpper();
            }

            Map(lamSiebLoch, "8-LAM-S1", ref result);

            SurfaceOptions surfaceOptions = GetSurfaceOptions(request, "07.01", "07.02", 9010);
            Map(surfaceOptions.Surface, "8-OBERBH", ref result);

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "8-OB---1", ref result);
                Map(surfaceOptions.GlossLevel, "8-OBGLGR", ref result);
            }

            return result;
        }

        /// <summary>
        /// Maps the XS part set. The post-size source switches on 01.01, and A10116 is written only
        /// for units below the size limits.
        /// </summary>
        private static Dictionary<string, string> ParseXS(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "A10113", ref result, "0");
            Map("01.02", request.Parts, "A10114", ref result, "F");
            Map("01.04", request.Parts, "A10079", ref result, "0");
            Map("02.01", request.Parts, "I00176", ref result, false);
            Map("02.02", request.Parts, "I00177", ref result);
            Map("02.03", request.Parts, "I00178", ref result);

            // Only an exact, case-sensitive "OL" in 01.01 takes I00179 from 02.04. Every other
            // value, including an empty one, takes it from 02.06.
            if (string.Equals(GetErpAttributeValue("01.01", request.Parts, false), "OL"))
            {
                Map("02.04", request.Parts, "I00179", ref result);
            }
            else
            {
                Map("02.06", request.Parts, "I00179", ref result);
            }

            Map("02.05", request.Parts, "I00171", ref result);
            Map("04.01", request.Parts, "A10117", ref result, false);
            // Part 02.02 is mapped a second time here, so the same value lands under both I00177
            // and I00070.
            Map("02.02", request.Parts, "I00070", ref result);

            string astAnzahl = GetErpAttributeValue("03.01", request.Parts, false);
            string height = GetErpAttributeValue("02.02", request.Parts, false);
            string width = GetErpAttributeValue("02.01", request.Parts, false);

            // A10116 is set only when the height is under 2400 or the width is under 1800. For
            // example, height 2500 and width 1700 set it, while 2400 by 1800 leaves it out.
            // Convert.ToInt32 turns a null value into 0, but it throws on non-numeric text.
            if (Convert.ToInt32(height) < 2400
                || Convert.ToInt32(width) < 1800)
            {
                // A blank or "0" count is stored as "P". Otherwise the count from 03.01 is mapped.
                if (string.IsNullOrWhiteSpace(astAnzahl)
                    || astAnzahl == "0")
                {
                    Map("P", "A10116", ref result);
                }
                else
                {
                    Map("03.01", request.Parts, "A10116", ref result, false);
                }
            }

            return result;
        }

        /// <summary>
        /// Maps the XK part set with fixed sources and no conditions. "F" and "0" are passed as
        /// extra arguments on the first two mappings.
        /// </summary>
        private static Dictionary<string, string> ParseXK(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.02", request.Parts, "A10114", ref result, "F");
            Map("01.04", request.Parts, "A10079", ref result, "0");
            Map("02.05", request.Parts, "I00171", ref result);
            Map("02.02", request.Parts, "I00070", ref result);
            Map("02.03", request.Parts, "I00071", ref result);

            return result;
        }

        /// <summary>
        /// Maps the RK part set with fixed sources. "A" is the extra argument for A10115 and "0"
        /// for A10079.
        /// </summary>
        private static Dictionary<string, string> ParseRK(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.03", request.Parts, "A10115", ref result, "A");
            Map("01.04", request.Parts, "A10079", ref result, "0");
            Map("02.02", request.Parts, "I00070", ref result);
            Map("02.03", request.Parts, "I00071", ref result);

            return result;
        }

        /// <summary>
        /// Maps every RS part one-to-one, including 02.04 to I00179 without the OL switch that XS
        /// and MS use.
        /// </summary>
        private static Dictionary<string, string> ParseRS(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "A10113", ref result);
            Map("01.03", request.Parts, "A10115", ref result);
            Map("01.04", request.Parts, "A10079", ref result, "0");
            Map("02.01", request.Parts, "I00176", ref result);
            Map("02.02", request.Parts, "I00177", ref result);
            Map("02.03", request.Parts, "I00178", ref result);
            Map("02.04", request.Parts, "I00179", ref result);
            Map("02.05", request.Parts, "I00171", ref result);
            Map("03.01", request.Parts, "A10116", ref result, "0");
            Map("04.01", request.Parts, "A10117", ref result, "0");

            return result;
        }

        /// <summary>
        /// Follows ParseXS for the shared keys and the OL switch on I00179, but maps the count
        /// 03.01 to A10116 with no size condition.
        /// </summary>
        private static Dictionary<string, string> ParseMS(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "A10113", ref result, "0");
            Map("01.02", request.Parts, "A10114", ref result, "F");
            Map("01.04", request.Parts, "A10079", ref result, "0");
            Map("02.01", request.Parts, "I00176", ref result);
            Map("02.02", request.Parts, "I00177", ref result);
            Map("02.03", request.Parts, "I00178", ref result);

            if (string.Equals(GetErpAttributeValue("01.01", request.Parts, false), "OL"))
            {
                Map("02.04", request.Parts, "I00179", ref result);
            }
            else
            {
                Map("02.06", request.Parts, "I00179", ref result);
            }

            Map("02.05", request.Parts, "I00171", ref result);
            Map("03.01", request.Parts, "A10116", ref result, false);
            Map("04.01", request.Parts, "A10117", ref result, false);

            return result;
        }

        /// <summary>
        /// Uses the same fixed mapping as ParseXK.
        /// </summary>
        private static Dictionary<string, string> ParseMK(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.02", request.Parts, "A10114", ref result, "F");
            Map("01.04", request.Parts, "A10079", ref result, "0");
            Map("02.05", request.Parts, "I00171", ref result);
            Map("02.02", request.Parts, "I00070", ref result);
            Map("02.03", request.Parts, "I00071", ref result);

            return result;
        }

        /// <summary>
        /// Maps the DEIDB parts and derives DE05 from the mounting value in 01.05.
        /// </summary>
        private static Dictionary<string, string> ParseDEIDB(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result);
            Map("01.02", request.Parts, "DE02", ref result);
            Map("01.03", request.Parts, "DE04", ref result);

            // "VM" is compared without regard to case, so "vm" also gives "V". Every other value,
            // including a missing one, gives "S".
            if (string.Equals(GetErpAttributeValue("01.05", request.Parts, false), "VM",
                StringComparison.InvariantCultureIgnoreCase))
            {
                Map("V", "DE05", ref result);
            }
            else
            {
                Map("S", "DE05", ref result);
            }
			
            Map("01.06", request.Parts, "DE06", ref result, "0");
            Map("02.01", request.Parts, "DE1.14", ref result);
            Map("02.02", request.Parts, "DE1.15", ref result);
            Map("04.01", request.Parts, "DE2", ref result, "0");
            Map("06.01", request.Parts, "DE6", ref result, "0");
            Map("07.01", request.Parts, "DE6.1", ref result, "0");

            return result;
        }

        /// <summary>
        /// Writes the literal "DE" into DE09 alongside the mapped parts. "0" and "Z00" are passed
        /// as extra arguments for DE02 and DE3.
        /// </summary>
        private static Dictionary<string, string> ParseDEKAEU(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE02", ref result, "0");
            Map("DE", "DE09", ref result);
            Map("03.01", request.Parts, "DE1.10", ref result);
            Map("03.02", request.Parts, "DE1.11", ref result);
            Map("06.01", request.Parts, "DE3", ref result, "Z00");

            return result;
        }

        /// <summary>
        /// Maps the CZZLKS class, sizes and side, then writes the efficiency value and a fixed "0"
        /// for DE6.12.
        /// </summary>
        private static Dictionary<string, string> Parse_CZZLKS(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            
            Map("01.03", request.Parts, "DE08", ref result, "CBS");
            Map("02.01", request.Parts, "DE1.10", ref result);
            Map("02.02", request.Parts, "DE1.11", ref result);
            
            // DE1.13 takes side 02.03, or side 02.04 when 02.03 is null or empty. For example ""
            // and "25" give "25".
            string side1 = GetErpAttributeValue("02.03", request.Parts, false);
            string side2 = GetErpAttributeValue("02.04", request.Parts, false);
            Map(string.IsNullOrEmpty(side1) ? side2 : side1, "DE1.13", ref result);
            
            // Percent signs are removed before mapping, so "95%" is stored as "95".
            Map(GetErpAttributeValue("01.02", request.Parts, false).Replace("%", ""), "I10016", ref result);
            Map("0", "DE6.12", ref result);

            return result;
        }

        /// <summary>
        /// Each profile part is mapped into DE4 or DE4a. The matching DE5 or DE5a key gets "GE20"
        /// only when that profile equals "P1" or "P2" respectively. Otherwise the "a" keys are left
        /// out.
        /// </summary>
        private static Dictionary<string, string> Parse_DETAP(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            
            Map("01.02", request.Parts, "A10099", ref result, "L");
            // Both profile values are read before any mapping, so the "GE20" decisions depend on
            // the raw part values only.
            string tapProfile1 = GetErpAttributeValue("02.01", request.Parts, false);
            string tapProfile2 = GetErpAttributeValue("03.01", request.Parts, false);
            
            Map("02.01", request.Parts, "DE4", ref result, "0");
            if (tapProfile1 == "P1")
            {
                Map("GE20", "DE5", ref result);
            }
            
            Map("03.01", request.Parts, "DE4a", ref result, "0");
            if (tapProfile2 == "P2")
            {
                Map("GE20", "DE5a", ref result);
            }
            
            Map("08.01", request.Parts, "DEB.16", ref result);

            return result;
        }

        private static Dictionary<string, string> Parse_CHQL(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            // The type code is the text between the first and second dash of the series, so
            // "CHQL-ABC-1" gives "ABC". A series without a dash makes the index 1 out of range.
            Map(request.Serie.Split('-')[1], "8-TYP-1.", ref result);
            // 8-STUTZ1 joins 01.01 and 01.03, skipping 01.02. Nulls count as empty, so "A" and a
            // missing 01.03 give "A".
            var pg5551A = new StringBuilder();
            pg5551A.Append(GetErpAttributeValue("01.01", request.Parts, false) ?? string.Empty);
            pg5551A.Append(GetErpAttributeValue("01.03", request.Parts, false) ?? string.Empty);
            Map(pg5551A.ToString(), "8-STUTZ1", ref result);
            Map("01.04", request.Parts, "8-VARIA2", ref result, "0");
            Map("02.01", request.Parts, "8-BREIT2", ref result);
            Map("02.02", request.Parts, "8-HOEHE2", ref result);

            // These five dimension mappings sit in their own try blocks. An exception from any one
            // of them drops only that mapping, and the method continues with the rest. Width and
            // height above are not protected this way.
            try
            {
                Map("02.03", request.Parts, "8-TIEFE2", ref result);
            }
            catch
            {
                // ignored
            }

            try
            {
                Map("02.04", request.Parts, "8-ABME-2", ref result);
            }
            catch
            {
                // ignored
            }

            try
            {
                Map("02.05", request.Parts, "8-ABMES2", ref result);
            }
            catch
            {
                // ignored
            }

            try
            {
                Map("02.06", request.Parts, "8-ANZAH2", ref result);
            }
            catch
            {
                // ignored
            }

            try
            {
                Map("02.07", request.Parts, "8-RSD--2", ref result);
            }
            catch
            {
                // ignored
            }

            Map("03.01", request.Parts, "8-ZUBE-1", ref result, "0");
            Map("01.06", request.Parts, "8-MESSN1", ref result, "0");
            Map("04.01", request.Parts, "8-ZUBEH2", ref result, "0");

            // The surface comes from 05.01/05.02 instead of 07.01/07.02. Otherwise the P1 and PS
            // handling is the same as in ParseBSDGVARSELF.
            SurfaceOptions surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "8-OBERBH", ref result);

            switch (surfaceOptions.Surface)
            {
                case "P1":
                    Map(surfaceOptions.RalCode, "8-OB---1", ref result);
                    Map(surfaceOptions.GlossLevel, "8-OBGLGR", ref result);
                    break;
                case "PS":
                    Map("NCS", "8-OBER-1", ref result);
                    Map(surfaceOptions.RalCode, "8-OBERF1", ref result);
                    break;
                default:
                    break;
            }

            return result;
        }

        /// <summary>
        /// Maps the CHQLBE sizes and surface. Unlike Parse_CHQL, the depth 02.03 is mapped without
        /// a try block, so an exception there stops the method.
        /// </summary>
        private static Dictionary<string, string> Parse_CHQLBE(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.03", request.Parts, "8-STUTZ1", ref result);
            Map("02.01", request.Parts, "8-BREIT2", ref result);
            Map("02.02", request.Parts, "8-HOEHE2", ref result);
            Map("02.03", request.Parts, "8-TIEFE2", ref result);

            SurfaceOptions surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "8-OBERBH", ref result);

            switch (surfaceOptions.Surface)
            {
                case "P1":
                    Map(surfaceOptions.RalCode, "8-OB---1", ref result);
                    // The "GE" text is removed from the gloss level for this family only, so
                    // "GE20" is stored as "20".
                    Map(surfaceOptions.GlossLevel.Replace("GE", string.Empty), "8-OBGLGR", ref result);
                    break;
                case "PS":
                    Map("NCS", "8-OBER-1", ref result);
                    Map(surfaceOptions.RalCode, "8-OBERF1", ref result);
                    break;
                default:
                    break;
            }

            return result;
        }
        /// <summary>
        /// The branch is chosen by the 01.01 part value, not by request.Serie. Values FKR-EU and
        /// FKRS-EU map one dimension to DE1.14. Every other value maps the two dimensions 03.02 and
        /// 03.03 to DE1.10 and DE1.11.
        /// </summary>
        private static Dictionary<string, string> Parse_DEUMR(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            
            string serie = GetErpAttributeValue("01.01", request.Parts, false);
            
            Map("01.02", request.Parts, "DE02", ref result, "0");
            Map("02.01", request.Parts, "DE3", ref result);
            Map("02.02", request.Parts, "DE3.1", ref result);
            
            if (new List<string>() {"FKR-EU", "FKRS-EU"}.Contains(serie))
            {
                Map("03.01", request.Parts, "DE1.14", ref result);
            }
            else
            {
                Map("03.02", request.Parts, "DE1.10", ref result);
				Map("03.03", request.Parts, "DE1.11", ref result);
            }
            
            return result;
        }
		
		/// <summary>
		/// Maps only the two sizes, 02.01 and 02.02.
		/// </summary>
		private static Dictionary<string, string> Parse_DEFSG(IParserInput request)
        {
            var result = new Dictionary<string, string>();
			
			Map("02.01", request.Parts, "DE1.10", ref result);
			Map("02.02", request.Parts, "DE1.11", ref result);
			
			return result;
		}

        /// <summary>
        /// Writes the constant "PM" into A10056 and turns the 01.01 type into a class code for
        /// A10055. The sizes are mapped after that, with the same side fallback as Parse_CZZLKS.
        /// </summary>
        private static Dictionary<string, string> Parse_DEZL(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            
            string type = GetErpAttributeValue("01.01", request.Parts, false);
            
            Map("PM", "A10056", ref result);
            Map("01.03", request.Parts, "DE08", ref result);

            string classification = "";
            // The match is exact and case-sensitive: "Coarse" gives "COARSE", "ePM1" gives "PM1"
            // and "ePM10" gives "PM10". Any other type, "epm1" for example, leaves the
            // classification as "" and that empty string is still mapped.
            switch (type)
            {
                case "Coarse":
                    classification = "COARSE";
                    break;
                case "ePM1":
                    classification = "PM1";
                    break;
                case "ePM10":
                    classification = "PM10";
                    break;
            }
            
            Map(classification, "A10055", ref result);
            
            Map("02.01", request.Parts, "DE1.10", ref result);
            Map("02.02", request.Parts, "DE1.11", ref result);
            
            string side1 = GetErpAttributeValue("02.03", request.Parts, false);
            string side2 = GetErpAttributeValue("02.04", request.Parts, false);
            Map(string.IsNullOrEmpty(side1) ? side2 : side1, "DE1.13", ref result);

            return result;
        }
    }
}
