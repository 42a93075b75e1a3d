/*
 * Converts a request's part attributes, keyed by dotted codes such as "01.04", into a flat
 * dictionary of ERP attribute keys and values, with one public method per product family. Each
 * Parse method creates its own dictionary, fills it through a fixed sequence of calls to the
 * inherited Map, GetErpAttributeValue and GetSurfaceOptions, and returns it; the methods share no
 * fields of their own and can be called in any order. Two steps recur across families. A surface
 * block always writes ES4, and adds ES5.1 and ES5 only for surface P1. A unit step turns "l/s" or
 * "m³/h" into L or M and throws on any other non-empty unit. A few values are derived rather than
 * copied, such as a width table in ParseESDUL, a split in Parse_ESVDW and a joined key in
 * Parse_ESJZ. Any exception escapes before the return, so a caller never receives a partly filled
 * dictionary.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Services.FeatureList.Contract;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// Callers choose the Parse method for their product family and pass an IParserInput whose
    /// Parts are indexed by attribute codes. The keys written to the result are ERP codes such as
    /// ES02 or DEB.03. Map is called in two shapes: with a source code, the parts, a target key and
    /// a bool or string last argument, or with a literal value and a target key.
    /// </summary>
    public class ESParser : ParserBase
    {
        /// <summary>
        /// Adds no setup beyond the base constructor.
        /// </summary>
        public ESParser()
            : base()
        {
        }

        /// <summary>
        /// Copies six part attributes to ERP keys, passing true as the last Map argument for each.
        /// Parse_ESMSA100, Parse_ESXSA300, Parse_ESXSA200 and Parse_ESXSA100 repeat these six
        /// mappings in the same order, so any change meant for all of these families must be made
        /// in each method.
        /// </summary>
        public Dictionary<string, string> Parse_ESMSA200(IParserInput request)
        {
            // A fresh dictionary per call; each Map call receives it by ref and adds to it, and it
            // is returned only after every step succeeds.
            var erpValues = new Dictionary<string, string>();
            Map("01.04", request.Parts, "ES2", ref erpValues, true);
            Map("01.05", request.Parts, "ES28", ref erpValues, true);
            Map("02.01", request.Parts, "ES1.13", ref erpValues, true);
            Map("02.02", request.Parts, "ES1.11", ref erpValues, true);
            Map("02.03", request.Parts, "ES1.12", ref erpValues, true);
            Map("01.03", request.Parts, "ES27", ref erpValues, true);
            return erpValues;
        }

        /// <summary>
        /// Has the same shape as Parse_ESRFD but differs in the details. Here 01.03 to ES04 takes
        /// the string "0", while 01.04 and 01.05 take true. ES30 is a fixed literal, and ES1.14
        /// comes from 02.01 rather than 02.02.
        /// </summary>
        internal Dictionary<string, string> Parse_ESFD(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            Map("01.01", request.Parts, "ES02", ref erpValues, true);
            Map("01.02", request.Parts, "ES03", ref erpValues, true);
            // The string overload is used for ES04 here, whereas Parse_ESRFD passes true for ES04,
            // so the two families treat this key differently.
            Map("01.03", request.Parts, "ES04", ref erpValues, "0");
            // The two-argument Map writes the literal "0" to ES30 whatever the request contains.
            Map("0", "ES30", ref erpValues);
            Map("01.04", request.Parts, "ES05", ref erpValues, true);
            Map("01.05", request.Parts, "ES06", ref erpValues, true);
            Map("02.01", request.Parts, "ES1.14", ref erpValues, true);
            // Reads the surface from 05.01 and 05.02, with 9010 as the fourth argument. The
            // returned object's Surface, RalCode and GlossLevel feed the three surface keys below.
            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            // ES4 is written for every surface value, not only P1.
            Map(surface.Surface, "ES4", ref erpValues);
            // The test uses C# string equality, which is exact and case-sensitive, so "p1" does
            // not match. For any surface other than P1 only ES4 is set, and ES5.1 and ES5 are left
            // out of the result.
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "ES5.1", ref erpValues);
                Map(surface.GlossLevel, "ES5", ref erpValues);
            }
            return erpValues;
        }

        /// <summary>
        /// Same six mappings, in the same order, as Parse_ESMSA200.
        /// </summary>
        public Dictionary<string, string> Parse_ESMSA100(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            Map("01.04", request.Parts, "ES2", ref erpValues, true);
            Map("01.05", request.Parts, "ES28", ref erpValues, true);
            Map("02.01", request.Parts, "ES1.13", ref erpValues, true);
            Map("02.02", request.Parts, "ES1.11", ref erpValues, true);
            Map("02.03", request.Parts, "ES1.12", ref erpValues, true);
            Map("01.03", request.Parts, "ES27", ref erpValues, true);
            return erpValues;
        }

        /// <summary>
        /// Differs from Parse_ESFD: ES04 is passed true, 01.04 and 01.05 take "0", ES1.14 comes
        /// from 02.02, and the fixed "0" goes to ES35 instead of ES30.
        /// </summary>
        public Dictionary<string, string> Parse_ESRFD(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            Map("01.01", request.Parts, "ES02", ref erpValues, true);
            Map("01.03", request.Parts, "ES04", ref erpValues, true);
            Map("01.04", request.Parts, "ES05", ref erpValues, "0");
            Map("01.05", request.Parts, "ES06", ref erpValues, "0");
            Map("02.02", request.Parts, "ES1.14", ref erpValues, true);
            Map("0", "ES35", ref erpValues);
            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surface.Surface, "ES4", ref erpValues);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "ES5.1", ref erpValues);
                Map(surface.GlossLevel, "ES5", ref erpValues);
            }
            return erpValues;
        }



        /// <summary>
        /// Maps only three part attributes, leaving out 01.04, 02.01 and 01.03, which the ESXSA and
        /// ESMSA methods do map. It also writes a fixed N to DEB.14, which none of those methods
        /// write.
        /// </summary>
        public Dictionary<string, string> Parse_ESXKA200(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            Map("01.05", request.Parts, "ES28", ref erpValues, true);
            Map("02.02", request.Parts, "ES1.11", ref erpValues, true);
            Map("02.03", request.Parts, "ES1.12", ref erpValues, true);
            Map("N", "DEB.14", ref erpValues);

            return erpValues;
        }

        /// <summary>
        /// Same six mappings as Parse_ESMSA200.
        /// </summary>
        public Dictionary<string, string> Parse_ESXSA300(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            Map("01.04", request.Parts, "ES2", ref erpValues, true);
            Map("01.05", request.Parts, "ES28", ref erpValues, true);
            Map("02.01", request.Parts, "ES1.13", ref erpValues, true);
            Map("02.02", request.Parts, "ES1.11", ref erpValues, true);
            Map("02.03", request.Parts, "ES1.12", ref erpValues, true);
            Map("01.03", request.Parts, "ES27", ref erpValues, true);
            return erpValues;
        }

        /// <summary>
        /// Same six mappings as Parse_ESMSA200.
        /// </summary>
        public Dictionary<string, string> Parse_ESXSA200(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            Map("01.04", request.Parts, "ES2", ref erpValues, true);
            Map("01.05", request.Parts, "ES28", ref erpValues, true);
            Map("02.01", request.Parts, "ES1.13", ref erpValues, true);
            Map("02.02", request.Parts, "ES1.11", ref erpValues, true);
            Map("02.03", request.Parts, "ES1.12", ref erpValues, true);
            Map("01.03", request.Parts, "ES27", ref erpValues, true);
            return erpValues;
        }

        /// <summary>
        /// Same six mappings as Parse_ESMSA200.
        /// </summary>
        public Dictionary<string, string> Parse_ESXSA100(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            Map("01.04", request.Parts, "ES2", ref erpValues, true);
            Map("01.05", request.Parts, "ES28", ref erpValues, true);
            Map("02.01", request.Parts, "ES1.13", ref erpValues, true);
            Map("02.02", request.Parts, "ES1.11", ref erpValues, true);
            Map("02.03", request.Parts, "ES1.12", ref erpValues, true);
            Map("01.03", request.Parts, "ES27", ref erpValues, true);
            return erpValues;
        }


        /// <summary>
        /// Steps run in this order: fixed attributes, the function from 04.01 into ES01, the
        /// optional operation into ES32, the unit into ES10, then the flow values from 08.01 and
        /// 08.02. The flow values are mapped whatever the operation is.
        /// </summary>
        public Dictionary<string, string> Parse_ESTVJ_ESTVJD(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();

            Map("01.01", request.Parts, "ES03", ref erpValues, "0");
            Map("01.02", request.Parts, "ES4", ref erpValues, "0");
            Map("02.01", request.Parts, "ES1.13", ref erpValues, true);
            Map("02.02", request.Parts, "ES1.11", ref erpValues, true);

            var function = GetErpAttributeValue("04.01", request.Parts, true); // Mandetory in original parser
            // Only the word EASY is case-normalised: "easy" or "Easy" is written as "EASY", while
            // any other value, for example "Abc", is written unchanged rather than upper-cased.
            Map(function.ToUpperInvariant() == "EASY" ? "EASY" : function, "ES01", ref erpValues);

            var operation = GetErpAttributeValue("05.01", request.Parts, false);
            // ES32 and ES32.1 are written only when the operation has non-whitespace content. In
            // that case 05.02 is passed true, so a blank operation skips 05.02 entirely.
            if (!string.IsNullOrWhiteSpace(operation))
            {
                Map(operation, "ES32", ref erpValues);
                Map("05.02", request.Parts, "ES32.1", ref erpValues, true); // Mandetory in original parser
            }

            //Continue with volumen flow - function according to unit
            var unit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            // The unit lookup passes string.Empty as its third argument. An empty unit skips the
            // switch, leaving ES10 unset.
            if (!string.IsNullOrEmpty(unit))
            {
                // The match is exact and case-sensitive: "l/s" gives L, and "m³/h" (with the
                // superscript three) gives M. "m3/h" or "L/S" reaches default and throws, which
                // aborts the whole parse.
                switch (unit)
                {
                    case "l/s":
                        Map("L", "ES10", ref erpValues);
                        break;
                    case "m³/h":
                        Map("M", "ES10", ref erpValues);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{unit}'.");
                }
            }

            // The flow values are mapped with false on every path. This differs from Parse_ESTVZ,
            // which switches to other source codes for operation F.
            Map("08.01", request.Parts, "ES1.40.1", ref erpValues, false);
            Map("08.02", request.Parts, "ES1.40.2", ref erpValues, false);

            return erpValues;
        }

        /// <summary>
        /// Like Parse_ESTVJ_ESTVJD, but it also maps 03.01 to ES24 with "00", rewrites operation V
        /// to E, and picks the flow source codes by operation.
        /// </summary>
        public Dictionary<string, string> Parse_ESTVZ(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();

            Map("01.01", request.Parts, "ES03", ref erpValues, "0");
            Map("02.01", request.Parts, "ES1.14", ref erpValues, true);
            Map("03.01", request.Parts, "ES24", ref erpValues, "00");

            var function = GetErpAttributeValue("04.01", request.Parts, true); //Mandetory in original parser
            Map(function.ToUpperInvariant() == "EASY" ? "EASY" : function, "ES01", ref erpValues);

            var operation = GetErpAttributeValue("05.01", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(operation))
            {
                // V becomes E before ES32 is written. The rewritten value is also what the two F
                // checks further down compare against.
                operation = operation == "V" ? "E" : operation;
                Map(operation, "ES32", ref erpValues);
                Map("05.02", request.Parts, "ES32.1", ref erpValues, true); // Mandetory in original parser
            }

            //Continue with volumen flow - function according to unit
            var unit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrEmpty(unit))
            {
                switch (unit)
                {
                    case "l/s":
                        Map("L", "ES10", ref erpValues);
                        break;
                    case "m³/h":
                        Map("M", "ES10", ref erpValues);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{unit}'.");
                }
            }

            // Any operation other than exactly "F" takes its flow values from 08.01 and 08.02.
            // That includes an absent or blank operation and a lowercase "f". Operation F takes
            // them from 08.09.Min and 08.09.Max instead. The test is case-sensitive, unlike the F
            // test in Parse_ESTVT.
            if (operation != "F")
            {
                Map("08.01", request.Parts, "ES1.40.1", ref erpValues, false);
                Map("08.02", request.Parts, "ES1.40.2", ref erpValues, false);
            }

            // The two if blocks use opposite conditions, so exactly one pair of flow values is
            // mapped.
            if (operation == "F")
            {
                Map("08.09.Min", request.Parts, "ES1.40.1", ref erpValues, false);
                Map("08.09.Max", request.Parts, "ES1.40.2", ref erpValues, false);
            }

            return erpValues;
        }

        /// <summary>
        /// Identical step for step to Parse_ESTDV. ES04 takes "H" as its string argument, and ES30
        /// and ES10 are fixed at "0" rather than read from the request.
        /// </summary>
        public Dictionary<string, string> Parse_ESTDF(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            Map("01.01", request.Parts, "ES02", ref erpValues, true);
            Map("01.02", request.Parts, "ES03", ref erpValues, true);

            Map("01.03", request.Parts, "ES04", ref erpValues, "H");
            Map("0", "ES30", ref erpValues);
            Map("0", "ES10", ref erpValues);

            Map("01.04", request.Parts, "ES05", ref erpValues, "0");
            Map("01.05", request.Parts, "ES06", ref erpValues, "0");
            Map("02.01", request.Parts, "ES1.14", ref erpValues, true);
            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surface.Surface, "ES4", ref erpValues);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "ES5.1", ref erpValues);
                Map(surface.GlossLevel, "ES5", ref erpValues);
            }
            return erpValues;
        }

        /// <summary>
        /// Identical step for step to Parse_ESTDF.
        /// </summary>
        public Dictionary<string, string> Parse_ESTDV(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            Map("01.01", request.Parts, "ES02", ref erpValues, true);
            Map("01.02", request.Parts, "ES03", ref erpValues, true);

            Map("01.03", request.Parts, "ES04", ref erpValues, "H");
            Map("0", "ES30", ref erpValues);
            Map("0", "ES10", ref erpValues);

            Map("01.04", request.Parts, "ES05", ref erpValues, "0");
            Map("01.05", request.Parts, "ES06", ref erpValues, "0");
            Map("02.01", request.Parts, "ES1.14", ref erpValues, true);
            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surface.Surface, "ES4", ref erpValues);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "ES5.1", ref erpValues);
                Map(surface.GlossLevel, "ES5", ref erpValues);
            }
            return erpValues;
        }


        /// <summary>
        /// Unlike Parse_ESTVJ_ESTVJD, the flow values are mapped only inside the operation branch,
        /// so with no operation neither ES1.40.1 nor ES1.40.2 is written. Here 05.02 is passed
        /// false.
        /// </summary>
        public Dictionary<string, string> Parse_ESTVT(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            
            Map("01.01", request.Parts, "ES03", ref erpValues, "0");
            Map("01.02", request.Parts, "ES4", ref erpValues, "0");
            Map("02.01", request.Parts, "ES1.13", ref erpValues, true);
            Map("02.02", request.Parts, "ES1.11", ref erpValues, true);

            var function = GetErpAttributeValue("04.01", request.Parts, true); // Mandetory in original parser
            Map(function.ToUpperInvariant() == "EASY" ? "EASY" : function, "ES01", ref erpValues);

            var operation = GetErpAttributeValue("05.01", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(operation))
            {
                Map(operation, "ES32", ref erpValues);
                Map("05.02", request.Parts, "ES32.1", ref erpValues, false); // Optional
                            
                // F is matched ignoring case, so "f" also selects 08.09. The single 08.09 value is
                // then written to both ES1.40.1 and ES1.40.2, so both keys share one source.
                if (operation.Equals("F", StringComparison.InvariantCultureIgnoreCase))
                {
                    Map("08.09", request.Parts, "ES1.40.1", ref erpValues, false); // Optional
                    Map("08.09", request.Parts, "ES1.40.2", ref erpValues, false); // Optional
                } 
                else
                {
                    Map("08.01", request.Parts, "ES1.40.1", ref erpValues, false);     // Optional
                    Map("08.02", request.Parts, "ES1.40.2", ref erpValues, false);     // Optional
                }
            }

            //Continue with volumen flow - function according to unit
            var unit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrEmpty(unit))
            {
                switch (unit)
                {
                    case "l/s":
                        Map("L", "ES10", ref erpValues);
                        break;
                    case "m³/h":
                        Map("M", "ES10", ref erpValues);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{unit}'.");
                }
            }

            return erpValues;
        }

        /// <summary>
        /// Writes no ES32.1. Flow values are written on every path: inside the operation branch
        /// when an operation is present, and by the block near the end when it is blank.
        /// </summary>
        public Dictionary<string, string> Parse_ESTVA(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();

            Map("01.01", request.Parts, "ES03", ref erpValues, "0");
            Map("02.01", request.Parts, "ES1.14", ref erpValues, true);
            Map("03.01", request.Parts, "ES24", ref erpValues, "00");

            var function = GetErpAttributeValue("04.01", request.Parts, true); // Mandetory in original parser
            Map(function.ToUpperInvariant() == "EASY" ? "EASY" : function, "ES01", ref erpValues);

            var operation = GetErpAttributeValue("05.01", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(operation))
            {
                Map(operation, "ES32", ref erpValues);

                // Same case-insensitive F choice as in Parse_ESTVT: 08.09 feeds both flow keys.
                if (operation.Equals("F", StringComparison.InvariantCultureIgnoreCase))
                {
                    Map("08.09", request.Parts, "ES1.40.1", ref erpValues, false); // Optional
                    Map("08.09", request.Parts, "ES1.40.2", ref erpValues, false); // Optional
                } else {
                    Map("08.01", request.Parts, "ES1.40.1", ref erpValues, false);     // Optional
                    Map("08.02", request.Parts, "ES1.40.2", ref erpValues, false);     // Optional
                }
            }

            //Continue with volumen flow - function according to unit
            var unit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrEmpty(unit))
            {
                switch (unit)
                {
                    case "l/s":
                        Map("L", "ES10", ref erpValues);
                        break;
                    case "m³/h":
                        Map("M", "ES10", ref erpValues);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{unit}'.");
                }
            }

            // Covers the blank-operation case that the earlier branch skips. This test is the
            // exact negation of the earlier one, so the two blocks never both run.
            if (string.IsNullOrWhiteSpace(operation))
            {
                Map("08.01", request.Parts, "ES1.40.1", ref erpValues, false);
                Map("08.02", request.Parts, "ES1.40.2", ref erpValues, false);
            }

            return erpValues;
        }

        /// <summary>
        /// Same steps as Parse_ESTVT, minus 01.02 to ES4 and 02.02 to ES1.11, and with 02.01 going
        /// to ES1.14 instead of ES1.13. Parse_TA_S repeats this method step for step.
        /// </summary>
        public Dictionary<string, string> Parse_TZ_S(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();

            Map("01.01", request.Parts, "ES03", ref erpValues, "0");
            Map("02.01", request.Parts, "ES1.14", ref erpValues, true);
            
            var function = GetErpAttributeValue("04.01", request.Parts, true); // Mandetory in original parser
            Map(function.ToUpperInvariant() == "EASY" ? "EASY" : function, "ES01", ref erpValues);

            var operation = GetErpAttributeValue("05.01", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(operation))
            {
                Map(operation, "ES32", ref erpValues);
                Map("05.02", request.Parts, "ES32.1", ref erpValues, false); // Optional

                if (operation.Equals("F", StringComparison.InvariantCultureIgnoreCase))
                {
                    Map("08.09", request.Parts, "ES1.40.1", ref erpValues, false); // Optional
                    Map("08.09", request.Parts, "ES1.40.2", ref erpValues, false); // Optional
                }
                else
                {
                    Map("08.01", request.Parts, "ES1.40.1", ref erpValues, false);     // Optional
                    Map("08.02", request.Parts, "ES1.40.2", ref erpValues, false);     // Optional
                }
            }

            //Continue with volumen flow - function according to unit
            var unit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrEmpty(unit))
            {
                switch (unit)
                {
                    case "l/s":
                        Map("L", "ES10", ref erpValues);
                        break;
                    case "m³/h":
                        Map("M", "ES10", ref erpValues);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{unit}'.");
                }
            }

            return erpValues;
        }

        /// <summary>
        /// Identical step for step to Parse_TZ_S.
        /// </summary>
        public Dictionary<string, string> Parse_TA_S(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();

            Map("01.01", request.Parts, "ES03", ref erpValues, "0");
            Map("02.01", request.Parts, "ES1.14", ref erpValues, true);
            
            var function = GetErpAttributeValue("04.01", request.Parts, true); // Mandetory in original parser
            Map(function.ToUpperInvariant() == "EASY" ? "EASY" : function, "ES01", ref erpValues);

            var operation = GetErpAttributeValue("05.01", request.Parts, false);
            if (!string.IsNullOrWhiteSpace(operation))
            {
                Map(operation, "ES32", ref erpValues);
                Map("05.02", request.Parts, "ES32.1", ref erpValues, false); // Optional

                if (operation.Equals("F", StringComparison.InvariantCultureIgnoreCase))
                {
                    Map("08.09", request.Parts, "ES1.40.1", ref erpValues, false); // Optional
                    Map("08.09", request.Parts, "ES1.40.2", ref erpValues, false); // Optional
                }
                else
                {
                    Map("08.01", request.Parts, "ES1.40.1", ref erpValues, false);     // Optional
                    Map("08.02", request.Parts, "ES1.40.2", ref erpValues, false);     // Optional
                }
            }

            //Continue with volumen flow - function according to unit
            var unit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrEmpty(unit))
            {
                switch (unit)
                {
                    case "l/s":
                        Map("L", "ES10", ref erpValues);
                        break;
                    case "m³/h":
                        Map("M", "ES10", ref erpValues);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{unit}'.");
                }
            }

            return erpValues;
        }

        /// <summary>
        /// Copies 01.03, 02.01, 02.02 and 03.01, builds ES10 from two attributes, and reads the
        /// surface from 06.01 and 06.02 instead of 05.01 and 05.02.
        /// </summary>
        public Dictionary<string, string> Parse_ESWG_KUL(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();

            Map("01.03", request.Parts, "ES43", ref erpValues, "0"); // Optional in original parser
            // ES10 is 01.05 followed by 01.06 with no separator, and a null lookup counts as
            // empty. For example, "X" with 01.06 absent gives "X", and both absent give an empty
            // string, which is still passed to Map.
            var unit = new System.Text.StringBuilder();
            unit.Append(GetErpAttributeValue("01.05", request.Parts, false) ?? string.Empty);
            unit.Append(GetErpAttributeValue("01.06", request.Parts, false) ?? string.Empty);
            Map(unit.ToString(), "ES10", ref erpValues);

            Map("02.01", request.Parts, "ES1.13", ref erpValues, true);
            Map("02.02", request.Parts, "ES1.11", ref erpValues, true);
            Map("03.01", request.Parts, "ES2", ref erpValues, "0"); // Optional in original parser

            // The surface codes here are 06.01 and 06.02; the surface rule is otherwise the same
            // as in the other methods.
            var surface = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(surface.Surface, "ES4", ref erpValues);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "ES5.1", ref erpValues);
                Map(surface.GlossLevel, "ES5", ref erpValues);
            }

            return erpValues;
        }

        /// <summary>
        /// ES01 and ES37 are fixed at "0" and the surface comes from 03.01 and 03.02. 06.01 is
        /// mapped to ES54 after the surface keys.
        /// </summary>
        public Dictionary<string, string> Parse_ESDID_R(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            Map("01.01", request.Parts, "ES02", ref erpValues, "0");
            Map("01.02", request.Parts, "ES31", ref erpValues, true);
            Map("01.03", request.Parts, "ES34", ref erpValues, true);
            Map("02.01", request.Parts, "ES1.14", ref erpValues, true);
            Map("0", "ES01", ref erpValues);
            Map("0", "ES37", ref erpValues);
            var surface = GetSurfaceOptions(request, "03.01", "03.02", 9010);
            Map(surface.Surface, "ES4", ref erpValues);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "ES5.1", ref erpValues);
                Map(surface.GlossLevel, "ES5", ref erpValues);
            }
            Map("06.01", request.Parts, "ES54", ref erpValues, "0");
            return erpValues;
        }


        /// <summary>
        /// Maps only 01.03 to ES01 and 02.01 to ES1.14, sets ES2 to a fixed "0", and then adds the
        /// surface keys from 05.01 and 05.02.
        /// </summary>
        public Dictionary<string, string> Parse_ESADLQ(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            Map("01.03", request.Parts, "ES01", ref erpValues, true);
            Map("02.01", request.Parts, "ES1.14", ref erpValues, true);
            Map("0", "ES2", ref erpValues);
                
            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surface.Surface, "ES4", ref erpValues);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "ES5.1", ref erpValues);
                Map(surface.GlossLevel, "ES5", ref erpValues);
            }

            return erpValues;
        }
        /// <summary>
        /// Fills ES02 from a combined key, copies several attributes, and picks ES25 from 04.01
        /// through an explicit list that either renames, rejects or copies the code.
        /// </summary>
        public Dictionary<string, string> Parse_ESJZ(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();

            Map("01.01", request.Parts, "ES09", ref erpValues, "S");
            // The key joins 01.03 and 01.04 with "-", and each lookup is given "none" as its third
            // argument. For example, G and M form "G-M", which is written to ES02 as G-M. Only the
            // five listed pairs are recognised; any other pair, such as "none-G" or "G-E", falls
            // to default and writes 0, the same as "none-none".
            switch (GetErpAttributeValue("01.03", request.Parts, "none") + "-" + GetErpAttributeValue("01.04", request.Parts, "none"))
            {
                case "none-none":
                    Map("0", "ES02", ref erpValues);
                    break;
                case "none-M":
                    Map("M", "ES02", ref erpValues);
                    break;
                case "none-E":
                    Map("E", "ES02", ref erpValues);
                    break;
                case "G-none":
                    Map("G", "ES02", ref erpValues);
                    break;
                case "G-M":
                    Map("G-M", "ES02", ref erpValues);
                    break;
                default:
                    Map("0", "ES02", ref erpValues);
                    break;
            }
            // ES11 takes 01.06 directly, with "R" as the lookup's third argument.
            Map(GetErpAttributeValue("01.06", request.Parts, "R"), "ES11", ref erpValues);
            Map("02.01", request.Parts, "ES1.13", ref erpValues, true);
            Map("02.02", request.Parts, "ES1.11", ref erpValues, true);
            Map("03.01", request.Parts, "ES2", ref erpValues, "0"); // Optional in original parse
           
            // Reads 04.01 through the Parts indexer rather than GetErpAttributeValue. An empty
            // string writes 0, ZS99 is renamed SPZS99, each listed Z code throws, and any other
            // value is copied unchanged to ES25.
            switch (request.Parts["04.01"])
            {
                case "":                    
                    Map("0", "ES25", ref erpValues);
                    break;
                case "Z60":
                case "Z70":
                case "Z61":
                case "Z71":
                case "Z62":
                case "Z63":
                case "Z64":
                case "Z65":
                case "Z66":
                case "Z67":
                case "Z68":
                case "Z69":
                case "Z61EX":
                case "Z62EX":
                case "Z65EX":
                case "Z66EX":
                case "ZS991":
                case "ZS992":
                    // The listed codes are rejected with an ArgumentException that carries no
                    // message. It escapes the method, so no dictionary is returned for them.
                    throw new ArgumentException();

                case "ZS99":
                    Map("SPZS99", "ES25", ref erpValues);
                    break;

                default:
                    Map(request.Parts["04.01"], "ES25", ref erpValues);
                    break;
            }

            // ES42 comes from 05.01, with "NO" as its string argument.
            Map("05.01", request.Parts, "ES42", ref erpValues, "NO"); // Optional in original parse

            return erpValues;
        }

        /// <summary>
        /// Copies one attribute and sets ES1.40.T to the literal N.
        /// </summary>
        public Dictionary<string, string> Parse_VFL(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            Map("02.01", request.Parts, "ES1.14", ref erpValues, true);
            Map("N", "ES1.40.T", ref erpValues);
            return erpValues;
        }

        /// <summary>
        /// Every key except ES1.14 is a literal. The surface keys ES4, ES5.1 and ES5 are set
        /// directly here instead of through GetSurfaceOptions, so this family always gets the same
        /// values.
        /// </summary>
        public Dictionary<string, string> Parse_LVS(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            Map("02.01", request.Parts, "ES1.14", ref erpValues, true);
            Map("G1", "ES2", ref erpValues);
            Map("0", "ES4", ref erpValues);
            Map("9010", "ES5.1", ref erpValues);
            Map("GE50", "ES5", ref erpValues);
            Map("0", "DEB.03", ref erpValues);
            return erpValues;
        }

        /// <summary>
        /// Copies the part codes, takes one character of 01.02, adds the surface keys from 02.01
        /// and 02.02, then maps three 03.xx attributes and sets DEB.03 to 0.
        /// </summary>
        public Dictionary<string, string> Parse_XFC(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            Map("01.01", request.Parts, "ES1.14.s", ref erpValues, true);
            // Only the first character of 01.02 goes to ES31; for example, "ABC" gives "A". LINQ
            // First throws InvalidOperationException on an empty string, so 01.02 must hold at
            // least one character.
            Map(GetErpAttributeValue("01.02", request.Parts, true).First().ToString(), "ES31", ref erpValues);
            Map("01.03", request.Parts, "ES11", ref erpValues, true);
            Map("01.04", request.Parts, "ES33", ref erpValues, true);

            var surface = GetSurfaceOptions(request, "02.01", "02.02", 9010);
            Map(surface.Surface, "ES4", ref erpValues);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "ES5.1", ref erpValues);
                Map(surface.GlossLevel, "ES5", ref erpValues);
            }

            Map("03.01", request.Parts, "ES94", ref erpValues, true);
            Map("03.02", request.Parts, "ES92", ref erpValues, true);
            Map("03.03", request.Parts, "ES93", ref erpValues, true);
            Map("0", "DEB.03", ref erpValues);
            return erpValues;
        }

        /// <summary>
        /// Throws if the value is not a number or lies outside low..high. The index text is used in
        /// both messages so the caller can tell which attribute failed.
        /// </summary>
        private void ValidateAgainstRange(string value, double low, double high, string index)
        {
            double currentValue;
            // double.TryParse without a culture argument uses the current culture, so the accepted
            // decimal separator depends on the thread's culture settings.
            if (!double.TryParse(value, out currentValue))
            {
                throw new ArgumentException($"Expected double value in {index}");
            }

            // Both bounds are inclusive. With low 0 and high 10, "0" and "10" pass, while "10.5"
            // throws ArgumentOutOfRangeException with index as the parameter name. "abc" has
            // already failed above with ArgumentException.
            if (currentValue < low || currentValue > high)
            {
                throw new ArgumentOutOfRangeException(index, $"Value of {index} mustbe in range of {low}..{high}");
            }
        }

        /// <summary>
        /// Copies fixed attributes, maps 04.01 to ES01, and then uses the same 04.01 value to
        /// decide whether 07.01 is needed.
        /// </summary>
        public Dictionary<string, string> Parse_ESAK(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            Map("01.02", request.Parts, "ES4", ref erpValues, "0");
            Map("01.03", request.Parts, "ES52", ref erpValues, "0");
            Map("02.01", request.Parts, "ES1.14", ref erpValues, true);
            Map("03.01", request.Parts, "ES25", ref erpValues, "00");
            Map("04.01", request.Parts, "ES01", ref erpValues, "00H");

            // 04.01 is read a second time, with string.Empty as its third argument, to choose
            // whether ES42 is written.
            var protectionLevel = GetErpAttributeValue("04.01", request.Parts, string.Empty);
            // Contains on the string array is exact and case-sensitive. "BP2" pulls in 07.01 as
            // ES42 with true, while "bp2" or "BP1" does not, and ES42 is then left unset.
            if (!string.IsNullOrWhiteSpace(protectionLevel)
                && (new string[] { "BP0", "BP2", "BR0", "BR2", "B80", "B82" }.Contains(protectionLevel)))
            {
                Map("07.01", request.Parts, "ES42", ref erpValues, true);
            }

            return erpValues;
        }

        /// <summary>
        /// ES02 to ES04 are copied and ES30, ES10 and ES1.13 are fixed at "0". The grid attribute
        /// is split into two keys, and the surface keys come from 05.01 and 05.02.
        /// </summary>
        public Dictionary<string, string> Parse_ESVDW(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            Map("01.01", request.Parts, "ES02", ref erpValues, true);
            Map("01.02", request.Parts, "ES03", ref erpValues, true);
            Map("01.03", request.Parts, "ES04", ref erpValues, true);
            Map("0", "ES30", ref erpValues);
            Map("0", "ES10", ref erpValues);
            Map("01.04", request.Parts, "ES05", ref erpValues, "0");
            Map("01.05", request.Parts, "ES06", ref erpValues, "0");
            
            // 02.01 must contain a lowercase x. The text before the first x goes to ES1.14 and the
            // text between the first and any second x goes to ES1.10; for example, "600x2" gives
            // 600 and 2. An uppercase X does not split.
            var gridSurface = GetErpAttributeValue("02.01", request.Parts, false);
            var gridWidth = gridSurface.Split(new[] { 'x' })[0];
            var surfaceThickness = gridSurface.Split(new[] { 'x' })[1];
            Map(gridWidth, "ES1.14", ref erpValues);
            Map(surfaceThickness, "ES1.10", ref erpValues);
            Map("0", "ES1.13", ref erpValues);
            // ES12 comes from 04.01, with "0" as its string argument.
            Map("04.01", request.Parts, "ES12", ref erpValues, "0");

            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surface.Surface, "ES4", ref erpValues);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "ES5.1", ref erpValues);
                Map(surface.GlossLevel, "ES5", ref erpValues);
            }

            return erpValues;
        }

        /// <summary>
        /// Matches Parse_ESVSD50 step for step, except that only the 50 variant writes ES07. ES1.10
        /// and ES04 are passed true, and every other copied code takes a string argument.
        /// </summary>
        public Dictionary<string, string> Parse_ESVSD35(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            Map("01.01", request.Parts, "ES1.10", ref erpValues, true);
            Map("01.02", request.Parts, "ES04", ref erpValues, true);
            Map("01.03", request.Parts, "ES05", ref erpValues, "0");
            Map("01.04", request.Parts, "ES06", ref erpValues, "0");
            Map("02.01", request.Parts, "ES1.12", ref erpValues, "0");
            Map("02.02", request.Parts, "ES1.15", ref erpValues, "0");
            Map("02.03", request.Parts, "ES1.18", ref erpValues, "0");
            Map("03.01", request.Parts, "ES38", ref erpValues, "0");
            // ES24 takes "000" here, where the TV families use "00".
            Map("04.01", request.Parts, "ES24", ref erpValues, "000");
            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surface.Surface, "ES4", ref erpValues);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "ES5.1", ref erpValues);
                Map(surface.GlossLevel, "ES5", ref erpValues);
            }
            // ES03 comes from 07.01 with "WH" as its string argument and is written after the
            // surface keys. ES2 is fixed at "0".
            Map("07.01", request.Parts, "ES03", ref erpValues, "WH");
            Map("0", "ES2", ref erpValues);
            Map("08.01", request.Parts, "ES6.1", ref erpValues, "0");
            return erpValues;
        }

        /// <summary>
        /// Same as Parse_ESVSD35, plus a fixed "0" for ES07.
        /// </summary>
        public Dictionary<string, string> Parse_ESVSD50(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            Map("01.01", request.Parts, "ES1.10", ref erpValues, true);
            Map("01.02", request.Parts, "ES04", ref erpValues, true);
            Map("0", "ES07", ref erpValues);
            Map("01.03", request.Parts, "ES05", ref erpValues, "0");
            Map("01.04", request.Parts, "ES06", ref erpValues, "0");
            Map("02.01", request.Parts, "ES1.12", ref erpValues, "0");
            Map("02.02", request.Parts, "ES1.15", ref erpValues, "0");
            Map("02.03", request.Parts, "ES1.18", ref erpValues, "0");
            Map("03.01", request.Parts, "ES38", ref erpValues, "0");
            Map("04.01", request.Parts, "ES24", ref erpValues, "000");
            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surface.Surface, "ES4", ref erpValues);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "ES5.1", ref erpValues);
                Map(surface.GlossLevel, "ES5", ref erpValues);
            }
            Map("07.01", request.Parts, "ES03", ref erpValues, "WH");
            Map("0", "ES2", ref erpValues);
            Map("08.01", request.Parts, "ES6.1", ref erpValues, "0");
            return erpValues;
        }

        /// <summary>
        /// Copies fixed attributes and the function, forces the operation to F or M, joins four
        /// 13.xx attributes into ESC.20, and checks the unit. It maps no flow values.
        /// </summary>
        public Dictionary<string, string> Parse_ESTVR(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();

            Map("01.01", request.Parts, "ES03", ref erpValues, "0");
            Map("01.02", request.Parts, "ES4", ref erpValues, "0");
            Map("01.03", request.Parts, "ES52", ref erpValues, "0");
            Map("02.01", request.Parts, "ES1.14", ref erpValues, true);
            Map("03.01", request.Parts, "ES24", ref erpValues, "00");

            var function = GetErpAttributeValue("04.01", request.Parts, true); // Mandetory in original parser
            Map(function.ToUpperInvariant() == "EASY" ? "EASY" : function, "ES01", ref erpValues);

            var operation = GetErpAttributeValue("05.01", request.Parts, false);
            // Only exactly "F" is kept. Every other value, including null, blank and "f", becomes
            // M, so ES32 is always written.
            operation = operation == "F" ? operation : "M"; // defaultvalue is always M
             Map(operation, "ES32", ref erpValues);
            // 05.02 is mapped with false even when the operation was forced to M.
            Map("05.02", request.Parts, "ES32.1", ref erpValues, false);

            // ESC.19 comes from 12.01, passed false.
            Map("12.01", request.Parts, "ESC.19", ref erpValues, false); // Optional in original parser

            var mechanicalVentilationOption = new System.Text.StringBuilder();
            // The parts are appended in the order 13.01, 13.02, 13.04, 13.03, so 13.04 comes
            // before 13.03, and a null counts as empty. For example, A, absent, C and B give
            // "ACB".
            mechanicalVentilationOption.Append(GetErpAttributeValue("13.01", request.Parts, false) ?? string.Empty);
            mechanicalVentilationOption.Append(GetErpAttributeValue("13.02", request.Parts, false) ?? string.Empty);
            mechanicalVentilationOption.Append(GetErpAttributeValue("13.04", request.Parts, false) ?? string.Empty);
            mechanicalVentilationOption.Append(GetErpAttributeValue("13.03", request.Parts, false) ?? string.Empty);
            var bohrung = mechanicalVentilationOption.ToString();
            // When every part is empty or whitespace, the result falls back to "0", so ESC.20 is
            // always written.
            if (string.IsNullOrWhiteSpace(bohrung))
            {
                bohrung = "0";
            }
            Map(bohrung, "ESC.20", ref erpValues);

            //Continue with volumen flow - function according to unit
            var unit = GetErpAttributeValue("08.11", request.Parts, string.Empty);
            if (!string.IsNullOrEmpty(unit))
            {
                switch (unit)
                {
                    case "l/s":
                        Map("L", "ES10", ref erpValues);
                        break;
                    case "m³/h":
                        Map("M", "ES10", ref erpValues);
                        break;
                    default:
                        throw new InvalidOperationException($"Invalid volumeflow unit '{unit}'.");
                }
            }
            return erpValues;
        }

        /// <summary>
        /// Copies fixed attributes, then uses 08.01 to pick between no flow data, marked N, and
        /// flow data, marked S, which also checks the unit and copies 08.02.
        /// </summary>
        public Dictionary<string, string> Parse_ESRN(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            Map("01.01", request.Parts, "ES03", ref erpValues, "0");
            Map("01.02", request.Parts, "ES4", ref erpValues, "0");
            Map("01.03", request.Parts, "ES52", ref erpValues, "0");
            Map("02.01", request.Parts, "ES1.14", ref erpValues, true);
            Map("03.01", request.Parts, "ES25", ref erpValues, "00");
            // ES01 here is a plain copy from 04.01 with "00" and skips the EASY normalisation used
            // in the TV methods.
            Map("04.01", request.Parts, "ES01", ref erpValues, "00"); // Optional

            var volumenFlow1 = GetErpAttributeValue("08.01", request.Parts, string.Empty);  // Optional
            var volumenFlow2 = GetErpAttributeValue("08.02", request.Parts, string.Empty);  // Optional

            // 08.01 only chooses the branch. A blank value writes ES1.40.T = N and skips the unit
            // and flow steps. Otherwise ES1.40.T = S, the unit is checked, and 08.02 goes to
            // ES1.40.
            if (string.IsNullOrWhiteSpace(volumenFlow1))
            {
                Map("N", "ES1.40.T", ref erpValues);
            } else
            {
                Map("S", "ES1.40.T", ref erpValues);
                //Continue with volumen flow - function according to unit
                var unit = GetErpAttributeValue("08.11", request.Parts, string.Empty); // Unit is Optional as well
                if (!string.IsNullOrEmpty(unit))
                {
                    // The unit is lower-cased first, so "L/S" or "M³/H" are accepted here, unlike
                    // the case-sensitive unit switches in the other methods.
                    switch (unit.ToLower())
                    {
                        case "l/s":
                            Map("L", "ES10", ref erpValues);
                            break;
                        case "m³/h":
                            Map("M", "ES10", ref erpValues);
                            break;
                        default:
                            throw new InvalidOperationException($"Invalid volumeflow unit '{unit}'.");
                    }
                }

                // The value of 08.02 is written to ES1.40 even when it is empty, because only
                // 08.01 was tested.
                Map(volumenFlow2, "ES1.40", ref erpValues);
            }
           
            return erpValues;
        }

        /// <summary>
        /// Copies the 01.xx attributes, 02.01 and 05.01 to ERP keys, then reads the surface from
        /// 12.01 and 12.02.
        /// </summary>
        public Dictionary<string, string> ParseESDUE(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            GetErpAttributeValue("01.01", request.Parts, string.Empty);
            GetErpAttributeValue("01.06", request.Parts, string.Empty);
            // ES02 is passed true, and the other 01.xx codes take "0" as their string argument.
            Map("01.01", request.Parts, "ES02", ref erpValues, true);
            Map("01.02", request.Parts, "ES19", ref erpValues, "0");
            Map("01.06", request.Parts, "ES04", ref erpValues, "0");
            Map("01.07", request.Parts, "ES14", ref erpValues, "0");
            Map("02.01", request.Parts, "ES1.14", ref erpValues,true);
            Map("05.01", request.Parts, "ES1.12", ref erpValues, "0");

            // The surface codes 12.01 and 12.02 are shared with ParseESDUEM.
            var surface = GetSurfaceOptions(request, "12.01", "12.02", 9010);
            Map(surface.Surface, "ES4", ref erpValues);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "ES5.1", ref erpValues);
                Map(surface.GlossLevel, "ES5", ref erpValues);
            }
            return erpValues;
        }

        /// <summary>
        /// Adds ES1.25, ES20, ES21 and ES22 from 01.05, 01.06, 03.01 and 03.02 to the ParseESDUE
        /// pattern, and leaves out ES04 and ES14.
        /// </summary>
        public Dictionary<string, string> ParseESDUEM(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();
            Map("01.01", request.Parts, "ES02", ref erpValues, true);
            Map("01.02", request.Parts, "ES19", ref erpValues, "0");
            Map("01.05", request.Parts, "ES1.25", ref erpValues, true);
            Map("01.06", request.Parts, "ES20", ref erpValues, "0");
            Map("02.01", request.Parts, "ES1.14", ref erpValues, true);
            Map("03.01", request.Parts, "ES21", ref erpValues,true);
            Map("03.02", request.Parts, "ES22", ref erpValues,true);
            Map("05.01", request.Parts, "ES1.12", ref erpValues, "0");

            // Same surface codes as ParseESDUE.
            var surface = GetSurfaceOptions(request, "12.01", "12.02", 9010);
            Map(surface.Surface, "ES4", ref erpValues);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "ES5.1", ref erpValues);
                Map(surface.GlossLevel, "ES5", ref erpValues);
            }
            return erpValues;
        }

        /// <summary>
        /// Copies a few attributes, routes 01.03 and 01.04 by their value, and looks up ES1.15 in a
        /// width table per theme before adding the surface keys.
        /// </summary>
        public Dictionary<string, string> ParseESDUL(IParserInput request)
        {
            var erpValues = new Dictionary<string, string>();

            // itemTheme selects the table below and only "15", "20", "25", "30" or "35" match.
            // width is 02.01 as an integer and becomes 0 when the lookup is empty or not a whole
            // number, such as "600.5".
            var itemTheme = GetErpAttributeValue("01.01", request.Parts, string.Empty);
            if (!int.TryParse(GetErpAttributeValue("02.01", request.Parts, string.Empty), out int width))
            {
                width = 0;
            }

            // 01.01 goes both to ES02 here and to ES1.14 further down.
            Map("01.01", request.Parts, "ES02", ref erpValues, true);
            // ES18 is always the literal N.
            Map("N", "ES18", ref erpValues);
            
            // An 01.03 of LB, in any case, goes to ES20 and leaves ES04 unset. Any other value
            // goes to ES04, and ES20 is fixed at "0".
            if (GetErpAttributeValue("01.03", request.Parts, string.Empty).Equals("LB", StringComparison.InvariantCultureIgnoreCase))
            {
                Map("01.03", request.Parts, "ES20", ref erpValues, true);
            }
            else
            {
                Map("01.03", request.Parts, "ES04", ref erpValues, true);
                Map("0", "ES20", ref erpValues);
            }

            // An 01.04 of none, in any case, writes a literal "0" to ES05. Any other value is
            // mapped from 01.04 with "0" as its string argument.
            if (!GetErpAttributeValue("01.04", request.Parts, string.Empty).Equals("none", StringComparison.InvariantCultureIgnoreCase))
            {
                Map("01.04", request.Parts, "ES05", ref erpValues, "0");
            } else
            {
                Map("0", "ES05", ref erpValues);
            }
            
            Map("01.01", request.Parts, "ES1.14", ref erpValues, true);
            // The same 02.01 value that feeds the width table is copied to ES1.12 with true.
            Map("02.01", request.Parts, "ES1.12", ref erpValues, true);

            //Finding the length and the nominal output via tables
            var volumenFlow = "0";
            // Each theme has its own width table with inclusive upper bounds, and the result goes
            // to ES1.15. For example, theme "20" with width 600 is over 250 and 500 but within
            // 750, so it gives "248". Widths over 1250 and unlisted themes keep "0", and a width
            // of 0 from a failed parse lands in the first band.
            switch (itemTheme)
            {
                // Theme 15 has no break at 500: widths 251 to 750 give 198, and widths 751 to 1250
                // go back to 148.
                case "15":
                    if (width <= 250)
                    {
                        volumenFlow = "148";
                    }
                    else if (width <= 750)
                    {
                        volumenFlow = "198";
                    }
                    else if (width <= 1250)
                    {
                        volumenFlow = "148";
                    }
                    break;

                // Themes 20 and 25 share one table: up to 250 gives 148, up to 500 gives 198, up
                // to 750 gives 248, and up to 1250 gives 198.
                case "20":
                case "25":
                    if (width <= 250)
                    {
                        volumenFlow = "148";
                    }
                    else if (width <= 500)
                    {
                        volumenFlow = "198";
                    }
                    else if (width <= 750)
                    {
                        volumenFlow = "248";
                    }
                    else if (width <= 1250)
                    {
                        volumenFlow = "198";
                    }
                    break;

                // Theme 30 has no 250 band: up to 500 gives 198, up to 750 gives 248, up to 1000
                // gives 198, and up to 1250 gives 248.
                case "30":
                    if (width <= 500)
                    {
                        volumenFlow = "198";
                    }
                    else if (width <= 750)
                    {
                        volumenFlow = "248";
                    }
                    else if (width <= 1000)
                    {
                        volumenFlow = "198";
                    }else if (width <= 1250)
                    {
                        volumenFlow = "248";
                    }
                    break;

                // Theme 35 starts at 198 for widths up to 250, then gives 248 up to 500, 198 up to
                // 1000, and 248 up to 1250.
                case "35":
                    if (width <= 250)
                    {
                        volumenFlow = "198";
                    }
                    else if (width <= 500)
                    {
                        volumenFlow = "248";
                    }
                    else if (width <= 1000)
                    {
                        volumenFlow = "198";
                    }
                    else if (width <= 1250)
                    {
                        volumenFlow = "248";
                    }
                    break;

                // Unlisted themes leave volumenFlow at "0".
                default:
                    break;
            }

            // ES1.15 is written on every path, as "0" when no band matched.
            Map(volumenFlow, "ES1.15", ref erpValues);

            // The surface keys are added last, after ES1.15, from 05.01 and 05.02.
            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010);
            Map(surface.Surface, "ES4", ref erpValues);
            if (surface.Surface == "P1")
            {
                Map(surface.RalCode, "ES5.1", ref erpValues);
                Map(surface.GlossLevel, "ES5", ref erpValues);
            }

            return erpValues;
        }
    }
}
