/*
 * Decides whether a fire damper request from one of six EU series is handled, builds its article
 * code, and turns the request's ERP attributes (keys such as "01.01" in request.Parts) into a
 * feature dictionary with DE-prefixed keys. EvaluateRequest is the gate. When it accepts an FK,
 * FKS, FKRS or FKR series request, it also rewrites request.Ordercode, so it has side effects and
 * is not a pure check. Parse switches on the trimmed upper-case series to one builder method per
 * series. For FK-EU without double attachment, the single 04.01 code is translated through a
 * lazily built lookup table into two feature values. Any exception during parsing is wrapped in a
 * ParserException carrying the request.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// Parser for flame protection flaps in the EU for e2m serie
    /// </summary>
    internal class ParserFireDampersEU : ParserBase
    {
        /// <summary>
        /// Cache for the 04.01 lookup table. It stays null until MappingFK_EU is first read.
        /// </summary>
        private static Dictionary<string, Tuple<string, string>> _MappingFK_EU;

        /// <summary>
        /// Private constructor, the parser is only used through its static members.
        /// </summary>
        private ParserFireDampersEU()
        {
        }

        /// <summary>
        /// Maps a 04.01 accessory code to a pair: Item1 is written to DE2.1 and Item2 to DE2.2 by
        /// ParseFK_EU. Only the single-attachment FK path reads it.
        /// </summary>
        private static Dictionary<string, Tuple<string, string>> MappingFK_EU
        {
            get
            {
                // The table is built on first access, and later reads return the same cached
                // instance.
                if (_MappingFK_EU == null)
                {
                    _MappingFK_EU = CreateMappingFK_EU();
                }

                return _MappingFK_EU;
            }
        }

        /// <summary>
        /// Evaluate the parser request.
        /// </summary>
        /// <param name="request">Parser request</param>
        /// <returns>Return true if triggered for creating FeatureList, otherwise false.</returns>
        internal static bool EvaluateRequest(IParserInput request)
        {
            // Only the series is trimmed and upper-cased. The ordercode checks below use
            // string.Contains, which is ordinal and case-sensitive, so "gl100" would not be
            // excluded.
            string serie = request.Serie.Trim().ToUpperInvariant();

            // EK-EU is accepted before any ordercode check and returns here, so its ordercode
            // never gets the prefix added at the end.
            if (new[] { "EK-EU" }.Contains(serie))
            {
                return true;
            }

            // Besides EK-EU, only these five series can pass, and every other series is rejected.
            if (!new[] { "FK-EU", "FKS-EU", "FKRS-EU", "FKR-EU", "FK-EU-AIRTRANSFER" }.Contains(serie))
            {
                return false;
            }

            // Ordercodes containing GL100 are rejected for all five FK-style series, not just
            // FK-EU.
            if (request.Ordercode.Contains("GL100"))
            {
                return false;
            }

            if (request.Ordercode.Contains("ZEX"))
            {
                return false;
            }

            // The attribute-based exclusions below apply only to FK-EU and its air-transfer
            // variant. FKS, FKRS and FKR skip straight to the prefixing.
            if (new[] { "FK-EU", "FK-EU-AIRTRANSFER" }.Contains(serie))
            {
                if (GetErpAttributeValue("01.02", request.Parts, false) == "6")
                {
                    return false;
                }

                // With double attachment, the raw 04.01 value is compared against VP, E1 and E2.
                // Without it, the rejected codes are exactly the MappingFK_EU keys whose Item1 is
                // "VP". For example, 04.01 = "23" is rejected, while "12" passes and later maps to
                // ("0", "RR").
                if (request.HasDoubleAttachment)
                {
                    if (new[] { "VP", "E1", "E2" }.Contains(GetErpAttributeValue("04.01", request.Parts, false)))
                    {
                        return false;
                    }
                }
                else if (new[] { "22", "72", "23", "73", "41", "91", "42", "92" }.Contains(GetErpAttributeValue("04.01", request.Parts, true)))
                {
                    return false;
                }
            }

            // Worked example: series FK-EU-AIRTRANSFER with double attachment and ordercode "X"
            // becomes "NEUDOUBLE-AIRTRANSFER" + "X". FKR-EU without double attachment gives "NEU"
            // + "X".
            string prefix = request.HasDoubleAttachment ? "NEUDOUBLE" : "NEU";
            string suffix = serie == "FK-EU-AIRTRANSFER" ? "-AIRTRANSFER" : string.Empty;
            // The request is mutated in place. Each accepted call prepends the prefix again, so
            // evaluating the same request twice stacks the prefix.
            request.Ordercode = prefix + suffix + request.Ordercode;

            return true;
        }

        /// <summary>
        /// Generate Article from request
        /// </summary>
        /// <param name="request">Parser request</param>
        /// <returns>Return generated article</returns>
        internal static string GenerateArticle(IParserInput request)
        {
            string returnValue = string.Empty;

            // The article is "DE" plus the normalised series with "-AIRTRANSFER" removed. For
            // example, " fk-eu-airtransfer " yields "DEFK-EU". A series outside the list yields an
            // empty string.
            if (new[] { "FK-EU", "FKS-EU", "FKRS-EU", "FKR-EU", "FK-EU-AIRTRANSFER", "EK-EU" }.Contains(request.Serie.Trim().ToUpperInvariant()))
            {
                returnValue = "DE" + request.Serie.Trim().ToUpperInvariant().Replace("-AIRTRANSFER", "");
            }

            return returnValue;
        }

        /// <summary>
        /// Generate feature list
        /// </summary>
        /// <param name="request">Parser request</param>
        /// <returns>Return created dictionary. Null if list can not be created.</returns>
        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            // If the series matches no case, this empty dictionary is returned rather than null.
            Dictionary<string, string> returnValue = new Dictionary<string, string>();

            try
            {
                switch (request.Serie.Trim().ToUpperInvariant())
                {
                    case "FK-EU":
                        returnValue = ParseFK_EU(request);

                        break;
                    // The air-transfer variant shares FK-EU's feature mapping. It differs only in
                    // the ordercode suffix and is folded into the same article by GenerateArticle.
                    case "FK-EU-AIRTRANSFER":
                        returnValue = ParseFK_EU(request);

                        break;
                    case "FKS-EU":
                        returnValue = ParseFKS_EU(request);

                        break;
                    case "FKRS-EU":
                        returnValue = ParseFKRS_EU(request);

                        break;
                    case "FKR-EU":
                        returnValue = ParseFKR_EU(request);

                        break;
                    case "EK-EU":
                        returnValue = ParseEK_EU(request);

                        break;
                }
            }
            catch (Exception e)
            {
                returnValue = null;
                // Every exception from the builders, including the KeyNotFoundException for an
                // unknown 04.01 code, is rethrown wrapped with the request, so callers see
                // ParserException rather than the original type.
                throw new ParserException(request, e);
            }

            return returnValue;
        }

        /// <summary>
        /// Generate external feature list for air transfer dampers
        /// </summary>
        /// <param name="request">Parser request</param>
        /// <returns>Return created dictionary</returns>
        private static Dictionary<string, string> ParseFK_EU(IParserInput request)
        {
            // Unlike the other builders, DE00 receives the fixed value "DE" instead of a fourth
            // argument of true.
            Dictionary<string, string> featureListResult = new Dictionary<string, string>();

            // article
            Map("02.01", request.Parts, "DE00", ref featureListResult, "DE");

            // position
            Map("01.01", request.Parts, "DE02", ref featureListResult, "0");
            // Attributes 01.01 to 01.03 carry the position, written to DE02, DE03 and DE06 in that
            // order.
            Map("01.02", request.Parts, "DE03", ref featureListResult, "0");
            Map("01.03", request.Parts, "DE06", ref featureListResult, "0");

            // width
            Map("03.01", request.Parts, "DE1.10", ref featureListResult, true);

            // height
            Map("03.02", request.Parts, "DE1.11", ref featureListResult, true);

            // length
            Map("03.03", request.Parts, "DE1.12", ref featureListResult, true);

            // air flow direction
            // air flow closing direction
            if (request.HasDoubleAttachment)
            {
                // With double attachment, 04.01 and 05.01 each map directly, one-to-one, to DE2.1
                // and DE2.2.
                Map("04.01", request.Parts, "DE2.1", ref featureListResult, "0");
                Map("05.01", request.Parts, "DE2.2", ref featureListResult, "0");
            }
            else
            {
                // Without double attachment, one code carries both values. For example, "67" gives
                // DE2.1 = "0" and DE2.2 = "A0". A code missing from the table aborts the whole
                // parse.
                string accessoryKey = GetErpAttributeValue("04.01", request.Parts, true);

                if (MappingFK_EU.ContainsKey(accessoryKey))
                {
                    Map(MappingFK_EU[accessoryKey].Item1, "DE2.1", ref featureListResult);
                    Map(MappingFK_EU[accessoryKey].Item2, "DE2.2", ref featureListResult);
                }
                else
                {
                    throw new KeyNotFoundException("Mapping failed: MappingFK_EU does not contain accessory.");
                }
            }

            // accessory
            if (request.HasDoubleAttachment)
            {
                // The accessory source shifts between 06.01 and 05.01. With double attachment
                // 05.01 holds DE2.2; without it, 05.01 becomes DE3.
                Map("06.01", request.Parts, "DE3", ref featureListResult, true);
            }
            else
            {
                Map("05.01", request.Parts, "DE3", ref featureListResult, true);
            }

            return featureListResult;
        }

        /// <summary>
        /// Generate external feature list for FKS dampers
        /// </summary>
        /// <param name="request">Parser request</param>
        /// <returns>Return created dictionary</returns>
        private static Dictionary<string, string> ParseFKS_EU(IParserInput request)
        {
            // Differs from FK-EU: air flow direction goes to DE3.1, closing direction goes to DE2
            // with "00" as the fourth argument, and DE00 is mapped from 02.01 instead of fixed.
            Dictionary<string, string> featureListResult = new Dictionary<string, string>();

            // position
            Map("01.01", request.Parts, "DE02", ref featureListResult, "0");
            Map("01.02", request.Parts, "DE03", ref featureListResult, "0");
            Map("01.03", request.Parts, "DE06", ref featureListResult, "0");

            // article
            Map("02.01", request.Parts, "DE00", ref featureListResult, true);

            // width
            Map("03.01", request.Parts, "DE1.10", ref featureListResult, true);

            // height
            Map("03.02", request.Parts, "DE1.11", ref featureListResult, true);

            // length
            Map("03.03", request.Parts, "DE1.12", ref featureListResult, true);

            // air flow direction
            Map("04.01", request.Parts, "DE3.1", ref featureListResult, "0");

            // air flow closing direction
            Map("05.01", request.Parts, "DE2", ref featureListResult, "00");

            // accessory
            Map("06.01", request.Parts, "DE3", ref featureListResult, true);

            return featureListResult;
        }

        /// <summary>
        /// Generate external feature list for FKRS EU dampers
        /// </summary>
        /// <param name="request">Parser request</param>
        /// <returns>Return created dictionary</returns>
        private static Dictionary<string, string> ParseFKRS_EU(IParserInput request)
        {
            // FKRS writes the article to DE09 instead of DE00 and puts 03.01 into DE1.14. No
            // width, height or length keys are produced.
            Dictionary<string, string> featureListResult = new Dictionary<string, string>();

            // position
            Map("01.01", request.Parts, "DE02", ref featureListResult, "0");
            Map("01.02", request.Parts, "DE03", ref featureListResult, "0");
            Map("01.03", request.Parts, "DE06", ref featureListResult, "0");

            // article
            Map("02.01", request.Parts, "DE09", ref featureListResult, true);

            // fire duration
            // closing principal
            Map("03.01", request.Parts, "DE1.14", ref featureListResult, true);

            // air flow direction
            Map("04.01", request.Parts, "DE3.1", ref featureListResult, "0");

            // air flow closing direction
            Map("05.01", request.Parts, "DE2", ref featureListResult, "00");

            // accessory
            Map("06.01", request.Parts, "DE3", ref featureListResult, true);

            return featureListResult;
        }

        /// <summary>
        /// Generate external feature list for FKR EU dampers
        /// </summary>
        /// <param name="request">Parser request</param>
        /// <returns>Return created dictionary</returns>
        private static Dictionary<string, string> ParseFKR_EU(IParserInput request)
        {
            // In FKR, 01.01 is a unit mapped to DE05, so the position attributes move up by one to
            // 01.02 through 01.04.
            Dictionary<string, string> featureListResult = new Dictionary<string, string>();

            // unit
            Map("01.01", request.Parts, "DE05", ref featureListResult, "ST");

            // position
            Map("01.02", request.Parts, "DE02", ref featureListResult, "0");
            Map("01.03", request.Parts, "DE03", ref featureListResult, "0");
            Map("01.04", request.Parts, "DE06", ref featureListResult, "0");

            // article
            Map("02.01", request.Parts, "DE09", ref featureListResult, true);

            // fire duration
            // closing principal
            Map("03.01", request.Parts, "DE1.14", ref featureListResult, true);

            // The branches differ in which attribute feeds DE2 and DE3. Without double attachment,
            // DE3.1 is the constant "0" and 04.01 feeds DE2.
            if (request.HasDoubleAttachment)
            {
                // air flow direction
                Map("04.01", request.Parts, "DE3.1", ref featureListResult, "0");

                // This runs after 04.01 has already been mapped to DE3.1, so DE3.1 keeps the
                // original "00". The normalised "0" is written back into request.Parts and stays
                // visible to the caller.
                if (request.Parts.ContainsKey("04.01") && string.Compare("00", request.Parts["04.01"], StringComparison.InvariantCultureIgnoreCase) == 0)
                {
                    request.Parts["04.01"] = "0";
                }

                // air flow closing direction
                Map("05.01", request.Parts, "DE2", ref featureListResult, "0");

                // accessory
                Map("06.01", request.Parts, "DE3", ref featureListResult, "Z00");
            }
            else
            {
                // air flow direction
                Map("0", "DE3.1", ref featureListResult);

                // Here the "00" to "0" rewrite comes before 04.01 is mapped, so DE2 receives "0"
                // when the part holds "00" in any letter case. The caller's Parts dictionary is
                // changed as well.
                if (request.Parts.ContainsKey("04.01") && String.Compare("00", request.Parts["04.01"], StringComparison.InvariantCultureIgnoreCase) == 0)
                {
                    request.Parts["04.01"] = "0";
                }

                // air flow closing direction
                Map("04.01", request.Parts, "DE2", ref featureListResult, "0");

                // accessory
                Map("05.01", request.Parts, "DE3", ref featureListResult, "Z00");
            }

            return featureListResult;
        }

        /// <summary>
        /// Generate external feature list for EK EU dampers
        /// </summary>
        /// <param name="request">Parser request</param>
        /// <returns>Return created dictionary</returns>
        private static Dictionary<string, string> ParseEK_EU(IParserInput request)
        {
            // EK-EU uses only two position attributes, with no 01.03/DE06. Its direction
            // attributes map straight to DE2.1 and DE2.2, as in the FK-EU double-attachment path.
            Dictionary<string, string> featureListResult = new Dictionary<string, string>();

            // position
            Map("01.01", request.Parts, "DE02", ref featureListResult, "0");
            Map("01.02", request.Parts, "DE03", ref featureListResult, "0");

            // article
            Map("02.01", request.Parts, "DE00", ref featureListResult, true);

            // width
            Map("03.01", request.Parts, "DE1.10", ref featureListResult, true);

            // height
            Map("03.02", request.Parts, "DE1.11", ref featureListResult, true);

            // length
            Map("03.03", request.Parts, "DE1.12", ref featureListResult, true);

            // air flow direction
            Map("04.01", request.Parts, "DE2.1", ref featureListResult, "0");

            // air flow closing direction
            Map("05.01", request.Parts, "DE2.2", ref featureListResult, "0");

            // accessory
            Map("06.01", request.Parts, "DE3", ref featureListResult, true);

            return featureListResult;
        }

        /// <summary>
        /// Create mapping for FK EU
        /// </summary>
        /// <returns>Dictionary with parts of FK EU</returns>
        private static Dictionary<string, Tuple<string, string>> CreateMappingFK_EU()
        {
            // Codes mostly come in pairs with identical results, such as 11 and 61 or 18 and 68.
            // Codes 0, 24, 44 and 45 appear alone. A duplicate key here would throw when the table
            // is first built.
            Dictionary<string, Tuple<string, string>> dic = new Dictionary<string, Tuple<string, string>>
            {
                // FE, Rueckschlagklappe, FE
                { "0", new Tuple<string, string>("0", "0") },

                // FE, Rueckschlagklappe, ohne Antrieb
                { "11", new Tuple<string, string>("0", "R0") },
                { "61", new Tuple<string, string>("0", "R0") },

                // FE, Rueckschlagklappe, Rueckschlag
                { "12", new Tuple<string, string>("0", "RR") },
                { "62", new Tuple<string, string>("0", "RR") },

                // FE, Absperrklappe, ohne Antrieb
                { "17", new Tuple<string, string>("0", "A0") },
                { "67", new Tuple<string, string>("0", "A0") },

                // FE, Absperrklappe, Stell-/Rueckstellklappe
                { "43", new Tuple<string, string>("0", "0A") },
                { "93", new Tuple<string, string>("0", "0A") },

                // FE, Absperrklappe, Absperrung
                { "18", new Tuple<string, string>("0", "AA") },
                { "68", new Tuple<string, string>("0", "AA") },

                // FE, Stellklappe, ohne Antrieb
                { "19", new Tuple<string, string>("0", "S0") },
                { "69", new Tuple<string, string>("0", "S0") },

                // FE, Stellklappe, Stellung
                { "20", new Tuple<string, string>("0", "SS") },
                { "70", new Tuple<string, string>("0", "SS") },

                // VP, Rueckschlagklappe, FE
                { "22", new Tuple<string, string>("VP", "0") },
                { "72", new Tuple<string, string>("VP", "0") },

                // VP, Absperr-/Stellklappe, Stellung
                { "23", new Tuple<string, string>("VP", "S0") },
                { "73", new Tuple<string, string>("VP", "S0") },

                // Zwischenklappe, nicht spezifiziert, FE
                { "41", new Tuple<string, string>("VP", "0") },
                { "91", new Tuple<string, string>("VP", "0") },

                // Zwischenklappe, nicht spezifiziert, Haube
                { "42", new Tuple<string, string>("VP", "S0") },
                { "92", new Tuple<string, string>("VP", "S0") },

                // ES, Rueckschlagklappe, FE
                { "24", new Tuple<string, string>("ES", "0") },

                // ES, Absperr-/Stellklappe, Stellung
                { "58", new Tuple<string, string>("ES", "SS") },
                { "A8", new Tuple<string, string>("ES", "SS") },

                // E1
                { "44", new Tuple<string, string>("E1", "0") },

                // E2
                { "45", new Tuple<string, string>("E2", "0") },

                // GL100, FE
                { "B1", new Tuple<string, string>("GL100", "0") },
                { "B2", new Tuple<string, string>("GL100", "0") },

                // GL100, Stellung
                { "B3", new Tuple<string, string>("GL100", "SS") },
                { "B4", new Tuple<string, string>("GL100", "SS") }
            };

            // The same instance is cached in _MappingFK_EU and shared by all later FK-EU parses.
            return dic;
        }

        /// <summary>
        /// Log helper
        /// </summary>
        private static readonly ILogger Log = LogManager.GetLogger(typeof(ParserFireDampersEU).FullName);
    }
}
