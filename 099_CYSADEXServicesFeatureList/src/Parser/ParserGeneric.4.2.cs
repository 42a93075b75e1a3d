/*
 * Translates the ERP attribute values of a product request into a dictionary of feature keys and
 * values, with one static parse method for each group of product series. Each method creates its
 * own dictionary and reads values by dotted attribute codes from request.Parts through
 * GetErpAttributeValue. It stores them with the Map overloads: either an attribute code with a
 * fallback string or a flag, or a literal or computed value. Recurring steps are joining several
 * attribute values, falling back to a second code when the first is empty, and turning
 * GetSurfaceOptions results into surface, colour and gloss features. The methods keep no fields
 * here; each result is built only from the request passed in.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using CYSADEX.Standards;
using NLog;
using CYSADEX.Services.FeatureList;

namespace CYSADEX.Services.FeatureList.Parser
{
    public partial class ParserGeneric : ParserBase
    {
        /// <summary>
        /// Builds features for the DG and BSDG SELF and VAR series from 2014. Series-specific steps
        /// fill the 8-AUSFU1, 8-AUSFUE and either 8-AUS--1 or 8-BEFEST keys. Shared steps then add
        /// type, direction, size, lamella and surface features.
        /// </summary>
        private static Dictionary<string, string> ParseBSDGVARSELF(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            // The series is upper-cased with the invariant culture, so the switch below and the
            // VAR test match whatever casing the request uses.
            var serie = request.Serie.ToUpperInvariant();
            // Joins 01.01 and 01.02, treating a missing value as empty; for example "5" and "A"
            // give "5A", which later becomes "DG5A" or "BSDG5A".
            var attributtoTo1 = new StringBuilder();
            attributtoTo1.Append(GetErpAttributeValue("01.01", request.Parts) ?? string.Empty);
            attributtoTo1.Append(GetErpAttributeValue("01.02", request.Parts) ?? string.Empty);
            var attributtoTo = attributtoTo1.ToString();
            // 01.03 is normalised to an empty string so that it can be appended as a plain suffix
            // below.
            var attributtoTo3Obsolete = GetErpAttributeValue("01.03", request.Parts);
            if (string.IsNullOrEmpty(attributtoTo3Obsolete))
            {
                attributtoTo3Obsolete = "";
            }

            // Only the four listed series fill the series-specific keys; any other series falls
            // through to the shared steps without 8-AUSFU1 or 8-AUSFUE.
            switch (serie)
            {
                case "DGSELF-2014":
                case "DGVAR-2014":
                    // In the DG variants, 8-AUSFUE is fixed at "0", the DG code goes to 8-AUSFU1
                    // and 01.08 goes to 8-AUS--1.
                    Map("0", "8-AUSFUE", ref features);
                    // When both 01.01 and 01.02 are empty, 01.03 supplies the suffix instead, so
                    // 01.03 = "L" yields "DGL", and an empty 01.03 yields just "DG".
                    if (string.IsNullOrEmpty(attributtoTo))
                    {
                        Map("DG" + attributtoTo3Obsolete, "8-AUSFU1", ref features);
                        Map("01.08", request.Parts, "8-AUS--1", ref features, "0");
                    }
                    else
                    {
                        Map("DG" + attributtoTo, "8-AUSFU1", ref features);
                        Map("01.08", request.Parts, "8-AUS--1", ref features, "0");
                    }
                    break;
                // The BS variants swap roles: 8-AUSFU1 is fixed at "DG", the BSDG code goes to
                // 8-AUSFUE and 01.08 goes to 8-BEFEST.
                case "BSDGSELF-2014":
                case "BSDGVAR-2014":
                    Map("DG", "8-AUSFU1", ref features);
                    if (string.IsNullOrEmpty(attributtoTo))
                    {
                        // Unlike the DG branch, 01.03 is not consulted here, so an empty combined
                        // code gives plain "BSDG".
                        Map("BSDG", "8-AUSFUE", ref features);
                        Map("01.08", request.Parts, "8-BEFEST", ref features, "0");
                    }
                    else
                    {
                        Map("BSDG" + attributtoTo, "8-AUSFUE", ref features);
                        Map("01.08", request.Parts, "8-BEFEST", ref features, "0");
                    }
                    break;
            }

            // A value other than "0" gets a leading dash, for example "2" becomes "-2", while "0"
            // stays "0"; a missing or empty value becomes "-" alone, because string concatenation
            // treats null as empty.
            var attribute_01_09 = GetErpAttributeValue("01.09", request.Parts);
            if (attribute_01_09 != "0") attribute_01_09 = "-" + attribute_01_09;
            Map(attribute_01_09, "8-AUSF-1", ref features);
            // Any series containing VAR, such as DGVAR-2014 or BSDGVAR-2014, is typed VAR, and
            // every other series is typed SELF.
            if (serie.Contains("VAR"))
                Map("VAR", "8-TYPVA1", ref features);
            else
                Map("SELF", "8-TYPVA1", ref features);
            Map("01.06", request.Parts, "8-TYP--1", ref features, "0");
            Map("01.07", request.Parts, "8-RICHT1", ref features, "0");

            // The width comes from 03.01 and falls back to 03.03 only when 03.01 is null or empty.
            var breite2 = GetErpAttributeValue("03.01", request.Parts);
            if (string.IsNullOrEmpty(breite2))
            {
                breite2 = GetErpAttributeValue("03.03", request.Parts);
            }

            Map(breite2, "8-BREIT2", ref features);

            // The height follows the same rule: 03.02 first, then 03.04.
            var hoehe2 = GetErpAttributeValue("03.02", request.Parts);
            if (string.IsNullOrEmpty(hoehe2))
            {
                hoehe2 = GetErpAttributeValue("03.04", request.Parts);
            }

            Map(hoehe2, "8-HOEHE2", ref features);
            // 8-KABEL2 always receives the literal "0" for these series.
            Map("0", "8-KABEL2", ref features);

            // Only GEG and SPE are normalised to upper case, in any input casing, so "geg" becomes
            // "GEG"; any other value is mapped exactly as read.
            var attributtoTo05 = GetErpAttributeValue("05.01", request.Parts);
            if (attributtoTo05.ToUpper().Equals("GEG") || attributtoTo05.ToUpper().Equals("SPE"))
            {
                attributtoTo05 = attributtoTo05.ToUpper();
            }

            Map(attributtoTo05, "8-LAM-S1", ref features);

            // Surface, RAL code and gloss are read from attributes 07.01 and 07.02, with 9010
            // passed as the last argument to GetSurfaceOptions.
            var surfaceOptions = GetSurfaceOptions(request, "07.01", "07.02", 9010);
            Map(surfaceOptions.Surface, "8-OBERBH", ref features);
            // P1 adds the RAL code and gloss level, and PS adds an NCS marker plus the colour code
            // under different keys. Any other surface maps only 8-OBERBH.
            switch (surfaceOptions.Surface)
            {
                case "P1":
                    Map(surfaceOptions.RalCode, "8-OB---1", ref features);
                    Map(surfaceOptions.GlossLevel, "8-OBGLGR", ref features);
                    break;
                case "PS":
                    Map("NCS", "8-OBER-1", ref features);
                    Map(surfaceOptions.RalCode, "8-OBERF1", ref features);
                    break;
            }

            return features;
        }

        /// <summary>
        /// Builds features for DG-2014 and BSDG-2014. Unlike ParseBSDGVARSELF, 01.03 here is
        /// combined with the 01.01/01.02 code even when that code is present, and it can move 01.08
        /// from 8-BEFEST to 8-AUS--1.
        /// </summary>
        private static Dictionary<string, string> ParseBSDG(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            var serie = request.Serie.ToUpperInvariant();
            var attributtoTo1 = new StringBuilder();
            attributtoTo1.Append(GetErpAttributeValue("01.01", request.Parts) ?? string.Empty);
            attributtoTo1.Append(GetErpAttributeValue("01.02", request.Parts) ?? string.Empty);
            var attributtoTo = attributtoTo1.ToString();
            var attributtoTo3Obsolete = GetErpAttributeValue("01.03", request.Parts);
            if (string.IsNullOrEmpty(attributtoTo3Obsolete))
            {
                attributtoTo3Obsolete = "";
            }

            switch (serie)
            {
                // In every DG-2014 path, 01.08 goes to 8-AUS--1 and 8-AUSFUE is "0"; only the
                // 8-AUSFU1 code varies.
                case "DG-2014":
                    if (string.IsNullOrEmpty(attributtoTo))
                    {
                        Map("DG" + attributtoTo3Obsolete, "8-AUSFU1", ref features);
                        Map("01.08", request.Parts, "8-AUS--1", ref features, "0");
                        Map("0", "8-AUSFUE", ref features);
                    }
                    else
                    {
                        // With both a combined code and 01.03 present, the position of 01.03
                        // depends on its letter. With "5A", 01.03 = "L" gives "DGL5A" and "X"
                        // gives "DG5AX". Any other letter maps no 8-AUSFU1 at all.
                        if (!string.IsNullOrEmpty(attributtoTo3Obsolete))
                        {
                            // The comparison is done on the upper-cased value, but the mapped code
                            // keeps the original casing, so "l" yields "DGl5A".
                            if (attributtoTo3Obsolete.ToUpper() == "L")
                                Map("DG" + attributtoTo3Obsolete + attributtoTo, "8-AUSFU1", ref features);
                            if (attributtoTo3Obsolete.ToUpper() == "X")
                                Map("DG" + attributtoTo + attributtoTo3Obsolete, "8-AUSFU1", ref features);
                        }
                        else
                        {
                            Map("DG" + attributtoTo, "8-AUSFU1", ref features);
                        }
                        Map("01.08", request.Parts, "8-AUS--1", ref features, "0");
                        Map("0", "8-AUSFUE", ref features);
                    }

                    break;
                // For BSDG-2014, 01.03 is always appended after the combined code, for example
                // "BSDG5AL".
                case "BSDG-2014":
                    if (string.IsNullOrEmpty(attributtoTo))
                    {
                        Map("BSDG" + attributtoTo3Obsolete, "8-AUSFUE", ref features);
                        // This comparison is case-sensitive, unlike the DG branch above. An exact
                        // "L" sets 8-BEFEST to "0" and sends 01.08 to 8-AUS--1 with fallback "BL".
                        if (attributtoTo3Obsolete == "L")
                        {
                            Map("0", "8-BEFEST", ref features);
                            Map("01.08", request.Parts, "8-AUS--1", ref features, "BL");
                        }
                        else
                        {
                            // Any other 01.03 value, including empty, sends 01.08 to 8-BEFEST with
                            // fallback "0".
                            Map("01.08", request.Parts, "8-BEFEST", ref features, "0");
                        }
                    }
                    else
                    {
                        Map("BSDG" + attributtoTo + attributtoTo3Obsolete, "8-AUSFUE", ref features);
                        if (attributtoTo3Obsolete == "L")
                        {
                            Map("0", "8-BEFEST", ref features);
                            Map("01.08", request.Parts, "8-AUS--1", ref features, "BL");
                        }
                        else
                        {
                            Map("01.08", request.Parts, "8-BEFEST", ref features, "0");
                        }
                    }

                    break;
            }

            Map("01.06", request.Parts, "8-TYP--1", ref features, "0");
            // This lookup passes "0" as an extra argument, unlike the two-argument call in
            // ParseBSDGVARSELF; the dash prefix rule below is the same.
            var attribute_01_09 = GetErpAttributeValue("01.09", request.Parts, "0");
            if (attribute_01_09 != "0") attribute_01_09 = "-" + attribute_01_09;
            Map(attribute_01_09, "8-AUSF-1", ref features);
            // Width and height use the same fallbacks as ParseBSDGVARSELF: 03.01 then 03.03, and
            // 03.02 then 03.04.
            var attributtoTo3 = GetErpAttributeValue("03.01", request.Parts);
            if (string.IsNullOrEmpty(attributtoTo3))
            {
                attributtoTo3 = GetErpAttributeValue("03.03", request.Parts);
            }

            Map(attributtoTo3, "8-BREIT2", ref features);

            var attributtoTo4 = GetErpAttributeValue("03.02", request.Parts);
            if (string.IsNullOrEmpty(attributtoTo4))
            {
                attributtoTo4 = GetErpAttributeValue("03.04", request.Parts);
            }

            Map(attributtoTo4, "8-HOEHE2", ref features);

            var attributtoTo05 = GetErpAttributeValue("05.01", request.Parts);
            if (attributtoTo05.ToUpper().Equals("GEG") || attributtoTo05.ToUpper().Equals("SPE"))
            {
                attributtoTo05 = attributtoTo05.ToUpper();
            }

            Map(attributtoTo05, "8-LAM-S1", ref features);

            // Only surface P1 adds colour and gloss here; PS gets no NCS features in this series.
            var surfaceOptions = GetSurfaceOptions(request, "07.01", "07.02", 9010);
            Map(surfaceOptions.Surface, "8-OBERBH", ref features);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "8-OB---1", ref features);
                Map(surfaceOptions.GlossLevel, "8-OBGLGR", ref features);
            }

            return features;
        }

        /// <summary>
        /// Builds the A/I feature set for the XS group. The attribute used for I00179 depends on
        /// 01.01, and A10116 is set only for requests below a size limit.
        /// </summary>
        private static Dictionary<string, string> ParseXS(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            Map("01.01", request.Parts, "A10113", ref features, "0");
            Map("01.02", request.Parts, "A10114", ref features, "F");
            Map("01.04", request.Parts, "A10079", ref features, "0");
            Map("02.01", request.Parts, "I00176", ref features, false);
            Map("02.02", request.Parts, "I00177", ref features, true);
            Map("02.03", request.Parts, "I00178", ref features, true);
            // The check for "OL" is an exact, case-sensitive match; every other 01.01 value,
            // including missing, takes I00179 from 02.06 instead of 02.04.
            if (string.Equals(GetErpAttributeValue("01.01", request.Parts), "OL"))
                Map("02.04", request.Parts, "I00179", ref features, true);
            else
                Map("02.06", request.Parts, "I00179", ref features, true);
            Map("02.05", request.Parts, "I00171", ref features, true);

            Map("04.01", request.Parts, "A10117", ref features, false);
            // 02.02 feeds both I00177 above and I00070 here.
            Map("02.02", request.Parts, "I00070", ref features, true);

            // A10116 is only mapped when the width (02.02) is below 2400 or the height (02.01) is
            // below 1800. For example, 2000 × 2000 qualifies, but 2500 × 2000 does not, and A10116
            // is then left out.
            var code_03_01 = GetErpAttributeValue("03.01", request.Parts);
            var width = GetErpAttributeValue("02.02", request.Parts);
            var height = GetErpAttributeValue("02.01", request.Parts);
            // Convert.ToInt32 turns a null string into 0, so a missing size counts as small; a
            // non-numeric value throws FormatException.
            if (Convert.ToInt32(width) < 2400 || Convert.ToInt32(height) < 1800)
            {
                // A blank or "0" 03.01 is replaced by the literal "P"; otherwise 03.01 is mapped
                // as read.
                if (string.IsNullOrWhiteSpace(code_03_01) || code_03_01 == "0")
                {
                    Map("P", "A10116", ref features);
                }
                else
                {
                    Map("03.01", request.Parts, "A10116", ref features, false);
                }
            }

            return features;
        }

        /// <summary>
        /// Maps five fixed attributes for the XK group; the mapping list is identical to ParseMK.
        /// </summary>
        private static Dictionary<string, string> ParseXK(IParserInput request)
        {
            var features = new Dictionary<string, string>();

            Map("01.02", request.Parts, "A10114", ref features, "F");
            Map("01.04", request.Parts, "A10079", ref features, "0");
            Map("02.05", request.Parts, "I00171", ref features, true);
            Map("02.02", request.Parts, "I00070", ref features, true);
            Map("02.03", request.Parts, "I00071", ref features, true);
            return features;
        }

        /// <summary>
        /// Maps four fixed attributes for the RK group, with 01.03 falling back to "A".
        /// </summary>
        private static Dictionary<string, string> ParseRK(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            Map("01.03", request.Parts, "A10115", ref features, "A");
            Map("01.04", request.Parts, "A10079", ref features, "0");
            Map("02.02", request.Parts, "I00070", ref features, true);
            Map("02.03", request.Parts, "I00071", ref features, true);
            return features;
        }

        /// <summary>
        /// Maps the RS group one-to-one. Unlike XS and MS, I00179 always comes from 02.04, and
        /// 03.01 and 04.01 use the "0" fallback.
        /// </summary>
        private static Dictionary<string, string> ParseRS(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            Map("01.01", request.Parts, "A10113", ref features, true);
            Map("01.03", request.Parts, "A10115", ref features, true);
            Map("01.04", request.Parts, "A10079", ref features, "0");
            Map("02.01", request.Parts, "I00176", ref features, true);
            Map("02.02", request.Parts, "I00177", ref features, true);
            Map("02.03", request.Parts, "I00178", ref features, true);
            Map("02.04", request.Parts, "I00179", ref features, true);
            Map("02.05", request.Parts, "I00171", ref features, true);
            Map("03.01", request.Parts, "A10116", ref features, "0");
            Map("04.01", request.Parts, "A10117", ref features, "0");

            return features;
        }

        /// <summary>
        /// Follows ParseXS, including the OL switch for I00179, but maps A10116 and A10117
        /// unconditionally and adds no I00070.
        /// </summary>
        private static Dictionary<string, string> ParseMS(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            Map("01.01", request.Parts, "A10113", ref features, "0");
            Map("01.02", request.Parts, "A10114", ref features, "F");
            Map("01.04", request.Parts, "A10079", ref features, "0");
            Map("02.01", request.Parts, "I00176", ref features, true);
            Map("02.02", request.Parts, "I00177", ref features, true);
            Map("02.03", request.Parts, "I00178", ref features, true);
            if (string.Equals(GetErpAttributeValue("01.01", request.Parts), "OL"))
            {
                Map("02.04", request.Parts, "I00179", ref features, true);
            }

            else
                Map("02.06", request.Parts, "I00179", ref features, true);
            Map("02.05", request.Parts, "I00171", ref features, true);
            Map("03.01", request.Parts, "A10116", ref features, false);
            Map("04.01", request.Parts, "A10117", ref features, false);
            return features;
        }

        private static Dictionary<string, string> ParseMK(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            Map("01.02", request.Parts, "A10114", ref features, "F");
            Map("01.04", request.Parts, "A10079", ref features, "0");
            Map("02.05", request.Parts, "I00171", ref features, true);
            Map("02.02", request.Parts, "I00070", ref features, true);
            Map("02.03", request.Parts, "I00071", ref features, true);
            return features;
        }

        /// <summary>
        /// Builds the DE feature set for the DEIDB group, deriving DE05 from 01.05 rather than
        /// copying it.
        /// </summary>
        private static Dictionary<string, string> ParseDEIDB(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref features, true);
            Map("01.02", request.Parts, "DE02", ref features, true);
            Map("01.03", request.Parts, "DE04", ref features, true);
            // DE05 is "V" only when 01.05 equals "VM" in any casing; every other value, including
            // a missing one, yields "S".
            if (string.Equals(GetErpAttributeValue("01.05", request.Parts), "VM",
                StringComparison.InvariantCultureIgnoreCase))
            {
                Map("V", "DE05", ref features);
            }
            else
            {
                Map("S", "DE05", ref features);
            }
            Map("01.06", request.Parts, "DE06", ref features, "0");
            Map("02.01", request.Parts, "DE1.14", ref features, true);
            Map("02.02", request.Parts, "DE1.15", ref features, true);
            Map("04.01", request.Parts, "DE2", ref features, "0");
            Map("06.01", request.Parts, "DE6", ref features, "0");
            Map("07.01", request.Parts, "DE6.1", ref features, "0");
            return features;
        }
        /// <summary>
        /// Builds the DEKAEU set. DE09 is always the literal "DE", and 06.01 falls back to "Z00".
        /// </summary>
        private static Dictionary<string, string> ParseDEKAEU(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref features, "0");
            Map("DE", "DE09", ref features);
            Map("03.01", request.Parts, "DE1.10", ref features, true);
            Map("03.02", request.Parts, "DE1.11", ref features, true);
            Map("06.01", request.Parts, "DE3", ref features, "Z00");


            return features;
        }

        /// <summary>
        /// Builds the CZZLKS set, choosing DE1.13 from one of two attributes and stripping percent
        /// signs from 01.02.
        /// </summary>
        private static Dictionary<string, string> Parse_CZZLKS(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            Map("01.03", request.Parts, "DE08", ref features, "CBS");
            Map("02.01", request.Parts, "DE1.10", ref features, true);
            Map("02.02", request.Parts, "DE1.11", ref features, true);
            var DE13 = GetErpAttributeValue("02.03", request.Parts);
            var ch = GetErpAttributeValue("02.04", request.Parts);
            // 02.03 wins when it is non-empty; otherwise 02.04 is used, whatever it holds.
            Map(string.IsNullOrEmpty(DE13) ? ch : DE13, "DE1.13", ref features);
            // Every "%" is removed, so "95%" maps as "95".
            Map(GetErpAttributeValue("01.02", request.Parts).Replace("%", ""), "I10016", ref features);
            Map("0", "DE6.12", ref features);
            return features;
        }

        /// <summary>
        /// Builds the DETAP set. The values of 02.01 and 03.01 are mapped and also decide whether
        /// the extra GE20 features are added.
        /// </summary>
        private static Dictionary<string, string> Parse_DETAP(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            Map("01.02", request.Parts, "A10099", ref features, "L");

            var serieA = GetErpAttributeValue("02.01", request.Parts);
            var serieB = GetErpAttributeValue("03.01", request.Parts);

            Map("02.01", request.Parts, "DE4", ref features, "0");
            // DE5 gets "GE20" only on an exact "P1" in 02.01; likewise DE5a below requires an
            // exact "P2" in 03.01.
            if (serieA == "P1")
            {
                Map("GE20", "DE5", ref features);
            }

            Map("03.01", request.Parts, "DE4a", ref features, "0");

            if (serieB == "P2")
            {
                Map("GE20", "DE5a", ref features);
            }
            Map("08.01", request.Parts, "DEB.16", ref features, true);
            return features;
        }

        /// <summary>
        /// Builds the CHQL features: a type taken from the series name, a joined stub code,
        /// dimensions, accessories and surface. Optional dimension attributes are mapped inside
        /// empty catch blocks.
        /// </summary>
        private static Dictionary<string, string> Parce_CHQL(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            // The second dash-separated part of the series is the type; "CHQL-ABC" gives "ABC". A
            // series without a dash makes the index 1 lookup throw IndexOutOfRangeException.
            Map(request.Serie.Split('-')[1], "8-TYP-1.", ref features);
            var attributtoTo1 = new StringBuilder();
            // 8-STUTZ1 joins 01.01 and 01.03, skipping 01.02; missing parts count as empty.
            attributtoTo1.Append(GetErpAttributeValue("01.01", request.Parts) ?? string.Empty);
            attributtoTo1.Append(GetErpAttributeValue("01.03", request.Parts) ?? string.Empty);

            Map(attributtoTo1.ToString(), "8-STUTZ1", ref features);
            Map("01.04", request.Parts, "8-VARIA2", ref features, "0");
            Map("02.01", request.Parts, "8-BREIT2", ref features, true);
            Map("02.02", request.Parts, "8-HOEHE2", ref features, true);
            // Each of 02.03 to 02.07 is wrapped separately, so an exception while mapping one of
            // them is swallowed and the remaining mappings still run.
            try
            {
                Map("02.03", request.Parts, "8-TIEFE2", ref features, true);
            }
            catch {}
            try
            {
                Map("02.04", request.Parts, "8-ABME-2", ref features, true);
            }
            catch { }
            try {
                Map("02.05", request.Parts, "8-ABMES2", ref features, true);
            }
            catch { }

            try
            {
                Map("02.06", request.Parts, "8-ANZAH2", ref features, true);
            }
            catch { }

            try {
                Map("02.07", request.Parts, "8-RSD--2", ref features, true);
            }
            catch { }
            Map("03.01", request.Parts, "8-ZUBE-1", ref features, "0");
            Map("01.06", request.Parts, "8-MESSN1", ref features, "0");
            Map("04.01", request.Parts, "8-ZUBEH2", ref features, "0");

            // Surface data comes from 05.01 and 05.02, and P1/PS are handled as in
            // ParseBSDGVARSELF.
            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "8-OBERBH", ref features);
            switch (surfaceOptions.Surface)
            {
                case "P1":
                    Map(surfaceOptions.RalCode, "8-OB---1", ref features);
                    Map(surfaceOptions.GlossLevel, "8-OBGLGR", ref features);
                    break;
                case "PS":
                    Map("NCS", "8-OBER-1", ref features);
                    Map(surfaceOptions.RalCode, "8-OBERF1", ref features);
                    break;
            }

            return features;
        }

        /// <summary>
        /// Builds the DEUMR set. The size attributes used depend on whether the 01.01 attribute
        /// names one of the two listed series.
        /// </summary>
        private static Dictionary<string, string> Parce_DEUMR(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            // The 01.01 attribute, not request.Serie, is checked against this list with an exact,
            // case-sensitive match.
            var exception = new List<string> {"FKR-EU", "FKRS-EU"};
            var serie = GetErpAttributeValue("01.01", request.Parts);
            Map("01.02", request.Parts, "DE02", ref features, "0");
            Map("02.01", request.Parts, "DE3", ref features, true);
            Map("02.02", request.Parts, "DE3.1", ref features, true);
            // Listed series map only 03.01 to DE1.14; all others map 03.02 and 03.03 to DE1.10 and
            // DE1.11.
            if (exception.Contains(serie))
            {
                Map("03.01", request.Parts, "DE1.14", ref features, true);
            }
            else
            {
                Map("03.02", request.Parts, "DE1.10", ref features, true);
                Map("03.03", request.Parts, "DE1.11", ref features, true);
            }
            return features;
        }

        private static Dictionary<string, string> Parse_DEFSG(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            Map("02.01", request.Parts, "DE1.10", ref features, true);
            Map("02.02", request.Parts, "DE1.11", ref features, true);

            return features;
        }

        /// <summary>
        /// Builds the DEZL set. A10056 is always "PM", A10055 is translated from 01.01, and DE1.13
        /// is chosen with a fallback.
        /// </summary>
        private static Dictionary<string, string> Parse_DEZL(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            var serie = GetErpAttributeValue("01.01", request.Parts);

            Map("PM", "A10056", ref features);
            Map("01.03", request.Parts, "DE08", ref features, true);
            var resultSerie = "";
            // The matches are exact and case-sensitive: "Coarse" gives COARSE, "ePM1" gives PM1
            // and "ePM10" gives PM10. Any other value leaves resultSerie empty, and the empty
            // string is still mapped to A10055.
            switch (serie)
            {
                case "Coarse":
                    resultSerie = "COARSE";
                    break;
                case "ePM1":
                    resultSerie = "PM1";
                    break;
                case "ePM10":
                    resultSerie = "PM10";
                    break;
            }
            Map(resultSerie, "A10055", ref features);
            Map("02.01", request.Parts, "DE1.10", ref features, true);
            Map("02.02", request.Parts, "DE1.11", ref features, true);
            // As in Parse_CZZLKS, 02.03 is used when it is non-empty, and 02.04 otherwise.
            var DE13v1 = GetErpAttributeValue("02.03", request.Parts);
            var DE13v2 = GetErpAttributeValue("02.04", request.Parts);
            Map(string.IsNullOrEmpty(DE13v1) ? DE13v2 : DE13v1, "DE1.13", ref features);

            return features;
        }

        /// <summary>
        /// Builds the ES feature set. The surface comes from 06.01/06.02, and only P1 adds RAL and
        /// gloss.
        /// </summary>
        private static Dictionary<string, string> Parse_ESNL(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            Map("01.01", request.Parts, "ES10", ref features, "0");
            Map("01.02", request.Parts, "ES11", ref features, true);
            Map("02.01", request.Parts, "ES1.13", ref features, true);
            Map("02.02", request.Parts, "ES1.11", ref features, true);
            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "ES4", ref features);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "ES5.1", ref features);
                Map(surfaceOptions.GlossLevel, "ES5", ref features);
            }
            return features;
        }

        /// <summary>
        /// Builds the PKV set. The pattern matches Parse_DID600B_L, but the surface comes from
        /// 03.01/03.02 and 9005 is passed instead of 9010.
        /// </summary>
        private static Dictionary<string, string> Parse_PKV(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref features, "0");
            Map("01.02", request.Parts, "DE02", ref features, "0");
            Map("01.03", request.Parts, "DE03", ref features, "0");
            Map("01.04", request.Parts, "DE04", ref features, true);
            Map("02.01", request.Parts, "DE1.12", ref features, true);
            Map("02.02", request.Parts, "DE1.10", ref features, true);
            Map("02.03", request.Parts, "DE1.11", ref features, true);
            var surfaceOptions = GetSurfaceOptions(request, "03.01", "03.02", 9005);
            Map(surfaceOptions.Surface, "DE4", ref features);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref features);
                Map(surfaceOptions.GlossLevel, "DE5", ref features);
            }
            Map("04.01", request.Parts, "DE6", ref features, "0");
            return features;
        }
        /// <summary>
        /// Builds the DID600B_L set, joining several attributes into DE04, DE05 and DE6.1.
        /// </summary>
        private static Dictionary<string, string> Parse_DID600B_L(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref features, true);
            Map("01.02", request.Parts, "DE02", ref features, true);
            Map("01.03", request.Parts, "DE03", ref features, true);
            // DE04 is 01.04 followed by 01.05, with missing parts treated as empty.
            var attributtoTo1 = new StringBuilder();
            attributtoTo1.Append(GetErpAttributeValue("01.04", request.Parts) ?? string.Empty);
            attributtoTo1.Append(GetErpAttributeValue("01.05", request.Parts) ?? string.Empty);
            Map(attributtoTo1.ToString(), "DE04",ref features);
            var attributtoTo2 = new StringBuilder();
            attributtoTo2.Append(GetErpAttributeValue("01.06", request.Parts) ?? string.Empty);
            attributtoTo2.Append(GetErpAttributeValue("01.07", request.Parts) ?? string.Empty);
            attributtoTo2.Append(GetErpAttributeValue("01.08", request.Parts) ?? string.Empty);
            var tempDE05 = attributtoTo2.ToString();
            // DE05 joins 01.06 to 01.08; when all three are missing or whitespace, the literal "0"
            // is mapped instead.
            if(string.IsNullOrWhiteSpace(tempDE05))
            {
                tempDE05 = "0";
            }
            Map(tempDE05, "DE05", ref features);
            Map("02.01", request.Parts, "DE1.12", ref features, true);
            Map("02.02", request.Parts, "DE1.14", ref features, true);
            Map("03.01", request.Parts, "DE06", ref features, "0");
            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            // The surface keys DE4, DE5 and DE5.1 are separate strings from DE04 and DE05 above,
            // so neither overwrites the other.
            Map(surfaceOptions.Surface, "DE4", ref features);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref features);
                Map(surfaceOptions.GlossLevel, "DE5", ref features);
            }
            Map("06.01", request.Parts, "DE6", ref features, "0");
            // DE6.1 is built as 07.01, then a dash, then 07.02, then 07.03. A missing 07.02
            // becomes "0" and a missing 07.03 is dropped, so "A", null, null gives "A-0", and "A",
            // "1", "B" gives "A-1B".
            var attributtoTo3 = new StringBuilder();
            attributtoTo3.Append(GetErpAttributeValue("07.01", request.Parts, 
                true) + "-");
            attributtoTo3.Append(GetErpAttributeValue("07.02", request.Parts) ?? "0");
            attributtoTo3.Append(GetErpAttributeValue("07.03", request.Parts) ?? string.Empty);
            Map(attributtoTo3.ToString(), "DE6.1", ref features);
            return features;
        }
        /// <summary>
        /// Builds the NAK set; 01.06 falls back to "R" for DE04.
        /// </summary>
        private static Dictionary<string, string> Parse_NAK(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref features, true);
            Map("01.03", request.Parts, "DE03", ref features, "0");
            Map("01.06", request.Parts, "DE04", ref features, "R");
            Map("02.01", request.Parts, "DE1.10", ref features, true);
            Map("02.02", request.Parts, "DE1.11", ref features, true);
            Map("04.01", request.Parts, "DE3", ref features, "0");
            return features;
        }
        /// <summary>
        /// Builds the DEFMR set: DE05 is read from 01.03, and A10056 is fixed at "PM".
        /// </summary>
        private static Dictionary<string, string> Parse_DEFMR(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            Map("PM", "A10056", ref features);
            Map("01.03", request.Parts, "DE05", ref features, true);
            return features;
        }
        /// <summary>
        /// Builds the DEFMP set: DEFMR's two features plus DE08 and two size values.
        /// </summary>
        private static Dictionary<string, string> Parse_DEFMP(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            Map("PM", "A10056", ref features);
            Map("01.03", request.Parts, "DE05", ref features, true);
            Map("01.04", request.Parts, "DE08", ref features, true);
            Map("02.01", request.Parts, "DE1.10", ref features, true);
            Map("02.02", request.Parts, "DE1.11", ref features, true);
            return features;
        }
        /// <summary>
        /// A10056 is "COARSE" only when 01.01 is exactly "Coarse"; any other value, including
        /// missing, gives "PM".
        /// </summary>
        private static Dictionary<string, string> Parse_DEFMC2(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            Map(GetErpAttributeValue("01.01", request.Parts) == "Coarse"? "COARSE" : "PM", "A10056", ref features);
            Map("01.03", request.Parts, "DE05", ref features, true);
            Map("01.04", request.Parts, "DE08", ref features, true);
            Map("02.01", request.Parts, "DE1.14", ref features, true);
            return features;
        }
        /// <summary>
        /// Builds the grille set, mapping 09.01 to DE1.12 and 09.02 to DE1.11.
        /// </summary>
        private static Dictionary<string, string> Parse_GRILLE(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            Map("09.01", request.Parts, "DE1.12", ref features, true);
            Map("09.02", request.Parts, "DE1.11", ref features, true);
            return features;
        }

        /// <summary>
        /// Builds the CHDD set. Unlike the other 8- series, surface P1 adds only the RAL code, with
        /// no gloss level.
        /// </summary>
        private static Dictionary<string, string> Parse_CHDD(IParserInput request)
        {
            var features = new Dictionary<string, string>();
            Map("01.01", request.Parts, "8-TYP--1", ref features, "0");
            Map("01.02", request.Parts, "8-DD-TY1", ref features, true);
            Map("01.03", request.Parts, "8-DROSS2", ref features, true);
            Map("02.02", request.Parts, "8-DURCH2", ref features, true);
            Map("02.01", request.Parts, "8-ABMES2", ref features, false);
            var surfaceOptions = GetSurfaceOptions(request, "07.01", "07.02", 9010);
            Map(surfaceOptions.Surface, "8-OBERBH", ref features);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "8-OB---1", ref features);
            }
            return features;
        }
    }
}
