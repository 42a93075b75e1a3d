/*
 * Turns a parser input's attribute parts into a flat string-to-string dictionary, with one private
 * static method per product code. Each method creates a new dictionary, so calls share no state.
 * It fills the dictionary through the base-class Map helpers, which copy the attribute at a dotted
 * code such as "01.03" from request.Parts to a target key such as "DE01", or store a literal
 * value. All but two methods end with the same surface step. GetSurfaceOptions reads two attribute
 * codes, and its Surface result is written to the "…4" key. Ral code and gloss level are added
 * only when Surface is exactly "P1". Keys with the ES prefix and keys with the DE prefix follow
 * the same pattern in parallel methods.
 */
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Services.FeatureList.Parser
{
    public class ParserGeneric : ParserBase
    {
        /// <summary>
        /// Maps 01.01 through 01.06 to DE01 through DE06 and 02.01 to DE1.14, then runs the surface
        /// step on 05.01 and 05.02. Three rows pass an extra argument to Map: "0" on 01.03 and
        /// 01.05, and false on 01.04.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVDL(IParserInput request)
        {
            var dictionary = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref dictionary);
            Map("01.02", request.Parts, "DE02", ref dictionary);
            Map("01.03", request.Parts, "DE03", ref dictionary, "0");
            Map("01.04", request.Parts, "DE04", ref dictionary, false);
            Map("01.05", request.Parts, "DE05", ref dictionary, "0");
            Map("01.06", request.Parts, "DE06", ref dictionary);
            Map("02.01", request.Parts, "DE1.14", ref dictionary);

            // The last argument, 9010, is passed unchanged to the base helper. Most methods here
            // use the same value; Parse_DEPL18 passes 0.
            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref dictionary);
            // This is an ordinal, case-sensitive comparison, so "p1" or " P1" would not match and
            // would skip DE5.1 and DE5. Any other surface leaves only DE4 in the dictionary.
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref dictionary);
                Map(surfaceOptions.GlossLevel, "DE5", ref dictionary);
            }

            return dictionary;
        }

        /// <summary>
        /// Maps 01.01 through 01.05 to DE01 through DE05. DE06 is built from 02.01, a dimension
        /// pair, and 04.01 goes to DE3 before the surface step.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVDW(IParserInput request)
        {
            var dictionary = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref dictionary);
            Map("01.02", request.Parts, "DE02", ref dictionary);
            Map("01.03", request.Parts, "DE03", ref dictionary);
            Map("01.04", request.Parts, "DE04", ref dictionary, "0");
            Map("01.05", request.Parts, "DE05", ref dictionary, "0");

            // Splits the attribute on 'x' or 'X'. An input without either leaves a
            // one-element list, so argument05[1] below throws ArgumentOutOfRangeException.
            var argument05 = GetErpAttributeValue("02.01", request.Parts).Split('x', 'X').Select(s => s.Trim()).ToList();
            // The second part is right-aligned to width 2, so short values get a leading space.
            // For "30x5" the parts are ["30","5"] and DE06 becomes "30 X  5". For "30 x 12" the
            // trimmed parts give "30 X 12". With "1x2x3", the third part is dropped.
            Map($"{argument05[0]} X {argument05[1],2}", "DE06", ref dictionary);
            Map("04.01", request.Parts, "DE3", ref dictionary, "0");

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref dictionary);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref dictionary);
                Map(surfaceOptions.GlossLevel, "DE5", ref dictionary);
            }

            return dictionary;
        }

        /// <summary>
        /// Like Parse_DEVDL without 01.03 to 01.06. DE03 is always the literal "H" and does not
        /// come from the request.
        /// </summary>
        private static Dictionary<string, string> Parse_DEXARTO(IParserInput request)
        {
            var dictionary = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref dictionary);
            Map("01.02", request.Parts, "DE02", ref dictionary);
            Map("H", "DE03", ref dictionary);

            Map("02.01", request.Parts, "DE1.14", ref dictionary);

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref dictionary);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref dictionary);
                Map(surfaceOptions.GlossLevel, "DE5", ref dictionary);
            }

            return dictionary;
        }

        /// <summary>
        /// The ES variant writes ES keys. ES01 comes from 01.01 and ES02 from 01.03. ES30 and ES2
        /// are fixed at "0" whatever the input holds.
        /// </summary>
        private static Dictionary<string, string> Parse_ESADLR(IParserInput request)
        {
            var dictionary = new Dictionary<string, string>();

            Map("01.01", request.Parts, "ES01", ref dictionary, "0");
            Map("01.03", request.Parts, "ES02", ref dictionary);
            // This is a literal value for ES30, not an attribute code; the two-argument Map
            // overload takes the value first.
            Map("0", "ES30", ref dictionary);
            Map("01.04", request.Parts, "ES05", ref dictionary, "0");
            Map("01.05", request.Parts, "ES06", ref dictionary, "0");
            Map("02.01", request.Parts, "ES1.30", ref dictionary, false);
            Map("02.02", request.Parts, "ES1.14", ref dictionary);
            Map("0", "ES2", ref dictionary);

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "ES4", ref dictionary);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "ES5.1", ref dictionary);
                Map(surfaceOptions.GlossLevel, "ES5", ref dictionary);
            }

            return dictionary;
        }

        /// <summary>
        /// DE01 comes from 01.01 with "R" as the extra argument, and 01.03 is written to DE08 here
        /// rather than to DE03. 02.01 goes to DE1.13 with the false flag, and 02.02 goes to DE1.14.
        /// </summary>
        private static Dictionary<string, string> Parse_DEADLR(IParserInput request)
        {
            var dictionary = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref dictionary, "R");
            Map("01.03", request.Parts, "DE08", ref dictionary);
            Map("01.04", request.Parts, "DE04", ref dictionary, "0");
            Map("01.05", request.Parts, "DE05", ref dictionary, "0");
            Map("02.01", request.Parts, "DE1.13", ref dictionary, false);
            Map("02.02", request.Parts, "DE1.14", ref dictionary);

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref dictionary);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref dictionary);
                Map(surfaceOptions.GlossLevel, "DE5", ref dictionary);
            }

            return dictionary;
        }

        /// <summary>
        /// Starts at 01.03, which becomes DE01. Its body is the same as Parse_DEDLQ line for line,
        /// so a change to one of them leaves the other as it was.
        /// </summary>
        private static Dictionary<string, string> Parse_DEADLQ(IParserInput request)
        {
            var dictionary = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE01", ref dictionary);
            Map("01.04", request.Parts, "DE04", ref dictionary, "0");
            Map("01.05", request.Parts, "DE05", ref dictionary, "0");
            Map("02.01", request.Parts, "DE1.14", ref dictionary);

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref dictionary);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref dictionary);
                Map(surfaceOptions.GlossLevel, "DE5", ref dictionary);
            }

            return dictionary;
        }

        /// <summary>
        /// Same mapping as Parse_DEADLQ: 01.03 to DE01, 01.04 and 01.05 with "0", 02.01 to DE1.14,
        /// then the surface step.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDLQ(IParserInput request)
        {
            var dictionary = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE01", ref dictionary);
            Map("01.04", request.Parts, "DE04", ref dictionary, "0");
            Map("01.05", request.Parts, "DE05", ref dictionary, "0");
            Map("02.01", request.Parts, "DE1.14", ref dictionary);

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref dictionary);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref dictionary);
                Map(surfaceOptions.GlossLevel, "DE5", ref dictionary);
            }

            return dictionary;
        }

        /// <summary>
        /// Starts like Parse_DEDLQ, and the raw value of 01.03 then drives two later choices:
        /// whether DE1.15 is set, and which DE6 key receives 07.01.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDLQ_1_4_AK(IParserInput request)
        {
            var dictionary = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE01", ref dictionary);
            // The raw value is read separately from the Map call above, because the comparisons
            // below need the value itself and not the dictionary entry.
            var lip01_value = GetErpAttributeValue("01.03", request.Parts);
            Map("01.04", request.Parts, "DE04", ref dictionary, "0");
            Map("01.05", request.Parts, "DE05", ref dictionary, "0");
            Map("02.01", request.Parts, "DE1.14", ref dictionary);
            var lip02_01_value = GetErpAttributeValue("02.01", request.Parts);

            // Equals is ordinal, so only an exact "4" qualifies. Because && short-circuits,
            // int.Parse runs only in that case. If it does run, a non-integer 02.01 throws
            // FormatException. For example, 01.03 "4" with 02.01 "350" sets DE1.15 to "0", while
            // "300" does not, since the test is strictly greater.
            if (lip01_value.Equals("4") && int.Parse(lip02_01_value) > 300)
                Map("0", "DE1.15", ref dictionary);
            
            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref dictionary);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref dictionary);
                Map(surfaceOptions.GlossLevel, "DE5", ref dictionary);
            }

            // When 01.03 is "4", 07.01 goes to DE6 with "0" as the extra argument. Any other value
            // sends it to DE6.1 with no extra argument.
            if (lip01_value.Equals("4"))
                Map("07.01", request.Parts, "DE6", ref dictionary, "0");
            else
                Map("07.01", request.Parts, "DE6.1", ref dictionary);
            return dictionary;
        }

        /// <summary>
        /// DE01 holds the raw 01.01 value, which also picks the source of DE1.15. "P" reads 02.02
        /// with the false flag, "T" reads 02.03, and any other value throws.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDLQL(IParserInput request)
        {
            var dictionary = new Dictionary<string, string>();

            var lip01_value = GetErpAttributeValue("01.01", request.Parts);
            Map(lip01_value, "DE01", ref dictionary);
            Map("01.02", request.Parts, "DE02", ref dictionary);
            Map("01.03", request.Parts, "DE03", ref dictionary);
            Map("01.04", request.Parts, "DE04", ref dictionary, "0");
            Map("01.05", request.Parts, "DE05", ref dictionary, "0");
            Map("02.01", request.Parts, "DE1.14", ref dictionary);
            switch (lip01_value)
            {
                case "P":
                    Map("02.02", request.Parts, "DE1.15", ref dictionary, false);
                    break;
                case "T":
                    Map("02.03", request.Parts, "DE1.15", ref dictionary);
                    break;
                default:
                    // Entries DE01 through DE1.14 are already in the local dictionary at this
                    // point. The exception discards them, and the caller gets no partial result.
                    throw new System.NotSupportedException();
            }

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref dictionary);

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref dictionary);
                Map(surfaceOptions.GlossLevel, "DE5", ref dictionary);
            }

            return dictionary;
        }

        /// <summary>
        /// Produces a single entry, DE1.14 from 02.01, with no surface step and no other keys.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDLQL_AB(IParserInput request)
        {
            var dictionary = new Dictionary<string, string>();

            Map("02.01", request.Parts, "DE1.14", ref dictionary);
            
            return dictionary;
        }

        /// <summary>
        /// 01.01 and 01.02 go to DE01 and DE02, both with "0". 02.01 goes to DE1.14, then the
        /// surface step runs.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVDR(IParserInput request)
        {
            var dictionary = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref dictionary, "0");
            Map("01.02", request.Parts, "DE02", ref dictionary, "0");
            Map("02.01", request.Parts, "DE1.14", ref dictionary);


            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref dictionary);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref dictionary);
                Map(surfaceOptions.GlossLevel, "DE5", ref dictionary);
            }

            return dictionary;
        }
        
        /// <summary>
        /// The codes cross over: 01.03 goes to DE04 and 01.04 to DE03. 02.01 goes to DE1.12 and
        /// 03.01 to DE2, and after the surface step 07.01 and 08.01 fill DE6 and DE6.1.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVSD15(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result);
            Map("01.02", request.Parts, "DE02", ref result, "0");
            Map("01.03", request.Parts, "DE04", ref result, "0");
            Map("01.04", request.Parts, "DE03", ref result, "0");
            Map("02.01", request.Parts, "DE1.12", ref result);
            Map("03.01", request.Parts, "DE2", ref result, "0");

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }

            Map("07.01", request.Parts, "DE6", ref result, "0");
            Map("08.01", request.Parts, "DE6.1", ref result, "0");

            return result;
        }

        /// <summary>
        /// The ES counterpart of Parse_DEVSD15, with different target keys: 01.01 to ES04, 01.03 to
        /// ES24 and 03.01 to ES38. ES1.10 is fixed at "1" and ES2 is fixed at "0".
        /// </summary>
        private static Dictionary<string, string> Parse_ESVSD15(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("1", "ES1.10", ref result);
            Map("01.01", request.Parts, "ES04", ref result);
            Map("01.02", request.Parts, "ES05", ref result, "0");
            Map("01.03", request.Parts, "ES24", ref result, "0");
            Map("01.04", request.Parts, "ES06", ref result, "0");
            Map("02.01", request.Parts, "ES1.12", ref result);
            Map("03.01", request.Parts, "ES38", ref result, "0");

            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "ES4", ref result);

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "ES5.1", ref result);
                Map(surfaceOptions.GlossLevel, "ES5", ref result);
            }

            // 07.01 lands in ES03 here, whereas Parse_DEVSD15 puts it in DE6.
            Map("07.01", request.Parts, "ES03", ref result, "0");
            Map("08.01", request.Parts, "ES6.1", ref result, "0");
            Map("0", "ES2", ref result);

            return result;
        }

        /// <summary>
        /// 02.01 is read once with "0", and that value fills DE1.12 and is also handed to the 09.02
        /// mapping for DE1.18. DE08 becomes "J" or "N" from 09.05, and 09.03 is stored under the
        /// key "X".
        /// </summary>
        private static Dictionary<string, string> Parse_DEVSD35(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref result);
            Map("01.02", request.Parts, "DE03", ref result);
            Map("01.03", request.Parts, "DE04", ref result, "0");
            Map("01.04", request.Parts, "DE05", ref result, "0");
            var _12 = GetErpAttributeValue("02.01", request.Parts, "0");
            Map(_12, "DE1.12", ref result);
            Map("02.02", request.Parts, "DE1.15", ref result, "0");
            Map("02.03", request.Parts, "DE1.16", ref result, "0");
            // This is the only Map call in the file whose extra argument comes from the request,
            // namely the 02.01 value read above, rather than being a literal.
            Map("09.02", request.Parts, "DE1.18", ref result, _12);
            var a090503 = GetErpAttributeValue("09.05", request.Parts, false);
            // String == is ordinal and does not throw on null, so any value other than exactly
            // "AB" gives "N". That includes "ab", an empty value and a null one.
            Map(a090503 == "AB" ? "J" : "N", "DE08", ref result);
            Map("09.03", request.Parts, "X", ref result, false);
            Map("03.01", request.Parts, "DE2", ref result, "0");
            Map("04.01", request.Parts, "DE3", ref result, "0");
            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }
            Map("07.01", request.Parts, "DE6", ref result, "0");
            Map("08.01", request.Parts, "DE6.1", ref result, "0");
            return result;
        }

        /// <summary>
        /// Line for line the same as Parse_DEVSD35, including the DE1.18 argument taken from 02.01
        /// and the J/N rule for DE08 from 09.05.
        /// </summary>
        private static Dictionary<string, string> Parse_DEVSD50(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref result);
            Map("01.02", request.Parts, "DE03", ref result);
            Map("01.03", request.Parts, "DE04", ref result, "0");
            Map("01.04", request.Parts, "DE05", ref result, "0");
            var _12 = GetErpAttributeValue("02.01", request.Parts, "0");
            Map(_12, "DE1.12", ref result);
            Map("02.02", request.Parts, "DE1.15", ref result, "0");
            Map("02.03", request.Parts, "DE1.16", ref result, "0");
            Map("09.02", request.Parts, "DE1.18", ref result, _12);
            var a090503 = GetErpAttributeValue("09.05", request.Parts, false);
            Map(a090503 == "AB" ? "J" : "N", "DE08", ref result);
            Map("09.03", request.Parts, "X", ref result, false);
            Map("03.01", request.Parts, "DE2", ref result, "0");
            Map("04.01", request.Parts, "DE3", ref result, "0");
            var surfaceOptions = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }
            Map("07.01", request.Parts, "DE6", ref result, "0");
            Map("08.01", request.Parts, "DE6.1", ref result, "0");
            return result;
        }

        /// <summary>
        /// Writes numeric-style keys such as I10005 and A10035 from sections 01 to 06 and 08. The
        /// surface step reads 07.01 and 07.02 here, and it is the only call that passes 0 as the
        /// last argument instead of 9010.
        /// </summary>
        private static Dictionary<string, string> Parse_DEPL18(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "I10005", ref result);
            Map("01.02", request.Parts, "A10035", ref result);
            Map("01.03", request.Parts, "A10036", ref result);
            Map("01.04", request.Parts, "A10038", ref result, false);
            Map("02.01", request.Parts, "I10006", ref result, false);
            Map("02.02", request.Parts, "I10007", ref result, false);
            Map("02.03", request.Parts, "I10008", ref result, "0");
            Map("03.01", request.Parts, "I10009", ref result, false);
            Map("03.02", request.Parts, "A10040", ref result, "0");
            Map("03.03", request.Parts, "A10041", ref result, "0");
            Map("03.04", request.Parts, "A10032", ref result, "0");
            Map("03.05", request.Parts, "A10037", ref result, "0");
            Map("04.01", request.Parts, "A10042", ref result, "0");
            Map("05.01", request.Parts, "A10043", ref result, "0");
            Map("06.01", request.Parts, "A10044", ref result, "0");
            // The surface keys stay DE4, DE5.1 and DE5 even though every other key in this method
            // uses the I/A naming.
            var surfaceOptions = GetSurfaceOptions(request, "07.01", "07.02", 0);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }
            Map("08.01", request.Parts, "A10046", ref result, "0");
            return result;
        }

        /// <summary>
        /// Returns an empty dictionary and reads nothing from the request.
        /// </summary>
        private static Dictionary<string, string> Parse_DEPL18_CS(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            return result;
        }

        /// <summary>
        /// Follows Parse_DEPL18 with three differences: 01.02 passes "S" where Parse_DEPL18 passes
        /// nothing, 02.03 uses false instead of "0", and the surface step passes 9010.
        /// </summary>
        private static Dictionary<string, string> Parse_DEPL35(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "I10005", ref result);
            Map("01.02", request.Parts, "A10035", ref result, "S");
            Map("01.03", request.Parts, "A10036", ref result);
            Map("01.04", request.Parts, "A10038", ref result, false);
            Map("02.01", request.Parts, "I10006", ref result, false);
            Map("02.02", request.Parts, "I10007", ref result, false);
            Map("02.03", request.Parts, "I10008", ref result, false);
            Map("03.01", request.Parts, "I10009", ref result, false);
            Map("03.02", request.Parts, "A10040", ref result, "0");
            Map("03.03", request.Parts, "A10041", ref result, "0");
            Map("03.04", request.Parts, "A10032", ref result, "0");
            Map("03.05", request.Parts, "A10037", ref result, "0");
            Map("04.01", request.Parts, "A10042", ref result, "0");
            Map("05.01", request.Parts, "A10043", ref result, "0");
            Map("06.01", request.Parts, "A10044", ref result, "0");
            var surfaceOptions = GetSurfaceOptions(request, "07.01", "07.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }
            Map("08.01", request.Parts, "A10046", ref result, "0");
            return result;
        }

        /// <summary>
        /// A shorter set of keys. A10035 is always the literal "S", 01.02 feeds A10036, and 02.01
        /// to 02.03 go to I10017 to I10019. The surface step reads 04.01 and 04.02.
        /// </summary>
        private static Dictionary<string, string> Parse_DEPL35_CS(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "I10005", ref result);
            Map("S", "A10035", ref result);
            Map("01.02", request.Parts, "A10036", ref result);
            Map("02.01", request.Parts, "I10017", ref result, "0");
            Map("02.02", request.Parts, "I10018", ref result, "0");
            Map("02.03", request.Parts, "I10019", ref result, "0");
            Map("03.01", request.Parts, "A10043", ref result, "0");
            var surfaceOptions = GetSurfaceOptions(request, "04.01", "04.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            // Unlike the other surface blocks, only the ral code is written here. No gloss-level
            // entry is made even when Surface is "P1".
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
            }
            Map("05.01", request.Parts, "A10046", ref result, "0");
            return result;
        }

        /// <summary>
        /// Reads from sections 07, 09 and 12. The ES4 value depends on both surface and ral code.
        /// </summary>
        private static Dictionary<string, string> Parse_ESAF(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("07.03", request.Parts, "ES12", ref result);
            Map("07.06", request.Parts, "ES01", ref result);
            Map("09.01", request.Parts, "ES1.12", ref result);
            Map("09.02", request.Parts, "ES1.11", ref result);
            var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
            // An exact "P1" surface with ral code "9010" is written as "P0". Because the block
            // below still tests Surface, that case also gets ES5.1 = "9010" and ES5. For example,
            // P1 with 9016 gives ES4 "P1", while P1 with 9010 gives ES4 "P0".
            if (surfaceOptions.Surface == "P1" && surfaceOptions.RalCode == "9010")
                Map("P0", "ES4", ref result);
            else
                Map(surfaceOptions.Surface, "ES4", ref result);

            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "ES5.1", ref result);
                Map(surfaceOptions.GlossLevel, "ES5", ref result);
            }

            return result;
        }

        /// <summary>
        /// The DE version of Parse_ESAF: 07.03 goes to DE01, 07.06 to DE02, and 09.01 and 09.02 to
        /// DE1.12 and DE1.11. It has no "P0" substitution, so DE4 is always the raw surface.
        /// </summary>
        private static Dictionary<string, string> Parse_DEAF(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("07.03", request.Parts, "DE01", ref result);
            Map("07.06", request.Parts, "DE02", ref result);
            Map("09.01", request.Parts, "DE1.12", ref result);
            Map("09.02", request.Parts, "DE1.11", ref result);
            var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }
            return result;
        }

        /// <summary>
        /// Same as Parse_DEAF, plus 10.01 to DE2 and 11.01 to DE3, each with "0".
        /// </summary>
        private static Dictionary<string, string> Parse_DEAH(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("07.03", request.Parts, "DE01", ref result);
            Map("07.06", request.Parts, "DE02", ref result);
            Map("09.01", request.Parts, "DE1.12", ref result);
            Map("09.02", request.Parts, "DE1.11", ref result);
            Map("10.01", request.Parts, "DE2", ref result, "0");
            Map("11.01", request.Parts, "DE3", ref result, "0");
            var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }
            return result;
        }

        /// <summary>
        /// ES01 joins 07.06 and 07.01 with a hyphen. 07.01 is read with the false flag, and a null,
        /// empty or whitespace value leaves 07.06 alone. For example, 07.06 "A12" with 07.01 "L"
        /// gives "A12-L", and with 07.01 blank it gives "A12".
        /// </summary>
        private static Dictionary<string, string> Parse_ESAH(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            var _02_01 = GetErpAttributeValue("07.01", request.Parts, false);
            var _02_06 = GetErpAttributeValue("07.06", request.Parts);
            if (!string.IsNullOrWhiteSpace(_02_01))
                Map($"{_02_06}-{_02_01}", "ES01", ref result);
            else
                Map($"{_02_06}", "ES01", ref result);
            // 07.03 goes to ES12 here, matching Parse_ESAF, rather than to a DE-style first key.
            Map("07.03", request.Parts, "ES12", ref result);
            Map("09.01", request.Parts, "ES1.12", ref result);
            Map("09.02", request.Parts, "ES1.11", ref result);
            Map("10.01", request.Parts, "ES2", ref result, "0");
            Map("11.01", request.Parts, "ES3", ref result, "0");
            var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
            Map(surfaceOptions.Surface, "ES4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "ES5.1", ref result);
                Map(surfaceOptions.GlossLevel, "ES5", ref result);
            }
            return result;
        }

        /// <summary>
        /// Same first four mappings and surface step as Parse_DEAF, without the 10.01 and 11.01
        /// entries that Parse_DEAH adds.
        /// </summary>
        private static Dictionary<string, string> Parse_DEAH_EF(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("07.03", request.Parts, "DE01", ref result);
            Map("07.06", request.Parts, "DE02", ref result);
            Map("09.01", request.Parts, "DE1.12", ref result);
            Map("09.02", request.Parts, "DE1.11", ref result);
            var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }
            return result;
        }

        /// <summary>
        /// Skips 07.03, so DE01 comes from 07.06. 10.01 and 11.01 fill DE2 and DE3 with "0".
        /// </summary>
        private static Dictionary<string, string> Parse_DEASL(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("07.06", request.Parts, "DE01", ref result);
            Map("09.01", request.Parts, "DE1.12", ref result);
            Map("09.02", request.Parts, "DE1.11", ref result);
            Map("10.01", request.Parts, "DE2", ref result, "0");
            Map("11.01", request.Parts, "DE3", ref result, "0");
            var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }
            return result;
        }

        /// <summary>
        /// The ES twin of Parse_DEASL, with the same codes mapped to ES01, ES1.12, ES1.11, ES2, ES3
        /// and the ES surface keys.
        /// </summary>
        private static Dictionary<string, string> Parse_ESASL(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("07.06", request.Parts, "ES01", ref result);
            Map("09.01", request.Parts, "ES1.12", ref result);
            Map("09.02", request.Parts, "ES1.11", ref result);
            Map("10.01", request.Parts, "ES2", ref result, "0");
            Map("11.01", request.Parts, "ES3", ref result, "0");
            var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
            Map(surfaceOptions.Surface, "ES4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "ES5.1", ref result);
                Map(surfaceOptions.GlossLevel, "ES5", ref result);
            }
            return result;
        }

        /// <summary>
        /// Its body is the same as Parse_DEASL, so both produce identical dictionaries for the same
        /// input.
        /// </summary>
        private static Dictionary<string, string> Parse_DEAT(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            Map("07.06", request.Parts, "DE01", ref result);
            Map("09.01", request.Parts, "DE1.12", ref result);
            Map("09.02", request.Parts, "DE1.11", ref result);
            Map("10.01", request.Parts, "DE2", ref result, "0");
            Map("11.01", request.Parts, "DE3", ref result, "0");
            var surfaceOptions = GetSurfaceOptions(request, "12.01", "12.02", 9010);
            Map(surfaceOptions.Surface, "DE4", ref result);
            if (surfaceOptions.Surface == "P1")
            {
                Map(surfaceOptions.RalCode, "DE5.1", ref result);
                Map(surfaceOptions.GlossLevel, "DE5", ref result);
            }
            return result;
        }
    }
}
