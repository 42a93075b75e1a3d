/*
 * Builds a dictionary of attribute values for each product family from a parser request. Each
 * Parse_ method either creates an empty Dictionary<string, string> or gets one from
 * Parse_PocketFilterCommon, passes it by ref through a fixed series of Map calls, and returns it.
 * Most Map calls pair a part key from request.Parts, such as "01.01", with a target name, such as
 * "DE01", and end with either true or a literal string. Some entries depend on the raw values that
 * GetErpAttributeValue reads, on whether a key is present in request.Parts, or on the Surface that
 * GetSurfaceOptions returns. Each method reads only its request and builds a fresh dictionary, so
 * the methods share no state and can be called in any order.
 */
using System;
using System.Collections.Generic;

namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// valid behaviour for attribute
    /// 1. if attribute only mapped -> map value of the attribute and mark as success
    /// 2. if attribute has transformer -> transform value, map it and mark attribute as success
    /// 3. if attribute transform throws an exception -> undefined state.
    /// 
    /// Handling of custom properties
    /// 
    /// handle specific customers in the switch default block
    /// </summary>
    public partial class ParserGeneric : ParserBase
    {
        /// <summary>
        /// Maps three 01.x parts and part 02.01 to DE01, DE02, DE03 and DE1.14, then the surface
        /// block. The RAL code and gloss level are added only when the surface is exactly "P1".
        /// </summary>
        private static Dictionary<string, string> Parse_DEIDH(IParserInput request)
        {
            // A new dictionary is made on each call, so nothing from an earlier request is carried
            // over. Every Map call gets it by ref, so if Map swaps the instance, the method
            // returns the swapped one.
            var mappedValues = new Dictionary<string, string>();
            // The call for 01.02 ends with the literal "0" rather than true, so it uses the other
            // Map overload.
            Map("01.01", request.Parts, "DE01", ref mappedValues, true);
            Map("01.02", request.Parts, "DE02", ref mappedValues, "0");
            Map("01.03", request.Parts, "DE03", ref mappedValues, true);
            Map("02.01", request.Parts, "DE1.14", ref mappedValues, true);
            // Surface, RAL code and gloss level come from parts 05.01 and 05.02, with the integer
            // 9010. Every GetSurfaceOptions call in this file passes that same integer.
            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            // The surface goes to DE4 on every call, whatever its value, before the P1 test.
            Map(surfaceOptions.Surface, "DE4", ref mappedValues);
            // This is ordinal, case-sensitive string equality. For example, "P1" leads to Map
            // calls for DE4, DE5.1 and DE5, while "P2", "p1" or null lead only to the DE4 call.
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref mappedValues);
                Map(surfaceOptions.GlossLevel, "DE5", ref mappedValues);
            }

            return mappedValues;
        }

        /// <summary>
        /// Follows the same pattern as Parse_DEIDH, but the target numbers do not follow the part
        /// numbers. Part 01.02 goes to DE03, 01.03 to DE05 and 01.04 to DE06, so a change to one
        /// mapping must be checked against its target name, not its position.
        /// </summary>
        private static Dictionary<string, string> Parse_DEQLI(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref mappedValues, true);
            Map("01.02", request.Parts, "DE03", ref mappedValues, true);
            Map("01.03", request.Parts, "DE05", ref mappedValues, true);
            // Two of the calls here, for 01.04 and 03.01, pass "0" as their last argument instead
            // of true.
            Map("01.04", request.Parts, "DE06", ref mappedValues, "0");
            Map("02.01", request.Parts, "DE1.12", ref mappedValues, true);
            Map("03.01", request.Parts, "DE2", ref mappedValues, "0");
            // The surface keys are the same 05.01 and 05.02 that Parse_DEIDH uses, so both
            // families read the surface from the same input parts.
            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref mappedValues);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref mappedValues);
                Map(surfaceOptions.GlossLevel, "DE5", ref mappedValues);
            }

            return mappedValues;
        }

        /// <summary>
        /// Reads no 01.01. The 01.x parts from 01.02 to 01.05 go to DE01 to DE04, which shifts the
        /// numbering by one, and three 02.x parts go to DE1.12, DE1.14 and DE1.15.
        /// </summary>
        private static Dictionary<string, string> Parse_DEBID(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();
            Map("01.02", request.Parts, "DE01", ref mappedValues, true);
            Map("01.03", request.Parts, "DE02", ref mappedValues, true);
            Map("01.04", request.Parts, "DE03", ref mappedValues, true);
            Map("01.05", request.Parts, "DE04", ref mappedValues, true);
            Map("02.01", request.Parts, "DE1.12", ref mappedValues, true);
            Map("02.02", request.Parts, "DE1.14", ref mappedValues, true);
            Map("02.03", request.Parts, "DE1.15", ref mappedValues, true);
            // Part 03.01 goes to DE3 with "0", unlike Parse_DEQLI, where 03.01 goes to DE2.
            Map("03.01", request.Parts, "DE3", ref mappedValues, "0");
            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref mappedValues);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref mappedValues);
                Map(surfaceOptions.GlossLevel, "DE5", ref mappedValues);
            }

            // Part 06.01 is mapped after the surface block, so DE6 does not depend on the surface
            // value.
            Map("06.01", request.Parts, "DE6", ref mappedValues, "0");
            return mappedValues;
        }

        /// <summary>
        /// Mixes DE and A/FA targets. Three mappings are gated on raw input values read with
        /// GetErpAttributeValue and one on whether a key is present, so the entries in the result
        /// differ from request to request.
        /// </summary>
        private static Dictionary<string, string> Parse_DESAD(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();
            // DE01 and DE02 come from 01.01 and 01.02 with different literals, "0" and "2".
            Map("01.01", request.Parts, "DE01", ref mappedValues, "0");
            Map("01.02", request.Parts, "DE02", ref mappedValues, "2");
            // Reads the raw 01.01 value again rather than the DE01 entry just written. A10101 is
            // added only when that value is exactly "HV".
            if (GetErpAttributeValue("01.01", request.Parts, false) == "HV")
            {
                Map("01.03", request.Parts, "A10101", ref mappedValues, true);
            }

            // Any 01.03 value other than exactly "I" lets 01.05 go to FA0160, and that includes
            // whatever GetErpAttributeValue returns for a missing key.
            if (GetErpAttributeValue("01.03", request.Parts, false) != "I")
            {
                Map("01.05", request.Parts, "FA0160", ref mappedValues, true);
            }
            
            Map("03.01", request.Parts, "A00112", ref mappedValues, "C3"); //Base Material
            Map("04.01", request.Parts, "A00113", ref mappedValues, true); //Paper Types

            // A00114 is written whatever value 03.01 has. Only A00115 below depends on the base
            // material.
            Map("04.02", request.Parts, "A00114", ref mappedValues, "0");
            // Tests the input value of 03.01, not the A00112 entry mapped above, so the "C3"
            // literal passed to Map at the base-material line has no effect on this test. For
            // example, an input "R" skips A00115.
            if (GetErpAttributeValue("03.01", request.Parts, false) == "C3")
            {
                Map("05.01", request.Parts, "A00115", ref mappedValues, "0");
            }

            Map("06.01", request.Parts, "A00116", ref mappedValues, "0");
            Map("06.03", request.Parts, "A00118", ref mappedValues, "0");
            // Only the presence of the key counts. A00119 is mapped for any value stored under
            // 07.01, and a missing key leaves A00119 out of this result.
            if (request.Parts.TryGetValue("07.01", out var val))
            {
                Map("07.01", request.Parts, "A00119", ref mappedValues, true);
            }

            // The 07.03 mapping is skipped when the raw 01.02 value is exactly "EH". Parse_DESAB
            // and Parse_DESAV map 07.03 with no such test.
            if (GetErpAttributeValue("01.02", request.Parts, false) != "EH")
            {
                // The value is read with the flag true, and every comma becomes a dot before
                // mapping. For example, "12,5" becomes "12.5" and "1,2,3" becomes "1.2.3". The
                // string result is used directly here.
                Map(GetErpAttributeValue("07.03", request.Parts, true).Replace(",", "."), "A00121", ref mappedValues);
            }
            
            // 08.03 is read with the flag false, and the result may be null or empty, which the
            // next line tests.
            var deAttLabworkgloss = GetErpAttributeValue("08.03", request.Parts, false);
            // A null or empty value leaves A00124 unwritten. Any other value has its commas turned
            // into dots, so "0,8" goes to A00124 as "0.8".
            if (!string.IsNullOrEmpty(deAttLabworkgloss))
            {
                deAttLabworkgloss = deAttLabworkgloss.Replace(",", ".");
                Map(deAttLabworkgloss, "A00124", ref mappedValues);
            }
            return mappedValues;
        }

        /// <summary>
        /// Has two independent surface blocks, one read from 12.01/12.02 and one from 13.01/13.02,
        /// followed by the A00112 to A00118 base-material and packaging entries. There are no 07.x
        /// or 08.x entries.
        /// </summary>
        private static Dictionary<string, string> Parse_DESAS(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref mappedValues, "0");
            Map("01.02", request.Parts, "DE02", ref mappedValues, true);

            // Part 01.05 goes to DE03, and parts 01.03 and 01.04 are not read by this family.
            Map("01.05", request.Parts, "DE03", ref mappedValues, "0");

            Map("02.01", request.Parts, "DE1.11", ref mappedValues, true);
            Map("02.02", request.Parts, "DE1.12", ref mappedValues, true);
            Map("02.03", request.Parts, "DE1.13", ref mappedValues, true);

            // The first surface block uses parts 12.01 and 12.02 rather than the 05.x keys of the
            // DE families above.
            var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref mappedValues);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref mappedValues);
                Map(surfaceOptions.GlossLevel, "DE5", ref mappedValues);
            }

            // The second surface goes to the "a"-suffixed targets. Its RAL code and gloss level
            // depend on the exact value "P2", not "P1". For example, first "P1" and second "P1"
            // give DE4, DE5.1, DE5 and DE4a only.
            var surfaceOptions2 = GetSurfaceOptions(request, "13.01", "13.02", 9010);
            Map(surfaceOptions2.Surface, "DE4a", ref mappedValues);
            if (surfaceOptions2.Surface == "P2")
            {
                Map(surfaceOptions2.RalCode, "DE5.1a", ref mappedValues);
                Map(surfaceOptions2.GlossLevel, "DE5a", ref mappedValues);
            }

            // The base-material and packaging block maps every key from 03.01 to 06.03 without
            // conditions, including 06.02 to A00117, which Parse_DESAD does not read.
            Map("03.01", request.Parts, "A00112", ref mappedValues, "C3"); //Base Material
            Map("04.01", request.Parts, "A00113", ref mappedValues, true); //Paper Types
            Map("05.01", request.Parts, "A00115", ref mappedValues, "0"); //latex mark normal or opaque
            Map("06.01", request.Parts, "A00116", ref mappedValues, "0"); //long packager
            Map("06.02", request.Parts, "A00117", ref mappedValues, "0"); //long packager2
            Map("06.03", request.Parts, "A00118", ref mappedValues, "0"); //rolled titanium
            return mappedValues;
        }

        private static Dictionary<string, string> Parse_DESAB(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref mappedValues, "0");
            Map("01.02", request.Parts, "DE02", ref mappedValues, true);
            
            // Part 01.05 goes to DE03 with the literal "KL". Parse_DESAV uses "KM" for the same
            // pair.
            Map("01.05", request.Parts, "DE03", ref mappedValues, "KL");

            Map("03.01", request.Parts, "A00112", ref mappedValues, "R"); //Base Material
            Map("04.01", request.Parts, "A00113", ref mappedValues, true); //Paper Types

            Map("04.02", request.Parts, "A00114", ref mappedValues, "0");
            Map("05.01", request.Parts, "A00115", ref mappedValues, "0");
            Map("06.01", request.Parts, "A00116", ref mappedValues, "0");
            Map("06.03", request.Parts, "A00118", ref mappedValues, "0");
            // A00119 again depends only on whether key 07.01 is present in request.Parts.
            if (request.Parts.TryGetValue("07.01", out var val))
            {
                Map("07.01", request.Parts, "A00119", ref mappedValues, true);
            }

            // There is no 01.02 test before this, so the comma-to-dot 07.03 value goes to A00121
            // on every call.
            Map(GetErpAttributeValue("07.03", request.Parts, true).Replace(",", "."), "A00121", ref mappedValues);

            var deAttLabworkgloss = GetErpAttributeValue("08.03", request.Parts, false);
            if (!string.IsNullOrEmpty(deAttLabworkgloss))
            {
                deAttLabworkgloss = deAttLabworkgloss.Replace(",", ".");
                Map(deAttLabworkgloss, "A00124", ref mappedValues);
            }
            return mappedValues;
        }

        /// <summary>
        /// Follows Parse_DESAB step for step. The differences are the literal "2" for DE02, "KM"
        /// for DE03, and two extra 02.x parts mapped to DE1.11 and DE1.12.
        /// </summary>
        private static Dictionary<string, string> Parse_DESAV(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref mappedValues, "0");
            Map("01.02", request.Parts, "DE02", ref mappedValues, "2");

            Map("01.05", request.Parts, "DE03", ref mappedValues, "KM");

            Map("02.01", request.Parts, "DE1.11", ref mappedValues, true);
            Map("02.02", request.Parts, "DE1.12", ref mappedValues, true);

            Map("03.01", request.Parts, "A00112", ref mappedValues, "R"); //Base Material
            Map("04.01", request.Parts, "A00113", ref mappedValues, true); //Paper Types

            Map("04.02", request.Parts, "A00114", ref mappedValues, "0");
            Map("05.01", request.Parts, "A00115", ref mappedValues, "0");
            Map("06.01", request.Parts, "A00116", ref mappedValues, "0");
            Map("06.03", request.Parts, "A00118", ref mappedValues, "0");
            if (request.Parts.TryGetValue("07.01", out var val))
            {
                Map("07.01", request.Parts, "A00119", ref mappedValues, true);
            }

            // The 07.03 value is mapped for every request, with commas replaced by dots. For
            // example, "3,0" becomes "3.0".
            Map(GetErpAttributeValue("07.03", request.Parts, true).Replace(",", "."), "A00121", ref mappedValues);

            var deAttLabworkgloss = GetErpAttributeValue("08.03", request.Parts, false);
            if (!string.IsNullOrEmpty(deAttLabworkgloss))
            {
                deAttLabworkgloss = deAttLabworkgloss.Replace(",", ".");
                Map(deAttLabworkgloss, "A00124", ref mappedValues);
            }
            return mappedValues;
        }

        /// <summary>
        /// Reads no 01.01 and has no surface block. It maps the side count, part 01.03, the
        /// base-material and packaging block, and the 07.03 and 08.03 values. Unlike the DESA
        /// families, A00119 from 07.01 is never written here.
        /// </summary>
        private static Dictionary<string, string> Parse_FSL_U_ZAS(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();

            // Part 01.02 goes to DE02 with "4" as its last argument.
            Map("01.02", request.Parts, "DE02", ref mappedValues, "4"); // for sides
            Map("01.03", request.Parts, "DE03", ref mappedValues, true);

            Map("03.01", request.Parts, "A00112", ref mappedValues, "C3"); //Base Material
            Map("04.01", request.Parts, "A00113", ref mappedValues, true); //Paper Types

            Map("04.02", request.Parts, "A00114", ref mappedValues, "0");
            Map("05.01", request.Parts, "A00115", ref mappedValues, "0");
            Map("06.01", request.Parts, "A00116", ref mappedValues, "0");
            Map("06.03", request.Parts, "A00118", ref mappedValues, "0");

            // The comma-to-dot 07.03 value is mapped for every request, without any condition.
            Map(GetErpAttributeValue("07.03", request.Parts, true).Replace(",", "."), "A00121", ref mappedValues);

            var deAttLabworkgloss = GetErpAttributeValue("08.03", request.Parts, false);
            if (!string.IsNullOrEmpty(deAttLabworkgloss))
            {
                deAttLabworkgloss = deAttLabworkgloss.Replace(",", ".");
                Map(deAttLabworkgloss, "A00124", ref mappedValues);
            }
            return mappedValues;
        }

        /// <summary>
        /// The same series as Parse_FSL_U_ZAS, but without the 01.03 to DE03 mapping.
        /// </summary>
        private static Dictionary<string, string> Parse_FSL_V_ZAB_SEK(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE02", ref mappedValues, "4"); // for sides

            Map("03.01", request.Parts, "A00112", ref mappedValues, "C3"); //Base Material
            Map("04.01", request.Parts, "A00113", ref mappedValues, true); //Paper Types

            Map("04.02", request.Parts, "A00114", ref mappedValues, "0");
            Map("05.01", request.Parts, "A00115", ref mappedValues, "0");
            Map("06.01", request.Parts, "A00116", ref mappedValues, "0");
            Map("06.03", request.Parts, "A00118", ref mappedValues, "0");

            // 07.03 is handled as in the other FSL methods: commas become dots and A00121 is
            // always mapped.
            Map(GetErpAttributeValue("07.03", request.Parts, true).Replace(",", "."), "A00121", ref mappedValues);

            var deAttLabworkgloss = GetErpAttributeValue("08.03", request.Parts, false);
            if (!string.IsNullOrEmpty(deAttLabworkgloss))
            {
                deAttLabworkgloss = deAttLabworkgloss.Replace(",", ".");
                Map(deAttLabworkgloss, "A00124", ref mappedValues);
            }
            return mappedValues;
        }

        /// <summary>
        /// Like Parse_FSL_V_ZAB_SEK, but the base material passes "R" instead of "C3", and 06.02 is
        /// also mapped to A00117.
        /// </summary>
        private static Dictionary<string, string> Parse_FSL_B_ZAB_SEK(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();

            Map("01.02", request.Parts, "DE02", ref mappedValues, "4"); // for sides

            Map("03.01", request.Parts, "A00112", ref mappedValues, "R"); //Base Material
            Map("04.01", request.Parts, "A00113", ref mappedValues, true); //Paper Types

            Map("04.02", request.Parts, "A00114", ref mappedValues, "0");
            Map("05.01", request.Parts, "A00115", ref mappedValues, "0"); //latex mark normal or opaque
            Map("06.01", request.Parts, "A00116", ref mappedValues, "0"); //long packager
            Map("06.02", request.Parts, "A00117", ref mappedValues, "0"); //long packager2
            Map("06.03", request.Parts, "A00118", ref mappedValues, "0"); //rolled titanium

            // The same comma-to-dot mapping of 07.03 to A00121 as in the other FSL families.
            Map(GetErpAttributeValue("07.03", request.Parts, true).Replace(",", "."), "A00121", ref mappedValues);

            var deAttLabworkgloss = GetErpAttributeValue("08.03", request.Parts, false);
            if (!string.IsNullOrEmpty(deAttLabworkgloss))
            {
                deAttLabworkgloss = deAttLabworkgloss.Replace(",", ".");
                Map(deAttLabworkgloss, "A00124", ref mappedValues);
            }
            return mappedValues;
        }

        /// <summary>
        /// Maps only FA and FI targets, with no DE entries and no surface. The calls are not in
        /// part-key order, because 08.01 comes after 05.01.
        /// </summary>
        private static Dictionary<string, string> Parse_ZAJN(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();

            Map("01.01", request.Parts, "FA0121", ref mappedValues, true); // product code
            Map("06.01", request.Parts, "FA0191", ref mappedValues, true); // matching packaging type
            Map("07.01", request.Parts, "FA0196", ref mappedValues, true); // number of article per stack

            Map("03.01", request.Parts, "FI0101", ref mappedValues, true); // supplier id
            Map("03.02", request.Parts, "FI0102", ref mappedValues, true); // supplier name

            // Part 04.01 is the only entry in this method that passes a string literal instead of
            // true.
            Map("04.01", request.Parts, "FA0201", ref mappedValues, ""); // product class
            Map("05.01", request.Parts, "FA0202", ref mappedValues, true); // sales group

            Map("08.01", request.Parts, "FA0197", ref mappedValues, true); // min pallet quantity

            return mappedValues;
        }

        /// <summary>
        /// Writes the same FA0121, FA0191, FA0196, FA0197, FI0101 and FI0102 targets as Parse_ZAJN,
        /// but reads them from different parts. For example, FA0196 comes from 01.04 here but from
        /// 07.01 there. FA0201 and FA0202 are not written.
        /// </summary>
        private static Dictionary<string, string> Parse_ZAJS(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();

            Map("01.01", request.Parts, "FA0121", ref mappedValues, true); // product code
            Map("01.02", request.Parts, "FA0191", ref mappedValues, true); // matching packaging type
            Map("01.04", request.Parts, "FA0196", ref mappedValues, true); // number of article per stack
            Map("01.05", request.Parts, "FA0197", ref mappedValues, true); // min pallet quantity

            Map("03.01", request.Parts, "FI0101", ref mappedValues, true); // supplier id
            Map("03.02", request.Parts, "FI0102", ref mappedValues, true); // supplier name

            return mappedValues;
        }

        /// <summary>
        /// Maps dimensions and version data to DE targets, then a surface read from 06.01/06.02.
        /// "PS" adds the literal "NCS" as DE5.0, and "P1" adds the RAL code as DE5.1. These
        /// families never map GlossLevel.
        /// </summary>
        private static Dictionary<string, string> Parse_DEJZ_HL(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE02", ref mappedValues, "0"); // Performance value - US
            Map("01.04", request.Parts, "DE03", ref mappedValues, "0"); // Version - US
            Map("01.05", request.Parts, "DE04", ref mappedValues, "0"); // Colour - US
            Map("02.01", request.Parts, "DE1.10", ref mappedValues, true); // Width - US
            Map("02.02", request.Parts, "DE1.11", ref mappedValues, true); // Special width - US

            Map("01.06", request.Parts, "DE05", ref mappedValues, "R"); // definition
            Map("03.01", request.Parts, "DE2.1", ref mappedValues, "0"); // Dimension 1 - US
            Map("04.01", request.Parts, "DE3", ref mappedValues, "0"); // lenth - US
            // The thickness from 05.01 uses "NC" as its last argument, while the other dimension
            // entries use "0".
            Map("05.01", request.Parts, "DE30", ref mappedValues, "NC"); // thickness - US

            // The DEJZ families read the surface from parts 06.01 and 06.02.
            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref mappedValues);

            // The two surface tests check different literals, so at most one of them can match.
            // For example, Surface "PS" gives DE4 plus DE5.0 = "NCS" and no DE5.1.
            if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref mappedValues);
            }

            // Only the RAL code goes to DE5.1 here. GlossLevel is read from the same result but
            // not mapped.
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref mappedValues);
            }

            return mappedValues;
        }

        /// <summary>
        /// DE02 is always set from the literal "0" through the three-argument Map, rather than from
        /// a part, and no 01.x part is read. DE3 from 04.01 uses "Z00" instead of "0".
        /// </summary>
        private static Dictionary<string, string> Parse_DEJZ_AL(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();

            // The three-argument Map takes a value directly, so this entry does not depend on
            // request.Parts.
            Map("0", "DE02", ref mappedValues); // Performance value - US

            Map("02.01", request.Parts, "DE1.10", ref mappedValues, true); // Width - US
            Map("02.02", request.Parts, "DE1.11", ref mappedValues, true); // Special width - US
            Map("03.01", request.Parts, "DE2.1", ref mappedValues, "0"); // Dimension 1 - US
            Map("04.01", request.Parts, "DE3", ref mappedValues, "Z00"); // lenth - US
            Map("05.01", request.Parts, "DE30", ref mappedValues, "NC"); // thickness - US

            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref mappedValues);

            if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref mappedValues);
            }

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref mappedValues);
            }

            return mappedValues;
        }

        /// <summary>
        /// Makes the same Map calls in the same order as Parse_DEJZ_AL, so a change to one of the
        /// two must be repeated in the other to keep them equal.
        /// </summary>
        private static Dictionary<string, string> Parse_DEJZ_HL_AL(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();

            Map("0", "DE02", ref mappedValues); // Performance value - US
            Map("02.01", request.Parts, "DE1.10", ref mappedValues, true); // Width - US
            Map("02.02", request.Parts, "DE1.11", ref mappedValues, true); // Special width - US
            Map("03.01", request.Parts, "DE2.1", ref mappedValues, "0"); // Dimension 1 - US
            Map("04.01", request.Parts, "DE3", ref mappedValues, "Z00"); // lenth - US
            Map("05.01", request.Parts, "DE30", ref mappedValues, "NC"); // thickness - US

            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref mappedValues);

            if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref mappedValues);
            }

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref mappedValues);
            }

            return mappedValues;
        }

        /// <summary>
        /// The target layout differs from Parse_DEJZ_HL. Widths go to DE1.20 and DE1.21, colour
        /// 01.05 to DE05, and the definition 01.06 to DE06, whereas DEJZ_HL uses DE1.10, DE1.11,
        /// DE04 and DE05.
        /// </summary>
        private static Dictionary<string, string> Parse_DEJZ_LL(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE02", ref mappedValues, "0"); // Performance value
            Map("01.04", request.Parts, "DE03", ref mappedValues, "0"); // Version - NL
            Map("01.05", request.Parts, "DE05", ref mappedValues, "0"); // Colour - NL

            Map("02.01", request.Parts, "DE1.20", ref mappedValues, true); // Width - NL
            Map("02.02", request.Parts, "DE1.21", ref mappedValues, true); // Special width - NL

            Map("01.06", request.Parts, "DE06", ref mappedValues, "R"); // definition
            Map("03.01", request.Parts, "DE2.1", ref mappedValues, "0");
            Map("04.01", request.Parts, "DE3", ref mappedValues, "0");
            Map("05.01", request.Parts, "DE30", ref mappedValues, "NC");

            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref mappedValues);

            if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref mappedValues);
            }

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref mappedValues);
            }

            return mappedValues;
        }

        /// <summary>
        /// The "AL" counterpart of Parse_DEJZ_LL. DE02 is fixed at "0", and widths go to DE1.10 and
        /// DE1.11 rather than DE1.20 and DE1.21. DE3 keeps "0", unlike the "Z00" in Parse_DEJZ_AL.
        /// </summary>
        private static Dictionary<string, string> Parse_DEJZ_LL_AL(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();

            Map("0", "DE02", ref mappedValues); // Performance value
            Map("02.01", request.Parts, "DE1.10", ref mappedValues, true); // Width - NL
            Map("02.02", request.Parts, "DE1.11", ref mappedValues, true); // Special width - NL

            Map("03.01", request.Parts, "DE2.1", ref mappedValues, "0");
            Map("04.01", request.Parts, "DE3", ref mappedValues, "0");
            Map("05.01", request.Parts, "DE30", ref mappedValues, "NC");

            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref mappedValues);

            if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref mappedValues);
            }

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref mappedValues);
            }

            return mappedValues;
        }

        /// <summary>
        /// Like Parse_DEJZ_LL, but colour 01.05 is not read, the definition goes to DE05, and
        /// widths go to DE1.10 and DE1.11.
        /// </summary>
        private static Dictionary<string, string> Parse_DEJZ_LL_A2(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE02", ref mappedValues, "0"); // Performance value
            Map("01.04", request.Parts, "DE03", ref mappedValues, "0"); // Version - NL
            Map("02.01", request.Parts, "DE1.10", ref mappedValues, true); // Width - NL
            Map("02.02", request.Parts, "DE1.11", ref mappedValues, true); // Special width - NL

            Map("01.06", request.Parts, "DE05", ref mappedValues, "R"); // definition
            Map("03.01", request.Parts, "DE2.1", ref mappedValues, "0");
            Map("04.01", request.Parts, "DE3", ref mappedValues, "0");
            Map("05.01", request.Parts, "DE30", ref mappedValues, "NC");

            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref mappedValues);

            if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref mappedValues);
            }

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref mappedValues);
            }
            return mappedValues;
        }

        /// <summary>
        /// Makes the same Map calls, with the same parts, targets and last arguments, as
        /// Parse_DEJZ_HL. The same holds for Parse_DEJZ_P, Parse_DEJZ_S_A2 and Parse_DEJZ_P_A2, so
        /// they all give equal results for equal input.
        /// </summary>
        private static Dictionary<string, string> Parse_DEJZ_S(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE02", ref mappedValues, "0"); // Performance value - US

            Map("01.04", request.Parts, "DE03", ref mappedValues, "0"); // Version - US
            Map("01.05", request.Parts, "DE04", ref mappedValues, "0"); // Colour - US
            Map("02.01", request.Parts, "DE1.10", ref mappedValues, true); // Width - US
            Map("02.02", request.Parts, "DE1.11", ref mappedValues, true); // Special width - US

            Map("01.06", request.Parts, "DE05", ref mappedValues, "R"); // definition
            Map("03.01", request.Parts, "DE2.1", ref mappedValues, "0"); // Dimension 1 - US
            Map("04.01", request.Parts, "DE3", ref mappedValues, "0"); // lenth - US
            Map("05.01", request.Parts, "DE30", ref mappedValues, "NC"); // thickness - US

            // Uses the same surface keys and the same PS and P1 branches as the other DEJZ
            // families.
            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref mappedValues);

            if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref mappedValues);
            }

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref mappedValues);
            }
            return mappedValues;
        }

        /// <summary>
        /// The same Map calls as Parse_DEJZ_S and Parse_DEJZ_HL.
        /// </summary>
        private static Dictionary<string, string> Parse_DEJZ_P(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE02", ref mappedValues, "0"); // Performance value - US

            Map("01.04", request.Parts, "DE03", ref mappedValues, "0"); // Version - US
            Map("01.05", request.Parts, "DE04", ref mappedValues, "0"); // Colour - US
            Map("02.01", request.Parts, "DE1.10", ref mappedValues, true); // Width - US
            Map("02.02", request.Parts, "DE1.11", ref mappedValues, true); // Special width - US

            Map("01.06", request.Parts, "DE05", ref mappedValues, "R"); // definition
            Map("03.01", request.Parts, "DE2.1", ref mappedValues, "0"); // Dimension 1 - US
            Map("04.01", request.Parts, "DE3", ref mappedValues, "0"); // lenth - US
            Map("05.01", request.Parts, "DE30", ref mappedValues, "NC"); // thickness - US

            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref mappedValues);

            if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref mappedValues);
            }

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref mappedValues);
            }
            return mappedValues;
        }

        /// <summary>
        /// The same Map calls as Parse_DEJZ_S.
        /// </summary>
        private static Dictionary<string, string> Parse_DEJZ_S_A2(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE02", ref mappedValues, "0"); // Performance value - US

            Map("01.04", request.Parts, "DE03", ref mappedValues, "0"); // Version - US
            Map("01.05", request.Parts, "DE04", ref mappedValues, "0"); // Colour - US
            Map("02.01", request.Parts, "DE1.10", ref mappedValues, true); // Width - US
            Map("02.02", request.Parts, "DE1.11", ref mappedValues, true); // Special width - US

            Map("01.06", request.Parts, "DE05", ref mappedValues, "R"); // definition
            Map("03.01", request.Parts, "DE2.1", ref mappedValues, "0"); // Dimension 1 - US
            Map("04.01", request.Parts, "DE3", ref mappedValues, "0"); // lenth - US
            Map("05.01", request.Parts, "DE30", ref mappedValues, "NC"); // thickness - US

            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref mappedValues);

            if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref mappedValues);
            }

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref mappedValues);
            }
            return mappedValues;
        }

        /// <summary>
        /// The same Map calls as Parse_DEJZ_P.
        /// </summary>
        private static Dictionary<string, string> Parse_DEJZ_P_A2(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE02", ref mappedValues, "0"); // Performance value - US

            Map("01.04", request.Parts, "DE03", ref mappedValues, "0"); // Version - US
            Map("01.05", request.Parts, "DE04", ref mappedValues, "0"); // Colour - US
            Map("02.01", request.Parts, "DE1.10", ref mappedValues, true); // Width - US
            Map("02.02", request.Parts, "DE1.11", ref mappedValues, true); // Special width - US

            Map("01.06", request.Parts, "DE05", ref mappedValues, "R"); // definition
            Map("03.01", request.Parts, "DE2.1", ref mappedValues, "0"); // Dimension 1 - US
            Map("04.01", request.Parts, "DE3", ref mappedValues, "0"); // lenth - US
            Map("05.01", request.Parts, "DE30", ref mappedValues, "NC"); // thickness - US

            var surfaceOptions = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref mappedValues);

            if (surfaceOptions.Surface == "PS")
            {
                Map("NCS", "DE5.0", ref mappedValues);
            }

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref mappedValues);
            }
            return mappedValues;
        }

        /// <summary>
        /// Writes four FA and FI entries. Part 04.01 goes to FA0212 with "0", and the other three
        /// parts pass true.
        /// </summary>
        private static Dictionary<string, string> Parse_ZABD(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();

            Map("01.01", request.Parts, "FA0191", ref mappedValues, true); // matching packaging type
            Map("02.01", request.Parts, "FI0104", ref mappedValues, true); // trader id
            Map("03.01", request.Parts, "FA0197", ref mappedValues, true); // min pallet quantity
            Map("04.01", request.Parts, "FA0212", ref mappedValues, "0"); // default
            return mappedValues;
        }

        /// <summary>
        /// Writes the product code from 01.01 and the supplier code and name from 02.01 and 02.02,
        /// to the same FA0121, FI0101 and FI0102 targets that Parse_ZAJN writes from other parts.
        /// </summary>
        private static Dictionary<string, string> Parse_ZAAUL(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();

            Map("01.01", request.Parts, "FA0121", ref mappedValues, true); // product code
            Map("02.01", request.Parts, "FI0101", ref mappedValues, true); // supplier code
            Map("02.02", request.Parts, "FI0102", ref mappedValues, true); // supplier name
            return mappedValues;
        }

        /// <summary>
        /// Maps five parts, one from each group 01 to 05, to DE03 through DE07. There is no surface
        /// block. Part 01.03 passes "T", and the others pass "0".
        /// </summary>
        private static Dictionary<string, string> Parse_DERMOM(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE03", ref mappedValues, "T"); // definition
            Map("02.01", request.Parts, "DE04", ref mappedValues, "0"); // Version - US
            Map("03.01", request.Parts, "DE05", ref mappedValues, "0"); // Colour - US
            Map("04.01", request.Parts, "DE06", ref mappedValues, "0"); // lenth - NL
            Map("05.01", request.Parts, "DE07", ref mappedValues, "0"); // thickness - NL

            return mappedValues;
        }

        /// <summary>
        /// Part 03.01 goes to DE2, not DE2.1 as in the other DEJZ families, and 04.01 passes true
        /// instead of "0". There is no surface block.
        /// </summary>
        private static Dictionary<string, string> Parse_DEJZ_RS(IParserInput request)
        {
            var mappedValues = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE02", ref mappedValues, "0"); // Performance value
            Map("01.02", request.Parts, "DE05", ref mappedValues, true); // definition
            Map("02.01", request.Parts, "DE1.10", ref mappedValues, true); // Width - NL
            Map("02.02", request.Parts, "DE1.11", ref mappedValues, true); // Special width - NL
            Map("03.01", request.Parts, "DE2", ref mappedValues, "0"); // Dimension 1 - NL
            Map("04.01", request.Parts, "DE3", ref mappedValues, true); // lenth - NL
            return mappedValues;
        }

        /// <summary>
        /// Starts from the dictionary returned by Parse_PocketFilterCommon and adds FA0102 after
        /// all the shared entries.
        /// </summary>
        private static Dictionary<string, string> Parse_CZPFC(IParserInput request)
        {
            var mappedValues = Parse_PocketFilterCommon(request);
            // The raw 01.01 value is upper-cased with invariant culture, so "pf5x" goes to FA0102
            // as "PF5X". The string result is used directly here.
            Map(GetErpAttributeValue("01.01", request.Parts, false).ToUpperInvariant(), "FA0102", ref mappedValues);
            return mappedValues;
        }

        /// <summary>
        /// Shares the Parse_PocketFilterCommon base with Parse_CZPFC, but handles FA0102
        /// differently.
        /// </summary>
        private static Dictionary<string, string> Parse_CZPFS(IParserInput request)
        {
            var mappedValues = Parse_PocketFilterCommon(request);
            // String.Replace removes every lowercase 'e', and the match is case-sensitive. For
            // example, "e10E" becomes "10E" and "ee5" becomes "5".
            Map(GetErpAttributeValue("01.01", request.Parts, false).Replace("e", ""), "FA0102", ref mappedValues);
            return mappedValues;
        }

        /// <summary>
        /// Its body matches Parse_CZPFS, so both families write FA0102 the same way on top of the
        /// shared entries.
        /// </summary>
        private static Dictionary<string, string> Parse_CZPFN(IParserInput request)
        {
            var mappedValues = Parse_PocketFilterCommon(request);
            Map(GetErpAttributeValue("01.01", request.Parts, false).Replace("e", ""), "FA0102", ref mappedValues);
            return mappedValues;
        }
    }
}
