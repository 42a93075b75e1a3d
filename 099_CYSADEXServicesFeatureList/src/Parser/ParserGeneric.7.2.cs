/*
 * Converts a configured product's ERP attribute values into feature-list dictionaries, with one
 * static Parse_ method per product series. Each method starts a new dictionary, reads attribute
 * codes such as "09.01" from request.Parts, and stores them under feature keys prefixed ES or DE
 * through the Map helpers, which take the dictionary by ref. Most methods end with a
 * GetSurfaceOptions call on a pair of colour attribute codes and add the RAL code and gloss level
 * only when the surface is "P1". A few methods differ from this pattern: they combine attributes,
 * branch on a value, or throw on an unknown series.
 */
using System;
using System.Collections.Generic;
using Beltanor.Core;

namespace CYSADEX.Services.FeatureList.Parser
{
    public partial class ParserGeneric : ParserBase
    {
        /// <summary>
        /// Builds the ES feature set in which the left expression from 07.06 can carry a suffix
        /// from 07.01. The method also maps the part index, the width, both flip attributes and the
        /// surface block. Parse_ESVAT repeats this logic and these keys exactly.
        /// </summary>
        static Dictionary<string, string> Parse_ESAT(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            // fields that only apply if the product contains a cover
            var coverService = GetErpAttributeValue("07.01", request.Parts, false);
            var expLeft = GetErpAttributeValue("07.06", request.Parts, true);

            // IsNullOrWhiteSpace treats null, "" and blank text the same, so only a real 07.01
            // value adds the suffix. Example: expLeft "L" with coverService "C2" gives ES01
            // "L-C2". If expLeft is null, C# concatenates null as empty text, which gives "-C2".
            if (!string.IsNullOrWhiteSpace(coverService))
            {
                Map(expLeft + "-" + coverService, "ES01", ref result);
            }
            else
            {
                // With no cover value, ES01 holds expLeft alone. The ?? turns a null into "", so
                // Map always receives a non-null string here.
                Map(expLeft ?? "", "ES01", ref result);
            }

            Map("09.01", request.Parts, "ES1.12", ref result, true); // PART IND
            Map("09.02", request.Parts, "ES1.11", ref result, true); // WIDTH
            // The flip attributes pass the string "0" as the last argument instead of true, so
            // they go through the other Map overload from the one used for the part index and
            // width.
            Map("10.01", request.Parts, "ES2", ref result, "0"); // Horizontal Flip
            Map("11.01", request.Parts, "ES3", ref result, "0"); // Vertical Flip


            // The surface lookup takes the colour attribute pair 12.01/12.02 and the number 9010.
            // Its result supplies Surface, RalCode and GlossLevel for the keys below.
            var surface = GetSurfaceOptions(request, "12.01", "12.02", 9010); // Color Code
            Map(surface.Surface, "ES4", ref result);
            // ES5.1 and ES5 are written only for surface "P1". For any other surface, including a
            // null one, this method adds only ES4.
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "ES5.1", ref result);
                Map(surface.GlossLevel, "ES5", ref result);
            }

