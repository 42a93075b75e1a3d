/*
 * Turns a parsed product request into a flat dictionary of feature codes, with one private static
 * Parse_ method per product family. Each method creates its own Dictionary<string, string>, copies
 * selected entries of request.Parts into target keys through the Map overloads (the dictionary is
 * passed by ref), and returns it. Most methods also call GetSurfaceOptions with two part keys and
 * a number. They write the resulting Surface to a DE4-style key and add RalCode and GlossLevel
 * under conditions that differ per method. A few methods first derive values from the series name,
 * a division line type, which parts are present, or machining and bend text. The methods keep no
 * fields of their own, so each call depends only on the request passed in.
 */
using NLog;
using System;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Services.FeatureList.Parser
{
    public partial class ParserGeneric : ParserBase
    {
        /// <summary>
        /// Copies three parts (07.06, 09.01, 09.02) into DE01, DE1.12 and DE1.11, passing true as
        /// Map's final argument, then appends the common surface block.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVAT_EF(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("07.06", request.Parts, "DE01", ref transformations, true);
            Map("09.01", request.Parts, "DE1.12", ref transformations, true);
            Map("09.02", request.Parts, "DE1.11", ref transformations, true);

            // Common surface block, repeated in most methods below: GetSurfaceOptions reads the
            // two given part keys (here 12.01 and 12.02) with 9010 as its number. Surface goes to
            // DE4, but DE5.1 (RalCode) and DE5 (GlossLevel) are written only when Surface is "P1".
            // A "P1" surface yields three keys; any other surface yields DE4 alone.
            var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref transformations);
            if (surfaceOptions.Surface == "P1") // Spraying Colour (Multi-Part)
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref transformations);
                Map(surfaceOptions.GlossLevel, "DE5", ref transformations);
            }
            return transformations;
        }

        /// <summary>
        /// Same shape as the DE families but with ES-prefixed target keys; the one computed key,
        /// ES3, depends on the division line type read from part 02.03.
        /// </summary>
        private static Dictionary<string, string> Parse_ESXGM(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("02.01", request.Parts, "ES07", ref transformations, true);
            Map("02.02", request.Parts, "ES11", ref transformations, true);
            Map("02.03", request.Parts, "ES15", ref transformations, "W");
            // Reads part 02.03 again, the same part that was just mapped to ES15, passing the same
            // "W" argument; the branches below use the returned text.
            var divisionLineType = GetErpAttributeValue("02.03", request.Parts, "W");
            // Decision table for ES3. A null, empty or "W" value gives "0". "S" gives the literal
            // "CF". "H" copies part 02.04 with "HS". "M", "L", "A" or "C" copies 02.04 with "VS".
            // Any other value copies 02.04 with true. For example, a type of "L" takes the "VS"
            // branch.
            if (string.IsNullOrEmpty(divisionLineType) || divisionLineType == "W")
            {
                Map("0", "ES3", ref transformations);
            }
            else if (divisionLineType == "S")
            {
                Map("CF", "ES3", ref transformations);
            }
            else if (divisionLineType == "H")
            {
                Map("02.04", request.Parts, "ES3", ref transformations, "HS");
            }
            else if (new List<string>() { "M", "L", "A", "C" }.Contains(divisionLineType))
            {
                Map("02.04", request.Parts, "ES3", ref transformations, "VS");
            }
            else
            {
                Map("02.04", request.Parts, "ES3", ref transformations, true);
            }
            // These three copies come after ES3 is settled. Each writes its own target key, so
            // their position does not affect the branch above.
            Map("09.01", request.Parts, "ES1.12", ref transformations, true);
            Map("09.02", request.Parts, "ES1.11", ref transformations, true);
            Map("07.06", request.Parts, "ES01", ref transformations, true);
            Map("10.01", request.Parts, "ES2", ref transformations, "0");

            // Same surface block as in Parse_DEVAT_EF, written to ES4, ES5.1 and ES5 instead of
            // the DE keys.
            var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
            Map(surfaceOptions.Surface, "ES4", ref transformations);
            if (surfaceOptions.Surface == "P1") // Spraying Colour (Multi-Part)
            {
                Map(surfaceOptions.RalCode, "ES5.1", ref transformations);
                Map(surfaceOptions.GlossLevel, "ES5", ref transformations);
            }
            return transformations;
        }

        /// <summary>
        /// Handles two grille series. DE09 is set from the series, then a main surface is added,
        /// and for the cover series a second surface goes into a-suffixed keys.
        /// </summary>
        private static Dictionary<string, string> Parse_DEX_GRILLE(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            // ToUpperInvariant makes the series match case-insensitive, so "x-grille-basic-2014"
            // counts as the basic grille. A null Serie throws here, before any mapping happens.
            var isBasicGrille = request.Serie.ToUpperInvariant() == "X-GRILLE-BASIC-2014";
            var isGrilleCover = request.Serie.ToUpperInvariant() == "X-GRILLE-COVER-2014";
            // The two flags compare against different strings, so they can never both be true. The
            // else branch therefore catches a series that matches neither, and throws
            // NotSupportedException before anything is returned.
            if (isBasicGrille && !isGrilleCover)
            {
                Map("BASIC", "DE09", ref transformations);
            }
            else if (!isBasicGrille && isGrilleCover)
            {
                Map("COVER", "DE09", ref transformations);
            }
            else
            {
                throw new NotSupportedException();
            }
            Map("07.06", request.Parts, "DE01", ref transformations, true);
            Map("09.01", request.Parts, "DE1.12", ref transformations, true);
            Map("09.02", request.Parts, "DE1.11", ref transformations, true);
            // Parts 10.01 and 11.01 pass "0" as the final argument, while the three copies above
            // pass true.
            Map("10.01", request.Parts, "DE2", ref transformations, "0");
            Map("11.01", request.Parts, "DE3", ref transformations, "0");

            var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
            // A P1 surface with RalCode "9005" writes only DE4 = "0" and leaves out DE5 and DE5.1.
            // Every other combination writes all three keys, even when Surface is not "P1". This
            // differs from the common surface block, which adds ral and gloss only for P1.
            if (surfaceOptions.Surface == "P1" && surfaceOptions.RalCode == "9005") // Black
            {
                Map("0", "DE4", ref transformations);
            }
            else
            {
                Map(surfaceOptions.Surface, "DE4", ref transformations);
                Map(surfaceOptions.GlossLevel, "DE5", ref transformations);
                Map(surfaceOptions.RalCode, "DE5.1", ref transformations);
            }

            // Only the cover series reads the second surface. It comes from parts 13.01 and 13.02,
            // with 9006 passed as the number, and is written to DE4a, DE5a and DE5.1a.
            if (isGrilleCover)
            {
                var surfaceOptionsChild = GetSurfaceOptions(request, "13.01", "13.02", 9006);
                // This mirrors the black check above but tests "P2" with "9006". That pair writes
                // only DE4a = "0"; any other pair writes all three a-suffixed keys.
                if (surfaceOptionsChild.Surface == "P2" && surfaceOptionsChild.RalCode == "9006") // Silver
                {

                    Map("0", "DE4a", ref transformations);
                }
                else
                {
                    Map(surfaceOptionsChild.Surface, "DE4a", ref transformations);
                    Map(surfaceOptionsChild.GlossLevel, "DE5a", ref transformations);
                    Map(surfaceOptionsChild.RalCode, "DE5.1a", ref transformations);
                }
            }
            return transformations;
        }

        /// <summary>
        /// Covers three dimension-style parts under 01.xx and two under 02.xx. The surface block
        /// here reads parts 05.01 and 05.02 rather than 12.xx.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDUK(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref transformations, true);
            Map("01.02", request.Parts, "DE02", ref transformations, "0");
            Map("01.03", request.Parts, "DE03", ref transformations, "0");
            Map("02.01", request.Parts, "DE1.14", ref transformations, true);
            Map("02.02", request.Parts, "DE1.15", ref transformations, "0");

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref transformations);
            if (surfaceOptions.Surface == "P1") // Spraying Colour (Multi-Part)
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref transformations);
                Map(surfaceOptions.GlossLevel, "DE5", ref transformations);
            }
            return transformations;
        }

        /// <summary>
        /// No surface lookup: part 05.01 is copied straight into DE4 with "0", so DE5 and DE5.1 are
        /// never produced for this family.
        /// </summary>
        private static Dictionary<string, string> Parse_DETJN(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref transformations, "0");
            Map("01.02", request.Parts, "DE03", ref transformations, "0");
            Map("02.01", request.Parts, "DE1.14", ref transformations, true);
            Map("02.02", request.Parts, "DE1.15", ref transformations, "0");
            Map("03.01", request.Parts, "DE2", ref transformations, "0");
            Map("04.01", request.Parts, "DE3", ref transformations, "0");
            Map("05.01", request.Parts, "DE4", ref transformations, "0");
            return transformations;
        }

        /// <summary>
        /// Two direct copies into DE1.10 and DE1.14 plus the 05.xx surface block. Parse_DEQLF below
        /// is the same except that it also copies 01.02 into DE02.
        /// </summary>
        private static Dictionary<string, string> Parse_DEQLE(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref transformations, true);
            Map("02.01", request.Parts, "DE1.10", ref transformations, true);
            Map("02.02", request.Parts, "DE1.14", ref transformations, true);

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref transformations);
            if (surfaceOptions.Surface == "P1") // Spraying Colour (Multi-Part)
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref transformations);
                Map(surfaceOptions.GlossLevel, "DE5", ref transformations);
            }
            return transformations;
        }

        private static Dictionary<string, string> Parse_DEQLF(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref transformations, true);
            Map("01.02", request.Parts, "DE02", ref transformations, true);
            Map("02.01", request.Parts, "DE1.10", ref transformations, true);
            Map("02.02", request.Parts, "DE1.14", ref transformations, true);

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref transformations);
            if (surfaceOptions.Surface == "P1") // Spraying Colour (Multi-Part)
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref transformations);
                Map(surfaceOptions.GlossLevel, "DE5", ref transformations);
            }
            return transformations;
        }

        /// <summary>
        /// Part 01.01 passes "360" as Map's final argument, unlike the "0" or true used elsewhere
        /// in this method. Note that 01.03 and 01.04 go to DE04 and DE05, skipping DE03.
        /// </summary>
        private static Dictionary<string, string> Parse_DEQLV(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref transformations, "360");
            Map("01.02", request.Parts, "DE02", ref transformations, true);
            Map("01.03", request.Parts, "DE04", ref transformations, "0");
            Map("01.04", request.Parts, "DE05", ref transformations, "0");
            Map("02.01", request.Parts, "DE1.14", ref transformations, true);
            Map("02.02", request.Parts, "DE1.11", ref transformations, true);
            Map("03.01", request.Parts, "DE2", ref transformations, "0");

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref transformations);
            if (surfaceOptions.Surface == "P1") // Spraying Colour (Multi-Part)
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref transformations);
                Map(surfaceOptions.GlossLevel, "DE5", ref transformations);
            }
            return transformations;
        }

        /// <summary>
        /// Parse_DEQSH and Parse_DEISH below have identical bodies: DE01, DE1.14 and DE3 from parts
        /// 01.01, 02.01 and 03.01, plus the 05.xx surface block.
        /// </summary>
        private static Dictionary<string, string> Parse_DEQSH(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref transformations, "0");
            Map("02.01", request.Parts, "DE1.14", ref transformations, true);
            Map("03.01", request.Parts, "DE3", ref transformations, "0");

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref transformations);
            if (surfaceOptions.Surface == "P1") // Spraying Colour (Multi-Part)
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref transformations);
                Map(surfaceOptions.GlossLevel, "DE5", ref transformations);
            }
            return transformations;
        }

        private static Dictionary<string, string> Parse_DEISH(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref transformations, "0");
            Map("02.01", request.Parts, "DE1.14", ref transformations, true);
            Map("03.01", request.Parts, "DE3", ref transformations, "0");

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref transformations);
            if (surfaceOptions.Surface == "P1") // Spraying Colour (Multi-Part)
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref transformations);
                Map(surfaceOptions.GlossLevel, "DE5", ref transformations);
            }
            return transformations;
        }

        /// <summary>
        /// Parse_DELVS and Parse_DEZ_LVS below are identical. Each copies only part 02.01 into
        /// DE1.14 before the 05.xx surface block, so a P1 surface yields four keys in total.
        /// </summary>
        private static Dictionary<string, string> Parse_DELVS(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("02.01", request.Parts, "DE1.14", ref transformations, true);

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref transformations);
            if (surfaceOptions.Surface == "P1") // Spraying Colour (Multi-Part)
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref transformations);
                Map(surfaceOptions.GlossLevel, "DE5", ref transformations);
            }
            return transformations;
        }

        private static Dictionary<string, string> Parse_DEZ_LVS(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("02.01", request.Parts, "DE1.14", ref transformations, true);

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref transformations);
            if (surfaceOptions.Surface == "P1") // Spraying Colour (Multi-Part)
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref transformations);
                Map(surfaceOptions.GlossLevel, "DE5", ref transformations);
            }
            return transformations;
        }

        private static Dictionary<string, string> Parse_DECHS(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("01.01", request.Parts, "FA0126", ref transformations, true);
            Map("01.02", request.Parts, "I10005", ref transformations, true);
            Map("01.03", request.Parts, "A10035", ref transformations, true);
            Map("02.01", request.Parts, "I10002", ref transformations, true);
            Map("02.04", request.Parts, "I10008", ref transformations, true);
            Map("02.05", request.Parts, "FI0122", ref transformations, true);
            Map("03.01", request.Parts, "I10009", ref transformations, true);
            Map("03.02", request.Parts, "A10040", ref transformations, "0");
            Map("03.03", request.Parts, "A10041", ref transformations, "0");
            Map("09.01", request.Parts, "FA0147", ref transformations, "0");
            Map("10.01", request.Parts, "A10044", ref transformations, "0");
            Map("04.01", request.Parts, "A10042", ref transformations, true);
            Map("13.01", request.Parts, "FA0143", ref transformations, "0");

            // Shape (ZAFCU)
            Map("12.01", request.Parts, "DE4", ref transformations, "0");
            // Part 12.01 has just been copied into DE4 directly. This lookup reads it again with
            // 12.02 and 9016, and for a P1 surface adds only DE5.1, never DE5.
            var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9016);
            if (surfaceOptions.Surface == "P1") // Spraying Colour (Multi-Part)
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref transformations);
            }

            // Copied after the surface lookup; A10046 comes from part 06.01 with "0".
            Map("06.01", request.Parts, "A10046", ref transformations, "0");
            return transformations;
        }

        /// <summary>
        /// Writes FA0108, FI0116, FA0201, FI0131, FA0206, FA0194 and FA0195, the same target codes
        /// as Parse_ZARCV below but from different part keys. It adds FA0134 and FA0203.
        /// </summary>
        private static Dictionary<string, string> Parse_ZADCV(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("01.02", request.Parts, "FA0134", ref transformations, true);
            Map("01.03", request.Parts, "FA0203", ref transformations, "0");
            Map("02.01", request.Parts, "FA0108", ref transformations, "0");
            Map("04.01", request.Parts, "FI0116", ref transformations, true);
            Map("03.01", request.Parts, "FA0201", ref transformations, true);
            Map("05.01", request.Parts, "FI0131", ref transformations, true);
            Map("07.01", request.Parts, "FA0206", ref transformations, true);
            Map("09.01", request.Parts, "FA0194", ref transformations, true);
            Map("09.02", request.Parts, "FA0195", ref transformations, "0");
            return transformations;
        }

        /// <summary>
        /// Shares seven target codes with Parse_ZADCV but reads them from other parts, and adds
        /// FA0207. FA0201 here passes "0" where Parse_ZADCV passes true.
        /// </summary>
        private static Dictionary<string, string> Parse_ZARCV(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("01.01", request.Parts, "FA0108", ref transformations, "0");
            Map("01.03", request.Parts, "FI0116", ref transformations, true);
            Map("06.01", request.Parts, "FA0201", ref transformations, "0");
            Map("04.02", request.Parts, "FI0131", ref transformations, true);
            Map("08.01", request.Parts, "FA0206", ref transformations, true);
            Map("03.01", request.Parts, "FA0207", ref transformations, "0");
            Map("07.01", request.Parts, "FA0194", ref transformations, true);
            Map("07.02", request.Parts, "FA0195", ref transformations, "0");

            return transformations;
        }

        /// <summary>
        /// Copies eleven parts into FA and FI codes, then writes two surfaces: a center one into
        /// DE4/DE5/DE5.1 and an outer one into the a-suffixed keys.
        /// </summary>
        private static Dictionary<string, string> Parse_DECHM(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("01.01", request.Parts, "FA0190", ref transformations, true);
            Map("01.03", request.Parts, "FA0191", ref transformations, true);
            Map("02.01", request.Parts, "FI0109", ref transformations, true);
            Map("02.03", request.Parts, "FI0131", ref transformations, true);
            Map("02.04", request.Parts, "FI0132", ref transformations, true);
            Map("03.01", request.Parts, "FI0130", ref transformations, true);
            Map("03.02", request.Parts, "FA0192", ref transformations, "0");
            Map("03.03", request.Parts, "FA0193", ref transformations, "0");
            Map("09.01", request.Parts, "FA0147", ref transformations, "0");
            // Part 04.01 passes "HR" as the final Map argument.
            Map("04.01", request.Parts, "FA0194", ref transformations, "HR");
            Map("13.01", request.Parts, "FA0143", ref transformations, "0");

            // Center Surface
            var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
            // The center surface follows the common block: DE5.1 and DE5 are added only for "P1".
            Map(surfaceOptions.Surface, "DE4", ref transformations);
            if (surfaceOptions.Surface == "P1") // Spraying Colour (Multi-Part)
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref transformations);
                Map(surfaceOptions.GlossLevel, "DE5", ref transformations);
            }

            // Outer Surface
            var surfaceOptionsInner = GetSurfaceOptions(request, "14.01", "14.02", 9010);
            // The outer surface comes from parts 14.01 and 14.02 with 9010 and always sets DE4a.
            Map(surfaceOptionsInner.Surface, "DE4a", ref transformations);
            // The a-suffixed ral and gloss are added only when the outer surface is "P2", whereas
            // the center block tests "P1". A P1 outer surface therefore gives DE4a alone.
            if (surfaceOptionsInner.Surface == "P2") // Spraying Colour (Multi-Part)
            {
                Map(surfaceOptionsInner.RalCode, "DE5.1a", ref transformations);
                Map(surfaceOptionsInner.GlossLevel, "DE5a", ref transformations);
            }

            // FA0195 is written last, from part 06.01 with "0", after both surface blocks.
            Map("06.01", request.Parts, "FA0195", ref transformations, "0");
            return transformations;
        }

        /// <summary>
        /// Seven direct copies with true as the final argument; no surface lookup and no derived
        /// values.
        /// </summary>
        private static Dictionary<string, string> Parse_ZAAPU(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("01.01", request.Parts, "FA0121", ref transformations, true);
            Map("02.01", request.Parts, "FI0101", ref transformations, true);
            Map("02.02", request.Parts, "FI0102", ref transformations, true);
            Map("02.03", request.Parts, "FI0103", ref transformations, true);
            Map("03.01", request.Parts, "FA0218", ref transformations, true);
            Map("03.04", request.Parts, "FA0219", ref transformations, true);
            Map("03.06", request.Parts, "FA0220", ref transformations, true);
            return transformations;
        }

        /// <summary>
        /// Chooses the DE01 code from which parts are present instead of reading it from a part.
        /// </summary>
        private static Dictionary<string, string> Parse_DEWT(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            // Part 02.01 takes precedence: if it is present, TVZ is chosen even when 02.02 and
            // 02.03 also exist. If 02.01 is absent and either 02.02 or 02.03 is missing, neither
            // branch runs and an empty dictionary is returned.
            if (request.Parts.ContainsKey("02.01"))
            {
                Map("TVZ", "DE01", ref transformations);
                // Part 02.01 passes "200" as the final argument.
                Map("02.01", request.Parts, "DE1.14", ref transformations, "200");
            }
            else if (request.Parts.ContainsKey("02.02") && request.Parts.ContainsKey("02.03"))
            {
                // TVJ needs both 02.02 and 02.03, copied into DE1.10 and DE1.11.
                Map("TVJ", "DE01", ref transformations);
                Map("02.02", request.Parts, "DE1.10", ref transformations, true);
                Map("02.03", request.Parts, "DE1.11", ref transformations, true);
            }
            return transformations;
        }

        /// <summary>
        /// Six 01.xx parts go to DE01–DE06, three 02.xx parts go to DE1.xx keys, then the 05.xx
        /// surface block runs, and part 06.01 goes to DE6 last.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDID312(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref transformations, true);
            Map("01.02", request.Parts, "DE02", ref transformations, true);
            Map("01.03", request.Parts, "DE03", ref transformations, true);
            Map("01.04", request.Parts, "DE04", ref transformations, true);
            Map("01.05", request.Parts, "DE05", ref transformations, "0");
            Map("01.06", request.Parts, "DE06", ref transformations, "0");
            Map("02.01", request.Parts, "DE1.12", ref transformations, true);
            Map("02.02", request.Parts, "DE1.14", ref transformations, true);
            Map("02.03", request.Parts, "DE1.10", ref transformations, true);

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref transformations);
            if (surfaceOptions.Surface == "P1") // Spraying Colour (Multi-Part)
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref transformations);
                Map(surfaceOptions.GlossLevel, "DE5", ref transformations);
            }

            Map("06.01", request.Parts, "DE6", ref transformations, "0");

            return transformations;
        }

        /// <summary>
        /// Like Parse_DEDID312, except that part 01.06 goes to DE07 rather than DE06, 01.02 passes
        /// "0", and part 07.01 adds DE6.1.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDID632(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref transformations, true);
            Map("01.02", request.Parts, "DE02", ref transformations, "0");
            Map("01.03", request.Parts, "DE03", ref transformations, true);
            Map("01.04", request.Parts, "DE04", ref transformations, true);
            Map("01.05", request.Parts, "DE05", ref transformations, "0");
            Map("01.06", request.Parts, "DE07", ref transformations, "0");
            Map("02.01", request.Parts, "DE1.12", ref transformations, true);
            Map("02.02", request.Parts, "DE1.14", ref transformations, true);
            Map("02.03", request.Parts, "DE1.10", ref transformations, true);

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref transformations);
            if (surfaceOptions.Surface == "P1") // Spraying Colour (Multi-Part)
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref transformations);
                Map(surfaceOptions.GlossLevel, "DE5", ref transformations);
            }

            Map("06.01", request.Parts, "DE6", ref transformations, "0");
            Map("07.01", request.Parts, "DE6.1", ref transformations, "0");

            return transformations;
        }

        /// <summary>
        /// The most derived family. It rewrites the distribution code, splits the machining text
        /// into a count and a suffix, writes the surface keys unconditionally, and normalises two
        /// bend amounts.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDID642(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref transformations, "0");
            Map("01.02", request.Parts, "DE02", ref transformations, true);
            // The value read from part 01.03 is remapped before it is written: "DB" and "DS" both
            // become "DA", and any other value passes through unchanged. For example, "DS" ends up
            // as DE03 = "DA".
            var distributionCode = GetErpAttributeValue("01.03", request.Parts, true);
            if (distributionCode == "DB" || distributionCode == "DS")
            {
                distributionCode = "DA";
            }
            Map(distributionCode, "DE03", ref transformations);
            Map("01.04", request.Parts, "DE04", ref transformations, true);
            Map("01.05", request.Parts, "DE05", ref transformations, "0");
            Map("01.06", request.Parts, "DE07", ref transformations, "0");
            Map("02.01", request.Parts, "DE1.12", ref transformations, true);
            Map("02.02", request.Parts, "DE1.14", ref transformations, true);
            Map("02.03", request.Parts, "DE1.10", ref transformations, true);

            var machining = GetErpAttributeValue("03.01", request.Parts, true);
            // A machining value starting with "2x" counts as two directions and anything else as
            // one. For example, "2x120" gives I00103 = "2", and "120" gives "1".
            var countOfDirections = machining.StartsWith("2x") ? 2 : 1;
            Map(countOfDirections.ToString(), "I00103", ref transformations);
            // DE1.15 takes the last three characters of the machining text, so "2x120" gives
            // "120". Count() here is LINQ over the string's characters. The value must be at least
            // three characters long, or Substring throws ArgumentOutOfRangeException.
            Map(machining.Substring(machining.Count() - 3), "DE1.15", ref transformations);

            // Parts 04.01, 06.01, 08.01 and 09.01 pass false as the final argument, where most
            // other copies pass true or "0".
            Map("04.01", request.Parts, "DE1.16", ref transformations, false);

            // Unlike the common block, RalCode and GlossLevel are written here whatever the
            // Surface value is.
            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref transformations);
            Map(surfaceOptions.RalCode, "DE5.1", ref transformations);
            Map(surfaceOptions.GlossLevel, "DE5", ref transformations);

            Map("06.01", request.Parts, "DE6.1", ref transformations, false);

            Map("07.01", request.Parts, "A00147", ref transformations, "0");

            Map("08.01", request.Parts, "A00148", ref transformations, false);
            // The bend amount is written only if it has visible text. A decimal comma becomes a
            // point, so "12,5" is stored as A00149 = "12.5".
            var bend1amount = GetErpAttributeValue("08.02", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(bend1amount))
            {
                Map(bend1amount.Replace(',', '.'), "A00149", ref transformations);
            }

            Map("09.01", request.Parts, "A00150", ref transformations, false);
            // The second bend follows the same rule as the first and goes to A00151. A blank value
            // leaves A00151 out of the dictionary.
            var bend2amount = GetErpAttributeValue("09.02", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(bend2amount))
            {
                Map(bend2amount.Replace(',', '.'), "A00151", ref transformations);
            }

            // A00152 is written last, from part 10.01 with "0".
            Map("10.01", request.Parts, "A00152", ref transformations, "0");

            return transformations;
        }

        /// <summary>
        /// Five 01.xx parts are copied (01.05 goes to DE07), two 02.xx parts go to DE1.12 and
        /// DE1.11, then the 05.xx surface block runs, followed by DE6 and DE6.1.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDID604(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref transformations, true);
            Map("01.02", request.Parts, "DE02", ref transformations, true);
            Map("01.03", request.Parts, "DE03", ref transformations, true);
            Map("01.04", request.Parts, "DE04", ref transformations, true);
            Map("01.05", request.Parts, "DE07", ref transformations, "0");
            Map("02.01", request.Parts, "DE1.12", ref transformations, true);
            Map("02.02", request.Parts, "DE1.11", ref transformations, true);

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref transformations);
            if (surfaceOptions.Surface == "P1") // Spraying Colour (Multi-Part)
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref transformations);
                Map(surfaceOptions.GlossLevel, "DE5", ref transformations);
            }

            Map("06.01", request.Parts, "DE6", ref transformations, "0");
            Map("07.01", request.Parts, "DE6.1", ref transformations, "0");

            return transformations;
        }

        /// <summary>
        /// Combines the Parse_DEDID604 layout with the bend handling of Parse_DEDID642. The surface
        /// here comes from parts 03.01 and 03.02, and the bends from 06.xx and 07.xx.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDID614(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref transformations, "0");
            Map("01.02", request.Parts, "DE02", ref transformations, true);
            Map("01.03", request.Parts, "DE03", ref transformations, true);
            Map("01.04", request.Parts, "DE04", ref transformations, true);
            Map("01.05", request.Parts, "DE07", ref transformations, "0");
            Map("02.01", request.Parts, "DE1.12", ref transformations, true);
            Map("02.02", request.Parts, "DE1.11", ref transformations, true);
            Map("02.03", request.Parts, "DE1.15", ref transformations, true);

            var surfaceOptions = GetSurfaceOptions(request, "03.01", "03.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref transformations);
            if (surfaceOptions.Surface == "P1") // Spraying Colour (Multi-Part)
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref transformations);
                Map(surfaceOptions.GlossLevel, "DE5", ref transformations);
            }

            Map("04.01", request.Parts, "DE6.1", ref transformations, "0");

            Map("05.01", request.Parts, "A00147", ref transformations, "0");

            Map("06.01", request.Parts, "A00148", ref transformations, false);
            // As in Parse_DEDID642, bend text is written only when non-blank, with commas turned
            // into points.
            var bend1amount = GetErpAttributeValue("06.02", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(bend1amount))
            {
                Map(bend1amount.Replace(',', '.'), "A00149", ref transformations);
            }

            Map("07.01", request.Parts, "A00150", ref transformations, false);
            var bend2amount = GetErpAttributeValue("07.02", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(bend2amount))
            {
                Map(bend2amount.Replace(',', '.'), "A00151", ref transformations);
            }

            // A00152 comes from part 08.01 here, instead of 10.01 as in Parse_DEDID642.
            Map("08.01", request.Parts, "A00152", ref transformations, "0");

            return transformations;
        }

        /// <summary>
        /// Three 01.xx parts and DE1.15 are copied. The surface comes from 03.01 and 03.02, and ral
        /// and gloss are written unconditionally, as in Parse_DEDID642. Part 04.01 is copied into
        /// DE6 at the end.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDID_R(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref transformations, "0");
            Map("01.02", request.Parts, "DE02", ref transformations, true);
            Map("01.03", request.Parts, "DE03", ref transformations, true);
            Map("02.01", request.Parts, "DE1.15", ref transformations, true);

            var surfaceOptions = GetSurfaceOptions(request, "03.01", "03.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref transformations);
            Map(surfaceOptions.RalCode, "DE5.1", ref transformations);
            Map(surfaceOptions.GlossLevel, "DE5", ref transformations);

            Map("04.01", request.Parts, "DE6", ref transformations, "0");

            return transformations;
        }

        private static Dictionary<string, string> Parse_DEDID_F(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("01.02", request.Parts, "I10020", ref transformations, true);
            Map("01.03", request.Parts, "A10013", ref transformations, true);
            Map("01.05", request.Parts, "A10072", ref transformations, "0");
            Map("02.02", request.Parts, "I10002", ref transformations, true);
            Map("02.04", request.Parts, "I10008", ref transformations, true);
            Map("02.05", request.Parts, "I10028", ref transformations, true);
            Map("04.01", request.Parts, "A10097", ref transformations, "0");
            Map("06.01", request.Parts, "A10098", ref transformations, "0");

            var surfaceOptions = GetSurfaceOptions(request, "09.01", "09.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref transformations);
            if (surfaceOptions.Surface == "P1") // Spraying Colour (Multi-Part)
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref transformations);
                Map(surfaceOptions.GlossLevel, "DE5", ref transformations);
            }
            return transformations;
        }

        private static Dictionary<string, string> Parse_DEDID_E2(IParserInput request)
        {
            var transformations = new Dictionary<string, string>();
            Map("01.02", request.Parts, "I10020", ref transformations, true);
            Map("01.03", request.Parts, "A10013", ref transformations, true);
            Map("01.04", request.Parts, "A10071", ref transformations, "0");
            Map("01.06", request.Parts, "A10072", ref transformations, "0");
            Map("02.01", request.Parts, "I10002", ref transformations, true);
            Map("02.02", request.Parts, "I10021", ref transformations, true);
            Map("02.03", request.Parts, "I10008", ref transformations, true);
            Map("03.01", request.Parts, "A10073", ref transformations, "0");
            Map("04.01", request.Parts, "A10074", ref transformations, "0");
            Map("05.01", request.Parts, "A10075", ref transformations, "0");
            Map("06.01", request.Parts, "A10076", ref transformations, "0");
            Map("0", request.Parts, "A00147", ref transformations, "0");

            return transformations;
        }
    }
}
