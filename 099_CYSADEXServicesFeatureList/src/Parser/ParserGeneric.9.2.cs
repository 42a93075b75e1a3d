/*
 * Turns a request's ERP attribute values into a flat dictionary of feature keys. The private
 * static Parse_ methods on ParserGeneric each cover one product code. Most of them create a new
 * dictionary and pass it by ref to a series of Map calls, so every call adds to that one instance
 * before it is returned. Values are either mapped by attribute code straight from request.Parts or
 * fetched with GetErpAttributeValue and reshaped first, for example by trimming '%', splitting on
 * 'x' or ',', or testing an "eP" prefix. The Parse_MSA100, Parse_MSA200, Parse_XSA100,
 * Parse_XSA200, Parse_XSA300 and Parse_XKA200 methods only dispatch on the request's market area,
 * either to a new ESParser or to a DE variant.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Services.FeatureList.Parser
{
    public partial class ParserGeneric : ParserBase 
    {        
        /// <summary>
        /// Copies nine attribute codes from request.Parts into DE keys, then derives the surface
        /// keys from attributes 06.01 and 06.02 through GetSurfaceOptions.
        /// </summary>
        private static Dictionary<string, string> Parse_DEJZ_S_A2(IParserInput request)
        {
            // Created fresh on each call and passed by ref, so every Map call below writes into
            // this same dictionary.
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE02", ref result, "0");
            Map("01.04", request.Parts, "DE03", ref result, "0");
            Map("01.05", request.Parts, "DE04", ref result, "0");
            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            Map("01.06", request.Parts, "DE05", ref result, "R");
            Map("03.01", request.Parts, "DE2.1", ref result, "0");
            Map("04.01", request.Parts, "DE3", ref result, "0");
            Map("05.01", request.Parts, "DE30", ref result, "NC");												
			//Paintfinish
			SurfaceOptions so = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            // DE4 always receives the surface code, whatever it is; the two checks below add at
            // most one more key, since Surface cannot equal both "PS" and "P1".
            Map(so.Surface,"DE4",ref result);			
			// For "PS", DE5.0 gets the fixed text "NCS" rather than a value taken from the
			// request.
			if (so.Surface == "PS"){
				// Standard Surface
				Map("NCS","DE5.0", ref result);
			}
			// For "P1", DE5.1 gets the RAL code from the surface options; any other surface value
			// leaves both DE5.0 and DE5.1 unset.
			if (so.Surface == "P1"){
				//Special Surface   
				Map(so.RalCode,"DE5.1", ref result);
			}						
            return result;
        }

        /// <summary>
        /// Same body as Parse_DEJZ_S_A2 line for line, so a mapping change meant for both codes has
        /// to be made in both methods.
        /// </summary>
        private static Dictionary<string, string> Parse_DEJZ_P_A2(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("01.03", request.Parts, "DE02", ref result, "0");
            Map("01.04", request.Parts, "DE03", ref result, "0");
            Map("01.05", request.Parts, "DE04", ref result, "0");
            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            Map("01.06", request.Parts, "DE05", ref result, "R");
            Map("03.01", request.Parts, "DE2.1", ref result, "0");
            Map("04.01", request.Parts, "DE3", ref result, "0");
            Map("05.01", request.Parts, "DE30", ref result, "NC");
            //Paintfinish
			SurfaceOptions so = GetSurfaceOptions(request, "06.01", "06.02", 9010);
            Map(so.Surface,"DE4",ref result);			
			if (so.Surface == "PS"){
				// Standard Surface
				Map("NCS","DE5.0", ref result);
			}
			if (so.Surface == "P1"){
				//Special Surface   
				Map(so.RalCode,"DE5.1", ref result);
			}						
            return result;
        }

        /// <summary>
        /// Reads most values with GetErpAttributeValue and reshapes some before mapping;
        /// Parse_DEPFS, Parse_DEPFN and Parse_DEPFG have identical bodies.
        /// </summary>
        private static Dictionary<string, string> Parse_DEPFC(IParserInput request)
        {
            Dictionary<string, string> r = new Dictionary<string, string>();
            // A10056 is "COARSE" only when attribute 01.01 equals "Coarse" exactly, since
            // string.Equals is case-sensitive; "coarse" or any other value gives "PM".
            Map("Coarse".Equals(GetErpAttributeValue("01.01", request.Parts)) ? "COARSE" : "PM",
                "A10056", ref r);
            Map(GetErpAttributeValue("01.03", request.Parts), "DE04", ref r);
            Map(GetErpAttributeValue("01.04", request.Parts), "DE07", ref r);

            Map(GetErpAttributeValue("02.01", request.Parts), "DE1.10", ref r);
            Map(GetErpAttributeValue("02.02", request.Parts), "DE1.11", ref r);
            Map(GetErpAttributeValue("02.03", request.Parts), "DE1.13", ref r);
            // Attribute 01.01 is fetched a second time here so it can be reshaped for A10055.
            string density = GetErpAttributeValue("01.01", request.Parts);
            // The coarse case maps to "COARSE"; any other density loses every lowercase 'e', so
            // "eP30" becomes "P30", while an uppercase 'E' is kept.
            Map(density == "Coarse" ? "COARSE" : density.Replace("e",""), "A10055", ref r);
            // Replace drops every '%' wherever it is, so "80%" maps to "80" for I10016.
            Map(GetErpAttributeValue("01.02", request.Parts).Replace("%",""), "I10016", ref r);
            Map(GetErpAttributeValue("02.04", request.Parts), "DE1.16", ref r);
            // Only this last field is mapped by attribute code with a string argument; the fields
            // above pass already-fetched values.
            Map("05.01", request.Parts, "DE6.3", ref r, "0");
            return r;
        }

        /// <summary>
        /// Identical to Parse_DEPFC: same codes, same reshaping of 01.01 and 01.02, same keys.
        /// </summary>
        private static Dictionary<string, string> Parse_DEPFS(IParserInput request)
        {
            Dictionary<string, string> r = new Dictionary<string, string>();
            Map("Coarse".Equals(GetErpAttributeValue("01.01", request.Parts)) ? "COARSE" : "PM",
                "A10056", ref r);
            Map(GetErpAttributeValue("01.03", request.Parts), "DE04", ref r);
            Map(GetErpAttributeValue("01.04", request.Parts), "DE07", ref r);

            Map(GetErpAttributeValue("02.01", request.Parts), "DE1.10", ref r);
            Map(GetErpAttributeValue("02.02", request.Parts), "DE1.11", ref r);
            Map(GetErpAttributeValue("02.03", request.Parts), "DE1.13", ref r);
            string density = GetErpAttributeValue("01.01", request.Parts);
            Map(density == "Coarse" ? "COARSE" : density.Replace("e", ""), "A10055", ref r);
            Map(GetErpAttributeValue("01.02", request.Parts).Replace("%", ""), "I10016", ref r);
            Map(GetErpAttributeValue("02.04", request.Parts), "DE1.16", ref r);
            Map("05.01", request.Parts, "DE6.3", ref r, "0");
            return r;
        }

        /// <summary>
        /// Identical to Parse_DEPFC.
        /// </summary>
        private static Dictionary<string, string> Parse_DEPFN(IParserInput request)
        {
            Dictionary<string, string> r = new Dictionary<string, string>();
            Map("Coarse".Equals(GetErpAttributeValue("01.01", request.Parts)) ? "COARSE" : "PM",
                "A10056", ref r);
            Map(GetErpAttributeValue("01.03", request.Parts), "DE04", ref r);
            Map(GetErpAttributeValue("01.04", request.Parts), "DE07", ref r);

            Map(GetErpAttributeValue("02.01", request.Parts), "DE1.10", ref r);
            Map(GetErpAttributeValue("02.02", request.Parts), "DE1.11", ref r);
            Map(GetErpAttributeValue("02.03", request.Parts), "DE1.13", ref r);
            string density = GetErpAttributeValue("01.01", request.Parts);
            Map(density == "Coarse" ? "COARSE" : density.Replace("e", ""), "A10055", ref r);
            Map(GetErpAttributeValue("01.02", request.Parts).Replace("%", ""), "I10016", ref r);
            Map(GetErpAttributeValue("02.04", request.Parts), "DE1.16", ref r);
            Map("05.01", request.Parts, "DE6.3", ref r, "0");
            return r;
        }

        /// <summary>
        /// Identical to Parse_DEPFC.
        /// </summary>
        private static Dictionary<string, string> Parse_DEPFG(IParserInput request)
        {
            Dictionary<string, string> r = new Dictionary<string, string>();
            Map("Coarse".Equals(GetErpAttributeValue("01.01", request.Parts)) ? "COARSE" : "PM",
                "A10056", ref r);
            Map(GetErpAttributeValue("01.03", request.Parts), "DE04", ref r);
            Map(GetErpAttributeValue("01.04", request.Parts), "DE07", ref r);

            Map(GetErpAttributeValue("02.01", request.Parts), "DE1.10", ref r);
            Map(GetErpAttributeValue("02.02", request.Parts), "DE1.11", ref r);
            Map(GetErpAttributeValue("02.03", request.Parts), "DE1.13", ref r);
            string density = GetErpAttributeValue("01.01", request.Parts);
            Map(density == "Coarse" ? "COARSE" : density.Replace("e", ""), "A10055", ref r);
            Map(GetErpAttributeValue("01.02", request.Parts).Replace("%", ""), "I10016", ref r);
            Map(GetErpAttributeValue("02.04", request.Parts), "DE1.16", ref r);
            Map("05.01", request.Parts, "DE6.3", ref r, "0");
            return r;
        }

        /// <summary>
        /// Mixes both forms of Map; the density from attribute 01.01 decides both A10056 and
        /// whether A10055 is written at all.
        /// </summary>
        private static Dictionary<string, string> Parse_DEMFI(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            // Density is fetched with an extra true argument, as in the other Parse_DEMF methods
            // that test the "eP" prefix.
            string density = GetErpAttributeValue("01.01", request.Parts, true);
            // A density starting with "eP" maps A10056 to "PM"; any other density is copied to
            // A10056 unchanged.
            Map(density.StartsWith("eP") ? "PM" : density,
                "A10056", ref result);
            Map("01.03", request.Parts, "DE04", ref result, true);

            // Attribute 01.04 goes to DE08 here, whereas the DEPF methods send it to DE07.
            Map("01.04", request.Parts, "DE08", ref result, "0");
            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            Map("02.03", request.Parts, "DE1.13", ref result, true);
            Map("02.04", request.Parts, "DE1.17", ref result, true);
            // A10055 is written only for "eP" densities, as the density with all lowercase 'e'
            // removed, e.g. "eP30" gives "P30"; other densities leave A10055 unset.
            if (density.StartsWith("eP"))
            {
                Map(density.Replace("e", ""), "A10055", ref result);
            }
            // The filling level is optional: a null or empty value skips I10016 entirely instead
            // of mapping an empty string.
            string fillingLevel = GetErpAttributeValue("01.02", request.Parts);
            if (!string.IsNullOrEmpty(fillingLevel))
            {
                // TrimEnd removes only trailing '%' characters, so "80%" and "80%%" both give
                // "80", but a '%' inside the text stays, unlike the Replace used in the DEPF
                // methods.
                Map(fillingLevel.TrimEnd(new char[] { '%' }), "I10016", ref result);
            }
            Map("03.01", request.Parts, "DE2", ref result, "0");
            Map("05.01", request.Parts, "DE6.3", ref result, "0");
            Map("07.01", request.Parts, "DE6.9", ref result, "0");
            return result;
        }

        /// <summary>
        /// Uses the same density handling as Parse_DEMFI, trims the sieve value at a comma, and
        /// adds fixed values for "eP" densities.
        /// </summary>
        private static Dictionary<string, string> Parse_DEMFE(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            string density = GetErpAttributeValue("01.01", request.Parts, true);
            Map(density.StartsWith("eP") ? "PM" : density,
                "A10056", ref result);
            Map("01.03", request.Parts, "DE04", ref result, true);

            // The sieve value is fetched with the extra true argument and reshaped before it is
            // mapped to DE1.10.
            string sieve = GetErpAttributeValue("02.01", request.Parts, true);
            // Only the text before the first comma is kept: "0.5,0.8" maps "0.5" to DE1.10, a
            // value with no comma passes unchanged, and a leading comma leaves an empty string.
            if (sieve.Contains(","))
            {
                sieve = sieve.Substring(0, sieve.IndexOf(","));
            }
            Map(sieve, "DE1.10", ref result);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            Map("02.03", request.Parts, "DE1.13", ref result, true);
            // For "eP" densities, A10055 is written together with the fixed I10016 "90" and DE01
            // "F9"; this method reads no filling-level attribute.
            if (density.StartsWith("eP"))
            {
                Map(density.Replace("e", ""), "A10055", ref result);
                Map("90", "I10016", ref result);
                Map("F9", "DE01", ref result);
            }
            return result;
        }

        /// <summary>
        /// Filling level is mapped before DE04 here, and DE08 is set without reading any attribute;
        /// the order of distinct keys does not change the dictionary's content.
        /// </summary>
        private static Dictionary<string, string> Parse_DEMFC(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            string density = GetErpAttributeValue("01.01", request.Parts, true);
            Map(density.StartsWith("eP") ? "PM" : density,
                "A10056", ref result);
            string fillingLevel = GetErpAttributeValue("01.02", request.Parts);
            if (!string.IsNullOrEmpty(fillingLevel))
            {
                Map(fillingLevel.TrimEnd(new char[] { '%' }), "I10016", ref result);
            }
            Map("01.03", request.Parts, "DE04", ref result, true);
            // DE08 is always the literal "0" for this code, whatever the request holds.
            Map("0", "DE08", ref result);
            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            Map("02.04", request.Parts, "DE1.17", ref result, true);
            Map("04.01", request.Parts, "DE6.0", ref result, "0");
            Map("05.01", request.Parts, "DE6.3", ref result, true);
            Map("07.01", request.Parts, "DE6.9", ref result, "0");
            // As in Parse_DEMFI, A10055 is added last and only for "eP" densities.
            if (density.StartsWith("eP"))
            {
                Map(density.Replace("e", ""), "A10055", ref result);
            }
            return result;
        }

        /// <summary>
        /// Like Parse_DEMFI, but attribute 02.04 goes to DE1.18 and attribute 06.01 goes to DE6.6,
        /// and no 01.04 field is read.
        /// </summary>
        private static Dictionary<string, string> Parse_DEMFP(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            string density = GetErpAttributeValue("01.01", request.Parts, true);
            Map(density.StartsWith("eP") ? "PM" : density,
                "A10056", ref result);
            Map("01.03", request.Parts, "DE04", ref result, true);

            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            Map("02.03", request.Parts, "DE1.13", ref result, true);
            // DE1.18 here, where Parse_DEMFI and Parse_DEMFC use DE1.17 for the same attribute
            // code.
            Map("02.04", request.Parts, "DE1.18", ref result, true);
            Map("03.01", request.Parts, "DE2", ref result, "0");
            Map("05.01", request.Parts, "DE6.3", ref result, true);
            string fillingLevel = GetErpAttributeValue("01.02", request.Parts);
            if (!string.IsNullOrEmpty(fillingLevel))
            {
                Map(fillingLevel.TrimEnd(new char[] { '%' }), "I10016", ref result);
            }
            // Attribute 06.01 maps to DE6.6, a key no other method in this file writes.
            Map("06.01", request.Parts, "DE6.6", ref result, "0");
            Map("07.01", request.Parts, "DE6.9", ref result, "0");
            if (density.StartsWith("eP"))
            {
                Map(density.Replace("e", ""), "A10055", ref result);
            }
            return result;
        }

        /// <summary>
        /// Four code-based mappings; A10056 is copied straight from attribute 01.01 with no "eP"
        /// test, and 02.01 goes to DE1.15.
        /// </summary>
        private static Dictionary<string, string> Parse_DEMFCA(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "A10056", ref result, true);
            Map("01.03", request.Parts, "DE04", ref result, "AL");
            Map("02.01", request.Parts, "DE1.15", ref result, "175");
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            return result;
        }

        /// <summary>
        /// Maps nine attributes by code and then adds two keys that do not depend on the request.
        /// </summary>
        private static Dictionary<string, string> Parse_DEMFPCR(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "A10056", ref result, true);
            Map("01.03", request.Parts, "DE04", ref result, true);
            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            Map("02.03", request.Parts, "DE1.13", ref result, true);
            Map("02.04", request.Parts, "DE1.18", ref result, true);
            Map("03.01", request.Parts, "DE2", ref result, "0");
            Map("05.01", request.Parts, "DE6.3", ref result, "0");
            Map("07.01", request.Parts, "DE6.9", ref result, "0");
            // DEB.16 and DEB.17 are always "3" and "1" for this code.
            Map("3", "DEB.16", ref result);
            Map("1", "DEB.17", ref result);
            return result;
        }

        /// <summary>
        /// Eight code-based mappings; 01.01 goes to DE01 and 02.04 to DE1.15, with string arguments
        /// such as "E11", "PD" and "WS" on four of them.
        /// </summary>
        private static Dictionary<string, string> Parse_DEFHD(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE01", ref result, "E11");
            Map("01.03", request.Parts, "DE08", ref result, "0");
            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            Map("02.04", request.Parts, "DE1.15", ref result, true);
            Map("03.01", request.Parts, "DE2", ref result, "PD");
            Map("05.01", request.Parts, "DE6.3", ref result, "WS");
            Map("07.01", request.Parts, "DE6.9", ref result, "0");
            return result;
        }

        /// <summary>
        /// Three code-based mappings, 01.03 to DE06 and 02.01/02.02 to DE1.10/DE1.11; Parse_DEMF
        /// has the same body.
        /// </summary>
        private static Dictionary<string, string> Parse_DEMP(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            Map("01.03", request.Parts, "DE06", ref result, true);
            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            return result;
        }

        /// <summary>
        /// Identical to Parse_DEMP.
        /// </summary>
        private static Dictionary<string, string> Parse_DEMF(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            Map("01.03", request.Parts, "DE06", ref result, true);
            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            return result;
        }

        /// <summary>
        /// Five code-based mappings; 02.01 and 02.02 go to DE15 and DE16 here, not to DE1.10 and
        /// DE1.11 as in most other methods.
        /// </summary>
        private static Dictionary<string, string> Parse_DESIF(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref result, true);
            Map("01.02", request.Parts, "DE08", ref result, true);
            Map("01.03", request.Parts, "DE06", ref result, true);
            Map("02.01", request.Parts, "DE15", ref result, true);
            Map("02.02", request.Parts, "DE16", ref result, true);
            return result;
        }

        /// <summary>
        /// Same first three mappings as Parse_DESIF, but the 02.x codes go to DE1.10/DE1.11, and
        /// 03.01 goes to DE6.3.
        /// </summary>
        private static Dictionary<string, string> Parse_DESCF(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref result, true);
            Map("01.02", request.Parts, "DE08", ref result, true);
            Map("01.03", request.Parts, "DE06", ref result, true);
            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            Map("03.01", request.Parts, "DE6.3", ref result, "0");
            return result;
        }

        /// <summary>
        /// Three code-based mappings, with 02.01 sent to DE1.14.
        /// </summary>
        private static Dictionary<string, string> Parse_DETFP(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE08", ref result, true);
            Map("01.04", request.Parts, "DE09", ref result, true);
            Map("02.01", request.Parts, "DE1.14", ref result, true);
            return result;
        }

        /// <summary>
        /// A single mapping; the value comes from attribute 02.02, not 02.01, and lands in DE1.10.
        /// </summary>
        private static Dictionary<string, string> Parse_DETFM(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            Map("02.02", request.Parts, "DE1.10", ref result, true);
            return result;
        }

        /// <summary>
        /// Three code-based mappings; 02.01 goes to DE1.12 here.
        /// </summary>
        private static Dictionary<string, string> Parse_DETFW(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            Map("01.04", request.Parts, "DE09", ref result, true);
            Map("02.01", request.Parts, "DE1.12", ref result, true);
            Map("02.03", request.Parts, "DE1.13", ref result, true);
            return result;
        }

        /// <summary>
        /// Splits a combined dimension value into DE1.14 and DE1.16 and picks a default for DE6.7
        /// from the first part when attribute 06.01 is empty.
        /// </summary>
        private static Dictionary<string, string> Parse_DETFC(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE02", ref result, true);
            Map("01.03", request.Parts, "DE06", ref result, "SPC");
            Map("01.04", request.Parts, "DE09", ref result, true);
            // Attribute 02.01 is fetched with the extra true argument and split below on its first
            // lowercase 'x'.
            string wxt = GetErpAttributeValue("02.01", request.Parts, true);
            string height = string.Empty;
            string de114 = string.Empty;
            // Only a lowercase 'x' splits: "600x40" gives de114 "600" and height "40", whereas
            // "600X40" is kept whole in de114.
            if (wxt.Contains("x"))
            {
                de114 = wxt.Substring(0, wxt.IndexOf("x"));
                // The start is the character after the 'x' and the length is what remains: for
                // "600x40", IndexOf is 3, start 4, length 6 - 4 = 2, giving "40"; a trailing 'x'
                // leaves height empty.
                height = wxt.Substring(wxt.IndexOf("x") + 1, wxt.Length - (wxt.IndexOf("x") + 1));
            }
            else
            {
                // With no 'x', the whole value goes to DE1.14 and height stays empty.
                de114 = wxt;
            }
            Map(de114, "DE1.14", ref result);
            // DE1.16 is written only when a non-empty height was found, so "600" or "600x" leaves
            // it unset.
            if (height != string.Empty)
            {
                Map(height, "DE1.16", ref result);
            }
            Map("02.02", request.Parts, "DE1.15", ref result, true);
            Map("02.03", request.Parts, "DE1.11", ref result, true);
            Map("03.01", request.Parts, "DE6.0", ref result, "0");
            Map("04.01", request.Parts, "DE6.2", ref result, true);
            Map("05.01", request.Parts, "DE6.5", ref result, true);
            // An endplates value given in attribute 06.01 is used as is; only a null or empty
            // value falls back to the default below.
            string endplates = GetErpAttributeValue("06.01", request.Parts);
            if (string.IsNullOrEmpty(endplates))
            {
                // The default is chosen by exact string match on de114: "600x40" gives de114 "600"
                // and so "15", while "700" or "600.0" gives "10".
                if((new List<string>{"500","600","680"}).Contains(de114)){
                    endplates = "15";
                }else{
                    endplates = "10";
                }
            }
            // DE6.7 is always written, either from attribute 06.01 or from the default.
            Map(endplates, "DE6.7", ref result);
            return result;
        }

        /// <summary>
        /// Three code-based mappings; attribute 03.01 goes to DE2.1.
        /// </summary>
        private static Dictionary<string, string> Parse_DEDCA(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            Map("03.01", request.Parts, "DE2.1", ref result, true);
            return result;
        }

        /// <summary>
        /// Nine code-based mappings; attribute 02.04 goes to DE3, and 05.01 and 06.01 go to DE6.1
        /// and DE6.0.
        /// </summary>
        private static Dictionary<string, string> Parse_DEKSFSSP(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE03", ref result, true);
            Map("01.03", request.Parts, "DE07", ref result, true);
            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            Map("02.03", request.Parts, "DE1.13", ref result, true);
            Map("02.04", request.Parts, "DE3", ref result, true);
            Map("04.01", request.Parts, "DE3.2", ref result, "0");
            Map("05.01", request.Parts, "DE6.1", ref result, true);
            Map("06.01", request.Parts, "DE6.0", ref result, true);
            return result;
        }

        /// <summary>
        /// Same as Parse_DEKSFSSP minus the 02.04, 05.01 and 06.01 mappings.
        /// </summary>
        private static Dictionary<string, string> Parse_DEKSFS(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE03", ref result, true);
            Map("01.03", request.Parts, "DE07", ref result, true);
            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            Map("02.03", request.Parts, "DE1.13", ref result, true);
            Map("04.01", request.Parts, "DE3.2", ref result, "0");
            return result;
        }

        /// <summary>
        /// The four core mappings shared by the DEKSF methods, 01.03 and 02.01 to 02.03.
        /// </summary>
        private static Dictionary<string, string> Parse_DEKSF(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            Map("01.03", request.Parts, "DE07", ref result, true);
            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            Map("02.03", request.Parts, "DE1.13", ref result, true);
            return result;
        }

        /// <summary>
        /// Five code-based mappings, with 01.01 to DE04 and 03.01 to DE2.1.
        /// </summary>
        private static Dictionary<string, string> Parse_DEUCA(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            Map("01.01", request.Parts, "DE04", ref result, true);
            Map("01.03", request.Parts, "DE06", ref result, true);
            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            Map("03.01", request.Parts, "DE2.1", ref result, true);
            return result;
        }

        /// <summary>
        /// Fetches most values directly and replaces empty ones with "0" for DE02 and DE6.3.
        /// </summary>
        private static Dictionary<string, string> Parse_DEACFI(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            string de02 = GetErpAttributeValue("01.01", request.Parts);
            // An empty 01.01 value becomes "0" for DE02; any other value, including one that is
            // not empty, is copied unchanged.
            Map(de02 == "" ? "0" : de02, "DE02", ref result);
            Map(GetErpAttributeValue("01.03", request.Parts), "DE04", ref result);
            // The one field here mapped by attribute code rather than from a fetched value.
            Map("02.01", request.Parts, "DE1.10", ref result, true); //mandatory

            Map(GetErpAttributeValue("02.02", request.Parts), "DE1.11", ref result);
            Map(GetErpAttributeValue("02.03", request.Parts), "DE1.13", ref result);

            // A null or empty 05.01 value maps DE6.3 to "0".
            string h3 = GetErpAttributeValue("05.01", request.Parts);
            Map(string.IsNullOrEmpty(h3) ? "0" : h3, "DE6.3", ref result);
            return result;
        }

        /// <summary>
        /// Three fetched values mapped with no reshaping; 02.01 goes to DE1.15 and 02.02 to DE1.13.
        /// </summary>
        private static Dictionary<string, string> Parse_DEACFC(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            Map(GetErpAttributeValue("01.03", request.Parts), "DE04", ref result);
            Map(GetErpAttributeValue("02.01", request.Parts), "DE1.15", ref result);
            Map(GetErpAttributeValue("02.02", request.Parts), "DE1.13", ref result);
            return result;
        }

        /// <summary>
        /// Three fetched values plus DE6.3, which is "0" when attribute 05.01 is empty.
        /// </summary>
        private static Dictionary<string, string> Parse_DEACF(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();
            Map(GetErpAttributeValue("02.01", request.Parts), "DE1.10", ref result);
            Map(GetErpAttributeValue("02.02", request.Parts), "DE1.11", ref result);
            Map(GetErpAttributeValue("02.03", request.Parts), "DE1.13", ref result);
            string h3 = GetErpAttributeValue("05.01", request.Parts);
            // Only an empty string is replaced by "0" here; other values are copied unchanged.
            Map(h3 == "" ? "0" : h3, "DE6.3", ref result);

            return result;
        }

        /// <summary>
        /// Compares the market area after ToUpper, so "Spain" and "spain" both take the Spanish
        /// branch; MarketArea must not be null, since ToUpper is called on it. A new ESParser is
        /// created for each call.
        /// </summary>
        private static Dictionary<string, string> Parse_MSA100(IParserInput request)
        {
            if (request.MarketArea.ToUpper() == "SPAIN")
            {
                return new ESParser().Parse_ESMSA100(request);
            }
            else
            {
                return Parse_DEMSA100(request);
            }
        }

        /// <summary>
        /// Same market-area switch as Parse_MSA100, sending "SPAIN" to Parse_ESMSA200 and every
        /// other area to Parse_DEMSA200.
        /// </summary>
        private static Dictionary<string, string> Parse_MSA200(IParserInput request)
        {
            if (request.MarketArea.ToUpper() == "SPAIN")
            {
                return new ESParser().Parse_ESMSA200(request);
            }
            else
            {
                return Parse_DEMSA200(request);
            }
        }

        /// <summary>
        /// Same market-area switch, to Parse_ESXSA100 or Parse_DEXSA100.
        /// </summary>
        private static Dictionary<string, string> Parse_XSA100(IParserInput request)
        {
            if (request.MarketArea.ToUpper() == "SPAIN")
            {
                return new ESParser().Parse_ESXSA100(request);
            }
            else
            {
                return Parse_DEXSA100(request);
            }
        }

        /// <summary>
        /// Same market-area switch, to Parse_ESXSA200 or Parse_DEXSA200.
        /// </summary>
        private static Dictionary<string, string> Parse_XSA200(IParserInput request)
        {
            if (request.MarketArea.ToUpper() == "SPAIN")
            {
                return new ESParser().Parse_ESXSA200(request);
            }
            else
            {
                return Parse_DEXSA200(request);
            }
        }

        /// <summary>
        /// Same market-area switch, to Parse_ESXSA300 or Parse_DEXSA300.
        /// </summary>
        private static Dictionary<string, string> Parse_XSA300(IParserInput request)
        {
            if (request.MarketArea.ToUpper() == "SPAIN")
            {
                return new ESParser().Parse_ESXSA300(request);
            }
            else
            {
                return Parse_DEXSA300(request);
            }
        }

        /// <summary>
        /// Same market-area switch, to Parse_ESXKA200 or Parse_DEXKA200.
        /// </summary>
        private static Dictionary<string, string> Parse_XKA200(IParserInput request)
        {
            if (request.MarketArea.ToUpper() == "SPAIN")
            {
                return new ESParser().Parse_ESXKA200(request);
            }
            else
            {
                return Parse_DEXKA200(request);
            }
        }

        /// <summary>
        /// The non-Spanish branch of Parse_MSA100: seven code-based mappings, with 01.02 to DE11,
        /// 01.03 to DE10 and 01.04 to DE2.
        /// </summary>
        private static Dictionary<string, string> Parse_DEMSA100(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("01.05", request.Parts, "DE02", ref result, true);
            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("01.03", request.Parts, "DE10", ref result, true);
            Map("01.02", request.Parts, "DE11", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            Map("02.03", request.Parts, "DE1.12", ref result, true);
            Map("01.04", request.Parts, "DE2", ref result, true);
            return result;
        }

        /// <summary>
        /// Identical body to Parse_DEMSA100, reached from the non-Spanish branch of Parse_MSA200.
        /// </summary>
        private static Dictionary<string, string> Parse_DEMSA200(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("01.05", request.Parts, "DE02", ref result, true);
            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("01.03", request.Parts, "DE10", ref result, true);
            Map("01.02", request.Parts, "DE11", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true);
            Map("02.03", request.Parts, "DE1.12", ref result, true);
            Map("01.04", request.Parts, "DE2", ref result, true);
            return result;
        }

    }
}