            return result;
        }

        /// <summary>
        /// A DE variant with no flip attributes. It maps only 07.06, the 09.01/09.02 pair and the
        /// surface block, so DE2 and DE3 never appear in its result.
        /// </summary>
        static Dictionary<string, string> Parse_DEAT_EF(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("07.06", request.Parts, "DE01", ref result, true); // Expression left in quotes

            Map("09.01", request.Parts, "DE1.12", ref result, true); // PART IND
            Map("09.02", request.Parts, "DE1.11", ref result, true); // WIDTH


            var surface = GetSurfaceOptions(request, "12.01", "12.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }

            return result;
        }

        /// <summary>
        /// Maps the horizontal flip 10.01 to DE2 but does not map 11.01, so DE3 is missing from
        /// this result. Parse_DETRS_K produces the same keys.
        /// </summary>
        static Dictionary<string, string> Parse_DEAWT(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("07.06", request.Parts, "DE01", ref result, true); // Expression left in quotes

            Map("09.01", request.Parts, "DE1.12", ref result, true); // PART IND
            Map("09.02", request.Parts, "DE1.11", ref result, true); // WIDTH
            Map("10.01", request.Parts, "DE2", ref result, "0");


            var surface = GetSurfaceOptions(request, "12.01", "12.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }

            return result;
        }

        /// <summary>
        /// The ES counterpart of Parse_DEAWT. Here 07.06 goes straight to ES01 through the
        /// attribute-code overload, with no cover suffix as in Parse_ESAT, and only the horizontal
        /// flip is mapped.
        /// </summary>
        static Dictionary<string, string> Parse_ESAWT(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("07.06", request.Parts, "ES01", ref result, true); // Expression left in quotes

            Map("09.01", request.Parts, "ES1.12", ref result, true); // PART IND
            Map("09.02", request.Parts, "ES1.11", ref result, true); // WIDTH
            Map("10.01", request.Parts, "ES2", ref result, "0");

            var surface = GetSurfaceOptions(request, "12.01", "12.02", 9010); // Color Code
            Map(surface.Surface, "ES4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "ES5.1", ref result);
                Map(surface.GlossLevel, "ES5", ref result);
            }
            return result;
        }

        /// <summary>
        /// Stores the left expression under ES02, not ES01, which the other ES methods use. It has
        /// no vertical flip.
        /// </summary>
        static Dictionary<string, string> Parse_ESAGS(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            // The value is read with "0" as the third argument, and "A" is then replaced by "0".
            // For example, "A" stores ES02 "0", while any other value such as "R" passes through
            // unchanged.
            var expLeft = GetErpAttributeValue("07.06", request.Parts, "0");
            Map(expLeft == "A" ? "0" : expLeft, "ES02", ref result);

            Map("09.01", request.Parts, "ES1.12", ref result, true);
            Map("09.02", request.Parts, "ES1.11", ref result, true);
            Map("10.01", request.Parts, "ES2", ref result, "0");

            var surface = GetSurfaceOptions(request, "12.01", "12.02", 9010); // Color Code
            Map(surface.Surface, "ES4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "ES5.1", ref result);
                Map(surface.GlossLevel, "ES5", ref result);
            }
            return result;
        }

        /// <summary>
        /// The full DE set: the left expression, the part index and width, both flips and the
        /// surface block. Parse_DETR, Parse_DETRS and Parse_DEVAT map the same attribute codes to
        /// the same keys in the same way.
        /// </summary>
        static Dictionary<string, string> Parse_DESL(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("07.06", request.Parts, "DE01", ref result, true); // Expression left in quotes

            Map("09.01", request.Parts, "DE1.12", ref result, true); // PART IND
            Map("09.02", request.Parts, "DE1.11", ref result, true); // WIDTH
            Map("10.01", request.Parts, "DE2", ref result, "0"); // Horizontal Flip
            Map("11.01", request.Parts, "DE3", ref result, "0"); // Vertical Flip


            var surface = GetSurfaceOptions(request, "12.01", "12.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }
            return result;
        }

        /// <summary>
        /// The _EF form leaves out DE2 and DE3. Parse_DETR_EF, Parse_DETRS_EF, Parse_DETRS_R,
        /// Parse_DEVAT_EF and Parse_DEAT_EF produce exactly the same keys.
        /// </summary>
        static Dictionary<string, string> Parse_DESL_EF(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("07.06", request.Parts, "DE01", ref result, true); // Expression left in quotes

            Map("09.01", request.Parts, "DE1.12", ref result, true); // PART IND
            Map("09.02", request.Parts, "DE1.11", ref result, true); // WIDTH


            var surface = GetSurfaceOptions(request, "12.01", "12.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }
            return result;
        }

        /// <summary>
        /// Identical to Parse_DESL, so a change to one of these series' mappings must be made in
        /// each method separately.
        /// </summary>
        static Dictionary<string, string> Parse_DETR(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("07.06", request.Parts, "DE01", ref result, true); // Expression left in quotes

            Map("09.01", request.Parts, "DE1.12", ref result, true); // PART IND
            Map("09.02", request.Parts, "DE1.11", ref result, true); // WIDTH
            Map("10.01", request.Parts, "DE2", ref result, "0"); // Horizontal Flip
            Map("11.01", request.Parts, "DE3", ref result, "0"); // Vertical Flip


            var surface = GetSurfaceOptions(request, "12.01", "12.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }
            return result;
        }

        /// <summary>
        /// Identical to Parse_DESL_EF: it has no flip keys.
        /// </summary>
        static Dictionary<string, string> Parse_DETR_EF(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("07.06", request.Parts, "DE01", ref result, true); // Expression left in quotes

            Map("09.01", request.Parts, "DE1.12", ref result, true); // PART IND
            Map("09.02", request.Parts, "DE1.11", ref result, true); // WIDTH


            var surface = GetSurfaceOptions(request, "12.01", "12.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }
            return result;
        }

        /// <summary>
        /// Identical to Parse_DESL: it maps both flips and the surface.
        /// </summary>
        static Dictionary<string, string> Parse_DETRS(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("07.06", request.Parts, "DE01", ref result, true); // Expression left in quotes

            Map("09.01", request.Parts, "DE1.12", ref result, true); // PART IND
            Map("09.02", request.Parts, "DE1.11", ref result, true); // WIDTH
            Map("10.01", request.Parts, "DE2", ref result, "0"); // Horizontal Flip
            Map("11.01", request.Parts, "DE3", ref result, "0"); // Vertical Flip


            var surface = GetSurfaceOptions(request, "12.01", "12.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }
            return result;
        }

        /// <summary>
        /// Identical to Parse_DESL_EF.
        /// </summary>
        static Dictionary<string, string> Parse_DETRS_EF(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("07.06", request.Parts, "DE01", ref result, true); // Expression left in quotes

            Map("09.01", request.Parts, "DE1.12", ref result, true); // PART IND
            Map("09.02", request.Parts, "DE1.11", ref result, true); // WIDTH


            var surface = GetSurfaceOptions(request, "12.01", "12.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }
            return result;
        }

        /// <summary>
        /// Keeps the horizontal flip but drops the vertical one, like Parse_DEAWT.
        /// </summary>
        static Dictionary<string, string> Parse_DETRS_K(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("07.06", request.Parts, "DE01", ref result, true); // Expression left in quotes

            Map("09.01", request.Parts, "DE1.12", ref result, true); // PART IND
            Map("09.02", request.Parts, "DE1.11", ref result, true); // WIDTH
            Map("10.01", request.Parts, "DE2", ref result, "0"); // Horizontal Flip

            var surface = GetSurfaceOptions(request, "12.01", "12.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }
            return result;
        }

        /// <summary>
        /// No flips at all, the same as the _EF methods, even though this series has no _EF suffix.
        /// </summary>
        static Dictionary<string, string> Parse_DETRS_R(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("07.06", request.Parts, "DE01", ref result, true); // Expression left in quotes

            Map("09.01", request.Parts, "DE1.12", ref result, true); // PART IND
            Map("09.02", request.Parts, "DE1.11", ref result, true); // WIDTH


            var surface = GetSurfaceOptions(request, "12.01", "12.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }
            return result;
        }

        /// <summary>
        /// Identical to Parse_DESL.
        /// </summary>
        static Dictionary<string, string> Parse_DEVAT(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("07.06", request.Parts, "DE01", ref result, true); // Expression left in quotes

            Map("09.01", request.Parts, "DE1.12", ref result, true); // PART IND
            Map("09.02", request.Parts, "DE1.11", ref result, true); // WIDTH
            Map("10.01", request.Parts, "DE2", ref result, "0"); // Horizontal Flip
            Map("11.01", request.Parts, "DE3", ref result, "0"); // Vertical Flip


            var surface = GetSurfaceOptions(request, "12.01", "12.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }
            return result;
        }

        /// <summary>
        /// Identical in keys and logic to Parse_ESAT, including the cover suffix on ES01 and the ??
        /// fallback to "".
        /// </summary>
        static Dictionary<string, string> Parse_ESVAT(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            var coverService = GetErpAttributeValue("07.01", request.Parts, false);
            var expLeft = GetErpAttributeValue("07.06", request.Parts, true);

            // When 07.01 is present, ES01 joins the two values with a hyphen, for example "L" and
            // "C2" give "L-C2".
            if (!string.IsNullOrWhiteSpace(coverService))
            {
                Map(expLeft + "-" + coverService, "ES01", ref result);
            }
            else
            {
                Map(expLeft ?? "", "ES01", ref result);
            }

            Map("09.01", request.Parts, "ES1.12", ref result, true); // PART IND
            Map("09.02", request.Parts, "ES1.11", ref result, true); // WIDTH
            Map("10.01", request.Parts, "ES2", ref result, "0"); // Horizontal Flip
            Map("11.01", request.Parts, "ES3", ref result, "0"); // Vertical Flip


            var surface = GetSurfaceOptions(request, "12.01", "12.02", 9010); // Color Code
            Map(surface.Surface, "ES4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "ES5.1", ref result);
                Map(surface.GlossLevel, "ES5", ref result);
            }
            return result;
        }

        /// <summary>
        /// Identical to Parse_DESL_EF.
        /// </summary>
        static Dictionary<string, string> Parse_DEVAT_EF(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("07.06", request.Parts, "DE01", ref result, true); // Expression left in quotes

            Map("09.01", request.Parts, "DE1.12", ref result, true); // PART IND
            Map("09.02", request.Parts, "DE1.11", ref result, true); // WIDTH


            var surface = GetSurfaceOptions(request, "12.01", "12.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }
            return result;
        }

        /// <summary>
        /// Builds an ES set in which the value of attribute 02.03 decides how ES3 is filled. The
        /// other attributes follow the ES pattern, and only the horizontal flip is mapped.
        /// </summary>
        static Dictionary<string, string> Parse_ESXGM(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("02.01", request.Parts, "ES07", ref result, true);
            Map("02.02", request.Parts, "ES11", ref result, true);
            // 02.03 is mapped to ES15 as it stands, then read again on its own so that its value
            // can choose the ES3 branch below.
            Map("02.03", request.Parts, "ES15", ref result, "W");
            var onFront = GetErpAttributeValue("02.03", request.Parts, "W");
            // A null or empty value, or "W", sets ES3 to the literal "0" without reading 02.04.
            if (string.IsNullOrEmpty(onFront) || onFront == "W")
            {
                Map("0", "ES3", ref result);
            }
            else if (onFront == "S")
            {
                Map("CF", "ES3", ref result);
            }
            else if (onFront == "H")
            {
                // For "H", ES3 comes from 02.04, with "HS" as the last argument.
                Map("02.04", request.Parts, "ES3", ref result, "HS");
            }
            else if (new List<string>() { "M", "L", "A", "C" }.Contains(onFront))
            {
                Map("02.04", request.Parts, "ES3", ref result, "VS");
            }
            else
            {
                // Any value not matched above maps 02.04 with true, the same overload the part
                // index and width use.
                Map("02.04", request.Parts, "ES3", ref result, true);
            }
            Map("09.01", request.Parts, "ES1.12", ref result, true); // PART IND
            Map("09.02", request.Parts, "ES1.11", ref result, true); // WIDTH

            // ES01 and ES2 are filled from the same codes as in the other ES methods. They are
            // only written later in this method.
            Map("07.06", request.Parts, "ES01", ref result, true);
            Map("10.01", request.Parts, "ES2", ref result, "0");

            var surface = GetSurfaceOptions(request, "12.01", "12.02", 9010); // Color Code
            Map(surface.Surface, "ES4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "ES5.1", ref result);
                Map(surface.GlossLevel, "ES5", ref result);
            }
            return result;
        }

        /// <summary>
        /// Handles two grille series that share DE keys: it tags the series in DE09, maps the part,
        /// width and flip attributes, and writes a main surface. The cover series also writes a
        /// second set of a-suffixed surface keys.
        /// </summary>
        static Dictionary<string, string> Parse_DEX_GRILLE(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            // Serie is upper-cased with the invariant culture, so any casing of either series name
            // matches. Serie must not be null, because ToUpperInvariant is called on it directly.
            var basic = request.Serie.ToUpperInvariant() == "X-GRILLE-BASIC-2014";
            var cover = request.Serie.ToUpperInvariant() == "X-GRILLE-COVER-2014";
            // A single string cannot equal both names, so basic and cover are never both true. A
            // series matching neither name reaches the throw before any key is written.
            if (basic && !cover)
            {
                Map("BASIC", "DE09", ref result);
            }
            else if (!basic & cover)
            {
                Map("COVER", "DE09", ref result);
            }
            else
            {
                throw new NotSupportedException();
            }

            Map("07.06", request.Parts, "DE01", ref result, true);

            Map("09.01", request.Parts, "DE1.12", ref result, true);
            Map("09.02", request.Parts, "DE1.11", ref result, true);
            Map("10.01", request.Parts, "DE2", ref result, "0");
            Map("11.01", request.Parts, "DE3", ref result, "0");

            var surface = GetSurfaceOptions(request, "12.01", "12.02", 9010); // Color Code
            // Unlike the other methods, DE4, DE5 and DE5.1 are all written for every surface, not
            // just "P1". The only exception is surface "P1" with RAL code "9005", which stores
            // just DE4 "0".
            if (surface.Surface == "P1" && surface.RalCode == "9005")
            {
                Map("0", "DE4", ref result);
            }
            else
            {
                Map(surface.Surface, "DE4", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
                Map(surface.RalCode, "DE5.1", ref result);
            }


            // Only the cover series reads a second surface, from 13.01/13.02 with 9006, into keys
            // ending in "a".
            if (cover)
            {
                var surfaceCover = GetSurfaceOptions(request, "13.01", "13.02", 9006); // Color Code Cover
                // Here the special case is surface "P2" with RAL code "9006", not "P1". That case
                // stores DE4a "0" and no DE5a or DE5.1a.
                if (surfaceCover.Surface == "P2" && surfaceCover.RalCode == "9006")
                {
                    Map("0", "DE4a", ref result);
                }
                else
                {
                    Map(surfaceCover.Surface, "DE4a", ref result);
                    Map(surfaceCover.GlossLevel, "DE5a", ref result);
                    Map(surfaceCover.RalCode, "DE5.1a", ref result);
                }
            }
            return result;
        }

        /// <summary>
        /// Uses the 01.xx, 02.xx and 05.xx attribute blocks in place of 07–12. The surface pair is
        /// 05.01/05.02, while the default number stays 9010.
        /// </summary>
        static Dictionary<string, string> Parse_DEDUK(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, true);
            Map("01.02", request.Parts, "DE02", ref result, "0");
            Map("01.03", request.Parts, "DE03", ref result, "0");

            Map("02.01", request.Parts, "DE1.14", ref result, true);
            Map("02.02", request.Parts, "DE1.15", ref result, "0");

            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }

            return result;
        }

        /// <summary>
        /// Calls no surface lookup: 05.01 goes straight to DE4 with "0", so DE5 and DE5.1 never
        /// appear. No DE01 key is set.
        /// </summary>
        static Dictionary<string, string> Parse_DETJN(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            // The numbering is shifted against Parse_DEDUK: 01.01 fills DE02 and 01.02 fills DE03
            // here.
            Map("01.01", request.Parts, "DE02", ref result, "0");
            Map("01.02", request.Parts, "DE03", ref result, "0");

            Map("02.01", request.Parts, "DE1.14", ref result, true);
            Map("02.02", request.Parts, "DE1.15", ref result, "0");

            Map("03.01", request.Parts, "DE2", ref result, "0");
            Map("04.01", request.Parts, "DE3", ref result, "0");

            Map("05.01", request.Parts, "DE4", ref result, "0");
            return result;
        }

        /// <summary>
        /// Maps the profile width, two 02.xx attributes and the surface from 05.01/05.02.
        /// </summary>
        static Dictionary<string, string> Parse_DEQLE(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, true); // Profile width
            // In this method 02.01 fills DE1.10. In the DID methods, 02.03 fills that key.
            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("02.02", request.Parts, "DE1.14", ref result, true); // Profile length


            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }
            return result;
        }

        /// <summary>
        /// The same as Parse_DEQLE, plus the profile height 01.02 under DE02.
        /// </summary>
        static Dictionary<string, string> Parse_DEQLF(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, true); // Profile width
            Map("01.02", request.Parts, "DE02", ref result, true); // Profile height

            Map("02.01", request.Parts, "DE1.10", ref result, true);
            Map("02.02", request.Parts, "DE1.14", ref result, true); // Profile length


            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }
            return result;
        }

        /// <summary>
        /// Covers the angle, the part, two extensions, the 02.xx pair and the horizontal flip
        /// 03.01, followed by the surface block.
        /// </summary>
        static Dictionary<string, string> Parse_DEQLV(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            // The central angle passes "360" where most single-value fields pass "0" or true.
            Map("01.01", request.Parts, "DE01", ref result, "360"); // Central angle
            Map("01.02", request.Parts, "DE02", ref result, true); // Part 
            // 01.03 goes to DE04, so this method never sets DE03.
            Map("01.03", request.Parts, "DE04", ref result, "0"); // Arch extension
            Map("01.04", request.Parts, "DE05", ref result, "0"); // Part extension

            Map("02.01", request.Parts, "DE1.14", ref result, true);
            Map("02.02", request.Parts, "DE1.11", ref result, true); // Elevation
            Map("03.01", request.Parts, "DE2", ref result, "0");


            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }
            return result;
        }

        /// <summary>
        /// Maps the same attribute codes to the same keys as Parse_DEISH.
        /// </summary>
        static Dictionary<string, string> Parse_DEQSH(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            // 01.01 fills DE01 with "0", and 03.01 fills DE3, with no DE2 in between.
            Map("01.01", request.Parts, "DE01", ref result, "0");
            Map("02.01", request.Parts, "DE1.14", ref result, true);
            Map("03.01", request.Parts, "DE3", ref result, "0");


            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }
            return result;
        }

        /// <summary>
        /// Identical to Parse_DEQSH.
        /// </summary>
        static Dictionary<string, string> Parse_DEISH(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, "0");
            Map("02.01", request.Parts, "DE1.14", ref result, true);
            Map("03.01", request.Parts, "DE3", ref result, "0");

            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }
            return result;
        }

        /// <summary>
        /// Maps only 02.01 to DE1.14, plus the surface block. Parse_DEZ_LVS is identical.
        /// </summary>
        static Dictionary<string, string> Parse_DELVS(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("02.01", request.Parts, "DE1.14", ref result, true);

            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }
            return result;
        }

        /// <summary>
        /// Identical to Parse_DELVS.
        /// </summary>
        static Dictionary<string, string> Parse_DEZ_LVS(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("02.01", request.Parts, "DE1.14", ref result, true);

            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }
            return result;
        }

        /// <summary>
        /// Maps six 01.xx attributes to DE01–DE06 and three 02.xx attributes, then the surface
        /// block, and finally 06.01 to DE6.
        /// </summary>
        static Dictionary<string, string> Parse_DEDID312(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, true);
            Map("01.02", request.Parts, "DE02", ref result, true);
            Map("01.03", request.Parts, "DE03", ref result, true);
            Map("01.04", request.Parts, "DE04", ref result, true);
            // 01.01–01.04 pass true, while 01.05 and 01.06 pass "0". Each group goes through its
            // own Map overload.
            Map("01.05", request.Parts, "DE05", ref result, "0");
            Map("01.06", request.Parts, "DE06", ref result, "0");

            Map("02.01", request.Parts, "DE1.12", ref result, true);
            Map("02.02", request.Parts, "DE1.14", ref result, true);
            Map("02.03", request.Parts, "DE1.10", ref result, true);

            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }

            Map("06.01", request.Parts, "DE6", ref result, "0");

            return result;
        }

        /// <summary>
        /// Differs from Parse_DEDID312 in three places: 01.02 passes "0", 01.06 goes to DE07
        /// instead of DE06, and 07.01 adds DE6.1.
        /// </summary>
        static Dictionary<string, string> Parse_DEDID632(IParserInput request)
        {
            Dictionary<string, string> result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE01", ref result, true);
            Map("01.02", request.Parts, "DE02", ref result, "0");
            Map("01.03", request.Parts, "DE03", ref result, true);
            Map("01.04", request.Parts, "DE04", ref result, true);
            Map("01.05", request.Parts, "DE05", ref result, "0");
            // Because 01.06 fills DE07, this method never sets DE06.
            Map("01.06", request.Parts, "DE07", ref result, "0");

            Map("02.01", request.Parts, "DE1.12", ref result, true);
            Map("02.02", request.Parts, "DE1.14", ref result, true);
            Map("02.03", request.Parts, "DE1.10", ref result, true);

            var surface = GetSurfaceOptions(request, "05.01", "05.02", 9010); // Color Code
            Map(surface.Surface, "DE4", ref result);
            if (surface.Surface == "P1") // RAL
            {
                Map(surface.RalCode, "DE5.1", ref result);
                Map(surface.GlossLevel, "DE5", ref result);
            }

            Map("06.01", request.Parts, "DE6", ref result, "0");
            // DE6.1 is written after DE6 and uses the same "0" overload.
            Map("07.01", request.Parts, "DE6.1", ref result, "0");

            return result;
        }
    }
}
