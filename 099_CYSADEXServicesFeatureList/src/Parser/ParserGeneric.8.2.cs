/*
 * Turns a parser request into a flat dictionary of feature names to values, with one private
 * static method per product variant. Each method starts from a new, empty dictionary and fills it
 * from dotted part codes in request.Parts through the Map and GetErpAttributeValue helpers, then
 * returns it; the methods share no state. Several variants read surface data through
 * GetSurfaceOptions and use its Surface value to decide which colour features are written. A few
 * variants rewrite values before mapping them: they swap codes, derive a frame count from a
 * prefix, or turn decimal commas into points.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Services.FeatureList.Parser
{
    public partial class ParserGeneric : ParserBase
    {
        #region Generic processCodes

        /// <summary>
        /// Builds the DEDID642 feature list. Besides direct part-to-feature mappings, it rewrites
        /// the 01.03 value, derives two features from 03.01, maps all three surface values without
        /// testing Surface, and writes A00149 and A00151 only when their parts hold non-blank text.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDID642(IParserInput request)
        {
            // The dictionary is passed by ref to every Map call in this method and returned
            // without further changes.
            var fl = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref fl, "0");
            Map("01.02", request.Parts, "DE02", ref fl, true);
            // The 01.03 value is read before mapping so that DB and DS can both become DA. Any
            // other value, for example DC, goes unchanged to DE03 through the overload of Map that
            // takes a ready value instead of a part code.
            string de03 = GetErpAttributeValue("01.03", request.Parts, true);
            if (de03 == "DB" || de03 == "DS")
            {
                de03 = "DA";
            }
            Map(de03, "DE03", ref fl);
            Map("01.04", request.Parts, "DE04", ref fl, true);
            Map("01.05", request.Parts, "DE05", ref fl, "0");
            Map("01.06", request.Parts, "DE07", ref fl, "0");
            Map("02.01", request.Parts, "DE1.12", ref fl, true);
            Map("02.02", request.Parts, "DE1.14", ref fl, true);
            Map("02.03", request.Parts, "DE1.10", ref fl, true);

            // One value feeds two features. With "2x120", I00103 becomes 2 and DE1.15 becomes
            // "120". With "120", I00103 becomes 1 and DE1.15 is still "120".
            string frameCount = GetErpAttributeValue("03.01", request.Parts, true);
            // The test is StartsWith("2x"), so only that exact prefix counts as two. Values such
            // as "3x120" or "2X120" give 1.
            int frameCountNumber = frameCount.StartsWith("2x") ? 2 : 1;
            Map(frameCountNumber.ToString(), "I00103", ref fl);
            // Count() on a string counts its characters, so this keeps the last three. A value of
            // exactly three characters is kept whole. A value shorter than three characters makes
            // Substring throw ArgumentOutOfRangeException.
            Map(frameCount.Substring(frameCount.Count() - 3), "DE1.15", ref fl);

            Map("04.01", request.Parts, "DE1.16", ref fl, false);

            // Surface data comes from parts 05.01 and 05.02, and 9010 is also passed in. Unlike
            // the variants that test Surface for P1, this one maps RalCode and GlossLevel whatever
            // the surface is.
            SurfaceOptions surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref fl);
            Map(surfaceOptions.RalCode, "DE5.1", ref fl);
            Map(surfaceOptions.GlossLevel, "DE5", ref fl);

            Map("06.01", request.Parts, "DE6.1", ref fl, false);
            Map("07.01", request.Parts, "A00147", ref fl, "0");
            Map("08.01", request.Parts, "A00148", ref fl, false);

            // A00149 is written only when 08.02 holds non-blank text, with decimal commas replaced
            // by points. For example, "12,5" becomes "12.5". A null, empty or whitespace-only
            // value skips this step, so A00149 is not written here.
            string a00149 = GetErpAttributeValue("08.02", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(a00149))
            {
                Map(a00149.Replace(',', '.'), "A00149", ref fl);
            }

            Map("09.01", request.Parts, "A00150", ref fl, false);

            // A00151 follows the same rule, reading from 09.02. For example, "0,75" becomes
            // "0.75", and blank input writes nothing.
            string a00151 = GetErpAttributeValue("09.02", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(a00151))
            {
                Map(a00151.Replace(',', '.'), "A00151", ref fl);
            }

            Map("10.01", request.Parts, "A00152", ref fl, "0");

            return fl;
        }

        /// <summary>
        /// Builds the DEDID604 feature list from header parts 01.01–01.05 and 02.01–02.02, then
        /// from the surface parts 05.01/05.02. DE5.1 and DE5 are written only when Surface equals
        /// P1, so for any other surface DE4 is the only surface feature. Parts 06.01 and 07.01 come
        /// last and are passed the string "0".
        /// </summary>
        private static Dictionary<string, string> Parse_DEDID604(IParserInput request)
        {
            var fl = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref fl, true);
            Map("01.02", request.Parts, "DE02", ref fl, true);
            Map("01.03", request.Parts, "DE03", ref fl, true);
            Map("01.04", request.Parts, "DE04", ref fl, true);
            Map("01.05", request.Parts, "DE07", ref fl, "0");
            Map("02.01", request.Parts, "DE1.12", ref fl, true);
            Map("02.02", request.Parts, "DE1.11", ref fl, true);

            SurfaceOptions surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref fl);
            // The comparison is ordinal and case-sensitive, so "p1" or a null Surface skips both
            // colour features.
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref fl);
                Map(surfaceOptions.GlossLevel, "DE5", ref fl);
            }

            Map("06.01", request.Parts, "DE6", ref fl, "0");
            Map("07.01", request.Parts, "DE6.1", ref fl, "0");

            return fl;
        }

        /// <summary>
        /// Builds the DEDID614 feature list. It differs from DEDID604 in reading the surface from
        /// 03.01/03.02, in adding DE1.15 from 02.03, and in appending the same A00147–A00152 block
        /// used by DEDID642, shifted to parts 04.01–08.01.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDID614(IParserInput request)
        {
            var fl = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref fl, "0");
            Map("01.02", request.Parts, "DE02", ref fl, true);
            Map("01.03", request.Parts, "DE03", ref fl, true);
            Map("01.04", request.Parts, "DE04", ref fl, true);
            Map("01.05", request.Parts, "DE07", ref fl, "0");
            Map("02.01", request.Parts, "DE1.12", ref fl, true);
            Map("02.02", request.Parts, "DE1.11", ref fl, true);
            Map("02.03", request.Parts, "DE1.15", ref fl, true);

            // The surface parts here are 03.01/03.02, not the 05.xx pair used by DEDID604.
            // Changing the part numbering of this variant means updating this call as well.
            SurfaceOptions surfaceOptions = GetSurfaceOptions(request, "03.01", "03.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref fl);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref fl);
                Map(surfaceOptions.GlossLevel, "DE5", ref fl);
            }

            Map("04.01", request.Parts, "DE6.1", ref fl, "0");
            Map("05.01", request.Parts, "A00147", ref fl, "0");
            Map("06.01", request.Parts, "A00148", ref fl, false);

            // A00149 from 06.02 and A00151 from 07.02 follow the DEDID642 rule. Blank values are
            // skipped, and otherwise commas become points, so "4,2" is stored as "4.2".
            string a00149 = GetErpAttributeValue("06.02", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(a00149))
            {
                Map(a00149.Replace(',', '.'), "A00149", ref fl);
            }

            Map("07.01", request.Parts, "A00150", ref fl, false);

            string a00151 = GetErpAttributeValue("07.02", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(a00151))
            {
                Map(a00151.Replace(',', '.'), "A00151", ref fl);
            }

            Map("08.01", request.Parts, "A00152", ref fl, "0");
            return fl;
        }

        /// <summary>
        /// Builds the short DEDID_R feature list: three header parts, DE1.15 from 02.01, the
        /// surface from 03.01/03.02 and DE6 from 04.01. Like DEDID642, it maps RalCode and
        /// GlossLevel without testing Surface for P1.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDID_R(IParserInput request)
        {
            var fl = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref fl, "0");
            Map("01.02", request.Parts, "DE02", ref fl, true);
            Map("01.03", request.Parts, "DE03", ref fl, true);
            Map("02.01", request.Parts, "DE1.15", ref fl, true);

            SurfaceOptions surfaceOptions = GetSurfaceOptions(request, "03.01", "03.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref fl);
            Map(surfaceOptions.RalCode, "DE5.1", ref fl);
            Map(surfaceOptions.GlossLevel, "DE5", ref fl);
            Map("04.01", request.Parts, "DE6", ref fl, "0");
            return fl;
        }

        /// <summary>
        /// Builds the DEDID_F feature list. It uses the I100xx and A100xx feature names for parts
        /// in groups 01 to 06 and reads only the listed parts, so 01.01, 01.04, 02.01 and 02.03 are
        /// not read. The surface comes from 09.01/09.02, and the colour features are written only
        /// for P1.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDID_F(IParserInput request)
        {
            var fl = new Dictionary<string, string>();
            Map("01.02", request.Parts, "I10020", ref fl, true);
            Map("01.03", request.Parts, "A10013", ref fl, true);
            Map("01.05", request.Parts, "A10072", ref fl, "0");
            Map("02.02", request.Parts, "I10002", ref fl, true);
            Map("02.04", request.Parts, "I10008", ref fl, true);
            Map("02.05", request.Parts, "I10028", ref fl, true);
            Map("04.01", request.Parts, "A10097", ref fl, "0");
            Map("06.01", request.Parts, "A10098", ref fl, "0");

            SurfaceOptions surfaceOptions = GetSurfaceOptions(request, "09.01", "09.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref fl);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref fl);
                Map(surfaceOptions.GlossLevel, "DE5", ref fl);
            }

            return fl;
        }

        /// <summary>
        /// Builds the DEDID_E2 feature list purely from direct mappings, with no surface step and
        /// no value rewriting. Parts 03.01 to 06.01 each map to one of A10073–A10076 and are passed
        /// the string "0".
        /// </summary>
        private static Dictionary<string, string> Parse_DEDID_E2(IParserInput request)
        {
            var fl = new Dictionary<string, string>();

            Map("01.02", request.Parts, "I10020", ref fl, true);
            Map("01.03", request.Parts, "A10013", ref fl, true);
            Map("01.04", request.Parts, "A10071", ref fl, "0");
            Map("01.06", request.Parts, "A10072", ref fl, "0");
            Map("02.01", request.Parts, "I10002", ref fl, true);
            Map("02.02", request.Parts, "I10021", ref fl, true);
            Map("02.03", request.Parts, "I10008", ref fl, true);
            Map("03.01", request.Parts, "A10073", ref fl, "0");
            Map("04.01", request.Parts, "A10074", ref fl, "0");
            Map("05.01", request.Parts, "A10075", ref fl, "0");
            Map("06.01", request.Parts, "A10076", ref fl, "0");
            Map("0", request.Parts, "A00147", ref fl, "0");

            return fl;
        }

        /// <summary>
        /// Builds the DEIDH feature list from parts 01.01–01.03 and 02.01, plus the surface from
        /// 05.01/05.02. DE5.1 and DE5 are written only when Surface equals P1.
        /// </summary>
        private static Dictionary<string, string> Parse_DEIDH(IParserInput request)
        {
            var fl = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref fl, true);
            Map("01.02", request.Parts, "DE02", ref fl, "0");
            Map("01.03", request.Parts, "DE03", ref fl, true);
            Map("02.01", request.Parts, "DE1.14", ref fl, true);

            SurfaceOptions surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref fl);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref fl);
                Map(surfaceOptions.GlossLevel, "DE5", ref fl);
            }

            return fl;
        }

        /// <summary>
        /// Builds the DEQLI feature list. The part and feature numbers do not line up one to one:
        /// 01.02 feeds DE03, 01.03 feeds DE05 and 01.04 feeds DE06. The surface features follow the
        /// P1 rule.
        /// </summary>
        private static Dictionary<string, string> Parse_DEQLI(IParserInput request)
        {
            var fl = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref fl, true);
            Map("01.02", request.Parts, "DE03", ref fl, true);
            Map("01.03", request.Parts, "DE05", ref fl, true);
            Map("01.04", request.Parts, "DE06", ref fl, "0");
            Map("02.01", request.Parts, "DE1.12", ref fl, true);
            Map("03.01", request.Parts, "DE2", ref fl, "0");

            SurfaceOptions surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref fl);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref fl);
                Map(surfaceOptions.GlossLevel, "DE5", ref fl);
            }

            return fl;
        }

        /// <summary>
        /// Builds the DEBID feature list, starting at part 01.02. Parts 01.02–01.05 map to
        /// DE01–DE04 in order, and the surface from 05.01/05.02 is written with the P1 rule before
        /// DE6 from 06.01.
        /// </summary>
        private static Dictionary<string, string> Parse_DEBID(IParserInput request)
        {
            var fl = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE01", ref fl, true);
            Map("01.03", request.Parts, "DE02", ref fl, true);
            Map("01.04", request.Parts, "DE03", ref fl, true);
            Map("01.05", request.Parts, "DE04", ref fl, true);
            Map("02.01", request.Parts, "DE1.12", ref fl, true);
            Map("02.02", request.Parts, "DE1.14", ref fl, true);
            Map("02.03", request.Parts, "DE1.15", ref fl, true);
            Map("03.01", request.Parts, "DE3", ref fl, "0");

            SurfaceOptions surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref fl);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref fl);
                Map(surfaceOptions.GlossLevel, "DE5", ref fl);
            }

            Map("06.01", request.Parts, "DE6", ref fl, "0");

            return fl;
        }

        /// <summary>
        /// Builds the DESAD feature list. It shares the A00112–A00124 block with the DESAB, DESAV
        /// and FSL variants but adds two conditions: A10101 depends on 01.01, and A00121 depends on
        /// 01.02. Part 01.01 is read twice, once through Map for DE01 and once directly for the HV
        /// test.
        /// </summary>
        private static Dictionary<string, string> Parse_DESAD(IParserInput request)
        {
            var fl = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref fl, "0");
            Map("01.02", request.Parts, "DE02", ref fl, "2");

            // The == comparison is ordinal and case-sensitive, so only an exact "HV" in 01.01 adds
            // A10101 from 01.03. "hv" or " HV" adds nothing.
            if (GetErpAttributeValue("01.01", request.Parts, false) == "HV")
            {
                Map("01.03", request.Parts, "A10101", ref fl, true);
            }

            Map("03.01", request.Parts, "A00112", ref fl, "C3");
            Map("04.01", request.Parts, "A00113", ref fl, true);
            Map("04.02", request.Parts, "A00114", ref fl, "0");
            Map("05.01", request.Parts, "A00115", ref fl, "0");
            Map("06.01", request.Parts, "A00116", ref fl, "0");
            Map("06.03", request.Parts, "A00118", ref fl, "0");

            // A00121 is skipped only when 01.02 is exactly "EH". Otherwise the 07.03 value is
            // mapped with commas turned into points, so "3,75" becomes "3.75".
            if (GetErpAttributeValue("01.02", request.Parts, false) != "EH")
            {
                Map(GetErpAttributeValue("07.03", request.Parts, true).Replace(",", "."), "A00121", ref fl);
            }

            // Here the test is IsNullOrEmpty rather than the IsNullOrWhiteSpace used by the DEDID
            // variants. A whitespace-only 08.03 value is still mapped, while null or empty skips
            // A00124.
            string a00124 = GetErpAttributeValue("08.03", request.Parts, false);
            if (!string.IsNullOrEmpty(a00124))
            {
                a00124 = a00124.Replace(",", ".");
                Map(a00124, "A00124", ref fl);
            }

            return fl;
        }

        /// <summary>
        /// Builds the DESAB feature list. It matches DESAD without the HV and EH conditions, so
        /// A10101 is never written and A00121 is mapped on every call. It passes "KL" for 01.05 and
        /// "R" for 03.01.
        /// </summary>
        private static Dictionary<string, string> Parse_DESAB(IParserInput request)
        {
            var fl = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref fl, "0");
            Map("01.02", request.Parts, "DE02", ref fl, true);
            Map("01.05", request.Parts, "DE03", ref fl, "KL");
            Map("03.01", request.Parts, "A00112", ref fl, "R");
            Map("04.01", request.Parts, "A00113", ref fl, true);
            Map("04.02", request.Parts, "A00114", ref fl, "0");
            Map("05.01", request.Parts, "A00115", ref fl, "0");
            Map("06.01", request.Parts, "A00116", ref fl, "0");
            Map("06.03", request.Parts, "A00118", ref fl, "0");
            // The 07.03 value goes through Replace before mapping, so "1,5" is stored under A00121
            // as "1.5".
            Map(GetErpAttributeValue("07.03", request.Parts, true).Replace(",", "."), "A00121", ref fl);

            // Same A00124 rule as DESAD: an empty or null 08.03 value is skipped, and a
            // whitespace-only one is kept.
            string a00124 = GetErpAttributeValue("08.03", request.Parts, false);
            if (!string.IsNullOrEmpty(a00124))
            {
                a00124 = a00124.Replace(",", ".");
                Map(a00124, "A00124", ref fl);
            }

            return fl;
        }

        /// <summary>
        /// Builds the DESAV feature list. It matches DESAB except that 01.02 and 01.05 are passed
        /// "2" and "KM", and it adds DE1.11 and DE1.12 from 02.01 and 02.02.
        /// </summary>
        private static Dictionary<string, string> Parse_DESAV(IParserInput request)
        {
            var fl = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref fl, "0");
            Map("01.02", request.Parts, "DE02", ref fl, "2");
            Map("01.05", request.Parts, "DE03", ref fl, "KM");
            Map("02.01", request.Parts, "DE1.11", ref fl, true);
            Map("02.02", request.Parts, "DE1.12", ref fl, true);
            Map("03.01", request.Parts, "A00112", ref fl, "R");
            Map("04.01", request.Parts, "A00113", ref fl, true);
            Map("04.02", request.Parts, "A00114", ref fl, "0");
            Map("05.01", request.Parts, "A00115", ref fl, "0");
            Map("06.01", request.Parts, "A00116", ref fl, "0");
            Map("06.03", request.Parts, "A00118", ref fl, "0");
            Map(GetErpAttributeValue("07.03", request.Parts, true).Replace(",", "."), "A00121", ref fl);

            // A00124 follows the same IsNullOrEmpty check and comma replacement used in the other
            // SA variants.
            string a00124 = GetErpAttributeValue("08.03", request.Parts, false);
            if (!string.IsNullOrEmpty(a00124))
            {
                a00124 = a00124.Replace(",", ".");
                Map(a00124, "A00124", ref fl);
            }

            return fl;
        }

        /// <summary>
        /// Builds the FSL_U_ZAS feature list. It writes no DE01 and starts with DE02 from 01.02,
        /// passed "4", and DE03 from 01.03. It then adds the shared A00112–A00124 block with "C3"
        /// passed for 03.01 and A00121 mapped unconditionally.
        /// </summary>
        private static Dictionary<string, string> Parse_FSL_U_ZAS(IParserInput request)
        {
            var fl = new Dictionary<string, string>();
            Map("01.02", request.Parts, "DE02", ref fl, "4");
            Map("01.03", request.Parts, "DE03", ref fl, true);
            Map("03.01", request.Parts, "A00112", ref fl, "C3");
            Map("04.01", request.Parts, "A00113", ref fl, true);
            Map("04.02", request.Parts, "A00114", ref fl, "0");
            Map("05.01", request.Parts, "A00115", ref fl, "0");
            Map("06.01", request.Parts, "A00116", ref fl, "0");
            Map("06.03", request.Parts, "A00118", ref fl, "0");
            Map(GetErpAttributeValue("07.03", request.Parts, true).Replace(",", "."), "A00121", ref fl);

            string a00124 = GetErpAttributeValue("08.03", request.Parts, false);
            if (!string.IsNullOrEmpty(a00124))
            {
                a00124 = a00124.Replace(",", ".");
                Map(a00124, "A00124", ref fl);
            }

            return fl;
        }

        /// <summary>
        /// Builds the FSL_V_ZAB_SEK feature list. It is the FSL_U_ZAS mapping without DE03, so
        /// 01.03 is not read.
        /// </summary>
        private static Dictionary<string, string> Parse_FSL_V_ZAB_SEK(IParserInput request)
        {
            var fl = new Dictionary<string, string>();
            Map("01.02", request.Parts, "DE02", ref fl, "4");
            Map("03.01", request.Parts, "A00112", ref fl, "C3");
            Map("04.01", request.Parts, "A00113", ref fl, true);
            Map("04.02", request.Parts, "A00114", ref fl, "0");
            Map("05.01", request.Parts, "A00115", ref fl, "0");
            Map("06.01", request.Parts, "A00116", ref fl, "0");
            Map("06.03", request.Parts, "A00118", ref fl, "0");
            Map(GetErpAttributeValue("07.03", request.Parts, true).Replace(",", "."), "A00121", ref fl);

            string a00124 = GetErpAttributeValue("08.03", request.Parts, false);
            if (!string.IsNullOrEmpty(a00124))
            {
                a00124 = a00124.Replace(",", ".");
                Map(a00124, "A00124", ref fl);
            }

            return fl;
        }

        /// <summary>
        /// Builds the FSL_B_ZAB_SEK feature list. It differs from FSL_V_ZAB_SEK by passing "R"
        /// rather than "C3" for 03.01 and by also mapping 06.02 to A00117. It is the only variant
        /// here that fills A00117.
        /// </summary>
        private static Dictionary<string, string> Parse_FSL_B_ZAB_SEK(IParserInput request)
        {
            var fl = new Dictionary<string, string>();
            Map("01.02", request.Parts, "DE02", ref fl, "4");
            Map("03.01", request.Parts, "A00112", ref fl, "R");
            Map("04.01", request.Parts, "A00113", ref fl, true);
            Map("04.02", request.Parts, "A00114", ref fl, "0");
            Map("05.01", request.Parts, "A00115", ref fl, "0");
            Map("06.01", request.Parts, "A00116", ref fl, "0");
            Map("06.02", request.Parts, "A00117", ref fl, "0");
            Map("06.03", request.Parts, "A00118", ref fl, "0");
            Map(GetErpAttributeValue("07.03", request.Parts, true).Replace(",", "."), "A00121", ref fl);

            // A00124 uses the same rule as the other FSL and SA variants: it is skipped only when
            // null or empty, and commas become points.
            string a00124 = GetErpAttributeValue("08.03", request.Parts, false);
            if (!string.IsNullOrEmpty(a00124))
            {
                a00124 = a00124.Replace(",", ".");
                Map(a00124, "A00124", ref fl);
            }

            return fl;
        }

        /// <summary>
        /// Builds the DEJZ_HL feature list. Header parts 01.03–01.06 map to DE02–DE05, dimensions
        /// 02.01/02.02 map to DE1.10/DE1.11, and parts 03.01–05.01 map to DE2.1, DE3 and DE30. The
        /// surface step differs from the DEDID variants: GlossLevel is never mapped.
        /// </summary>
        private static Dictionary<string, string> Parse_DEJZ_HL(IParserInput request)
        {
            var fl = new Dictionary<string, string>();
            Map("01.03", request.Parts, "DE02", ref fl, "0");
            Map("01.04", request.Parts, "DE03", ref fl, "0");
            Map("01.05", request.Parts, "DE04", ref fl, "0");
            Map("02.01", request.Parts, "DE1.10", ref fl, true);
            Map("02.02", request.Parts, "DE1.11", ref fl, true);
            Map("01.06", request.Parts, "DE05", ref fl, "R");
            Map("03.01", request.Parts, "DE2.1", ref fl, "0");
            Map("04.01", request.Parts, "DE3", ref fl, "0");
            Map("05.01", request.Parts, "DE30", ref fl, "NC");

            SurfaceOptions surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref fl);

            // A PS surface adds the literal "NCS" under DE5.0. P1 instead adds RalCode under
            // DE5.1. Since Surface holds one value, at most one of the two is written, and any
            // other surface leaves only DE4.
            if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref fl);
            }

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref fl);
            }

            return fl;
        }

        /// <summary>
        /// Builds the DEJZ_AL feature list. No 01.xx part is read, and DE02 is set from a literal.
        /// Part 04.01 is passed "Z00" rather than "0", and the surface handling is the same PS/P1
        /// split as DEJZ_HL.
        /// </summary>
        private static Dictionary<string, string> Parse_DEJZ_AL(IParserInput request)
        {
            var fl = new Dictionary<string, string>();
            // This three-argument overload stores the literal "0" under DE02 instead of reading a
            // part.
            Map("0", "DE02", ref fl);

            Map("02.01", request.Parts, "DE1.10", ref fl, true);
            Map("02.02", request.Parts, "DE1.11", ref fl, true);
            Map("03.01", request.Parts, "DE2.1", ref fl, "0");
            Map("04.01", request.Parts, "DE3", ref fl, "Z00");
            Map("05.01", request.Parts, "DE30", ref fl, "NC");

            SurfaceOptions surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref fl);

            // Same surface split as DEJZ_HL: "NCS" under DE5.0 for PS, RalCode under DE5.1 for P1,
            // and only DE4 otherwise.
            if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref fl);
            }

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref fl);
            }

            return fl;
        }

        /// <summary>
        /// Builds the DEJZ_HL_AL feature list. It maps the same parts to the same features with the
        /// same literals as Parse_DEJZ_AL, so a change to one mapping probably needs repeating in
        /// the other.
        /// </summary>
        private static Dictionary<string, string> Parse_DEJZ_HL_AL(IParserInput request)
        {
            var fl = new Dictionary<string, string>();
            Map("0", "DE02", ref fl);
            Map("02.01", request.Parts, "DE1.10", ref fl, true);
            Map("02.02", request.Parts, "DE1.11", ref fl, true);
            Map("03.01", request.Parts, "DE2.1", ref fl, "0");
            Map("04.01", request.Parts, "DE3", ref fl, "Z00");
            Map("05.01", request.Parts, "DE30", ref fl, "NC");

            SurfaceOptions surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref fl);

            if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref fl);
            }

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref fl);
            }

            return fl;
        }

        /// <summary>
        /// Builds the DEJZ_LL feature list. It uses different feature names from DEJZ_HL:
        /// dimensions 02.01/02.02 go to DE1.20/DE1.21, and 01.05/01.06 go to DE05/DE06 instead of
        /// DE04/DE05. It writes no DE04.
        /// </summary>
        private static Dictionary<string, string> Parse_DEJZ_LL(IParserInput request)
        {
            var fl = new Dictionary<string, string>();
            Map("01.03", request.Parts, "DE02", ref fl, "0");
            Map("01.04", request.Parts, "DE03", ref fl, "0");
            Map("01.05", request.Parts, "DE05", ref fl, "0");
            Map("02.01", request.Parts, "DE1.20", ref fl, true);
            Map("02.02", request.Parts, "DE1.21", ref fl, true);
            Map("01.06", request.Parts, "DE06", ref fl, "R");
            Map("03.01", request.Parts, "DE2.1", ref fl, "0");
            Map("04.01", request.Parts, "DE3", ref fl, "0");
            Map("05.01", request.Parts, "DE30", ref fl, "NC");

            // The surface handling is the same PS/P1 split as DEJZ_HL, and no GlossLevel is
            // mapped.
            SurfaceOptions surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref fl);

            if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref fl);
            }

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref fl);
            }

            return fl;
        }

        /// <summary>
        /// Builds the DEJZ_LL_AL feature list. It matches DEJZ_AL, with DE02 fixed to "0" and
        /// dimensions under DE1.10/DE1.11, except that 04.01 is passed "0" instead of "Z00".
        /// </summary>
        private static Dictionary<string, string> Parse_DEJZ_LL_AL(IParserInput request)
        {
            var fl = new Dictionary<string, string>();
            Map("0", "DE02", ref fl);
            Map("02.01", request.Parts, "DE1.10", ref fl, true);
            Map("02.02", request.Parts, "DE1.11", ref fl, true);
            Map("03.01", request.Parts, "DE2.1", ref fl, "0");
            Map("04.01", request.Parts, "DE3", ref fl, "0");
            Map("05.01", request.Parts, "DE30", ref fl, "NC");

            SurfaceOptions surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref fl);

            if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref fl);
            }

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref fl);
            }

            return fl;
        }

        /// <summary>
        /// Builds the DEJZ_LL_A2 feature list. It is the DEJZ_HL mapping without 01.05, so DE04 is
        /// not written, while 01.06 still goes to DE05.
        /// </summary>
        private static Dictionary<string, string> Parse_DEJZ_LL_A2(IParserInput request)
        {
            var fl = new Dictionary<string, string>();
            Map("01.03", request.Parts, "DE02", ref fl, "0");
            Map("01.04", request.Parts, "DE03", ref fl, "0");
            Map("02.01", request.Parts, "DE1.10", ref fl, true);
            Map("02.02", request.Parts, "DE1.11", ref fl, true);
            Map("01.06", request.Parts, "DE05", ref fl, "R");
            Map("03.01", request.Parts, "DE2.1", ref fl, "0");
            Map("04.01", request.Parts, "DE3", ref fl, "0");
            Map("05.01", request.Parts, "DE30", ref fl, "NC");

            // The surface handling follows the PS/P1 split used by the other DEJZ variants.
            SurfaceOptions surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref fl);

            if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref fl);
            }

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref fl);
            }

            return fl;
        }

        /// <summary>
        /// Builds the DEJZ_S feature list. Its part-to-feature mappings, literals and surface
        /// handling are the same as Parse_DEJZ_HL.
        /// </summary>
        private static Dictionary<string, string> Parse_DEJZ_S(IParserInput request)
        {
            var fl = new Dictionary<string, string>();
            Map("01.03", request.Parts, "DE02", ref fl, "0");
            Map("01.04", request.Parts, "DE03", ref fl, "0");
            Map("01.05", request.Parts, "DE04", ref fl, "0");
            Map("02.01", request.Parts, "DE1.10", ref fl, true);
            Map("02.02", request.Parts, "DE1.11", ref fl, true);
            Map("01.06", request.Parts, "DE05", ref fl, "R");
            Map("03.01", request.Parts, "DE2.1", ref fl, "0");
            Map("04.01", request.Parts, "DE3", ref fl, "0");
            Map("05.01", request.Parts, "DE30", ref fl, "NC");

            // For PS, DE4 holds the surface and DE5.0 holds "NCS". For P1, DE5.1 holds RalCode.
            SurfaceOptions surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref fl);

            if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref fl);
            }

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref fl);
            }

            return fl;
        }

        /// <summary>
        /// Builds the DEJZ_P feature list. Its mappings and surface handling are the same as
        /// Parse_DEJZ_HL and Parse_DEJZ_S, so the three methods change together when this layout
        /// changes.
        /// </summary>
        private static Dictionary<string, string> Parse_DEJZ_P(IParserInput request)
        {
            var fl = new Dictionary<string, string>();
            Map("01.03", request.Parts, "DE02", ref fl, "0");
            Map("01.04", request.Parts, "DE03", ref fl, "0");
            Map("01.05", request.Parts, "DE04", ref fl, "0");
            Map("02.01", request.Parts, "DE1.10", ref fl, true);
            Map("02.02", request.Parts, "DE1.11", ref fl, true);
            Map("01.06", request.Parts, "DE05", ref fl, "R");
            Map("03.01", request.Parts, "DE2.1", ref fl, "0");
            Map("04.01", request.Parts, "DE3", ref fl, "0");
            Map("05.01", request.Parts, "DE30", ref fl, "NC");

            SurfaceOptions surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref fl);

            // As in the other DEJZ variants, only PS and P1 add a colour feature, and GlossLevel
            // is left out.
            if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref fl);
            }

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref fl);
            }

            return fl;
        }
        #endregion
    }
}
