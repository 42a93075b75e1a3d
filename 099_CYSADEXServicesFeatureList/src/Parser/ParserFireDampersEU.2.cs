/*
 * Decides whether an order for one of the EU fire damper series is handled here, builds the
 * article string for it and turns its numbered attribute parts into a dictionary keyed by DE
 * codes. EvaluateRequest acts as the gate and, for accepted FK-type series, also rewrites the
 * request's order code. Parse then dispatches on the trimmed, upper-cased series to one per-series
 * method, and FK-EU and FK-EU-AIRTRANSFER share ParseFK_EU. ParseFK_EU reads a lazily built static
 * accessory table, and ParseFKR_EU writes back into request.Parts, so both the request and that
 * table outlive a single call.
 */
namespace CYSADEX.Services.FeatureList.Parser
{
    using System;
    using System.Collections.Generic;
    using System.Linq;

    /// <summary>
    /// Class Parser for European fire damper products
    /// </summary>
    internal class ParserFireDampersEU : ParserBase
    {
        /// <summary>
        /// NLog logger object
        /// </summary>
        private static readonly NLog.ILogger Log = NLog.LogManager.GetLogger(typeof(ParserFireDampersEU).FullName);

        /// <summary>
        /// The cached mapping fk eu.
        /// </summary>
        private static Dictionary<string, Tuple<string, string>> _MappingFK_EU;

        /// <summary>
        /// Private constructor to prevent instantiation.
        /// </summary>
        private ParserFireDampersEU()
        {
        }

        /// <summary>
        /// Gets the mapping fk eu.
        /// </summary>
        /// <value>
        /// The mapping fk eu.
        /// </value>
        private static Dictionary<string, Tuple<string, string>> MappingFK_EU
        {
            // Builds the table on first read and hands the same instance to every later caller.
            get
            {
                if (_MappingFK_EU == null)
                {
                    _MappingFK_EU = CreateMappingFK_EU();
                }

                return _MappingFK_EU;
            }
        }

        /// <summary>
        /// Evaluates the request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>System.Boolean.</returns>
        internal static bool EvaluateRequest(IParserInput request)
        {
            // EK-EU is accepted at once, so it skips the order code checks below and its order
            // code never gets the NEU prefix.
            if (new[] { "EK-EU" }.Contains(request.Serie.Trim().ToUpperInvariant()))
            {
                return true;
            }

            // Series are compared after trimming and upper-casing, so " fk-eu " matches "FK-EU";
            // any series outside these five and EK-EU is rejected here.
            if (!new[] { "FK-EU", "FKS-EU", "FKRS-EU", "FKR-EU", "FK-EU-AIRTRANSFER" }.Contains(request.Serie.Trim().ToUpperInvariant()))
            {
                return false;
            }

            // String.Contains is an ordinal, case-sensitive check, so only the exact upper-case
            // "GL100" or "ZEX" anywhere in the order code rejects the request.
            if (request.Ordercode.Contains("GL100"))
            {
                return false;
            }

            if (request.Ordercode.Contains("ZEX"))
            {
                return false;
            }

            if (new[] { "FK-EU", "FK-EU-AIRTRANSFER" }.Contains(request.Serie.Trim().ToUpperInvariant()))
            {
                // This 01.02 check and the 04.01 checks below apply only to FK-EU and
                // FK-EU-AIRTRANSFER; FKS-EU, FKRS-EU and FKR-EU skip them.
                if (GetErpAttributeValue("01.02", request.Parts, false) == "6")
                {
                    return false;
                }

                if (request.HasDoubleAttachment)
                {
                    // With a double attachment, 04.01 holds the accessory directly, and VP, E1 and
                    // E2 are refused.
                    if (new[] { "VP", "E1", "E2" }.Contains(GetErpAttributeValue("04.01", request.Parts, false)))
                    {
                        return false;
                    }
                }
                else
                {
                    // With a single attachment, 04.01 holds a combined code; these eight are
                    // exactly the keys in CreateMappingFK_EU whose first item is "VP", so the VP
                    // cases are refused in both layouts.
                    if (new[] { "22", "72", "23", "73", "41", "91", "42", "92" }.Contains(GetErpAttributeValue("04.01", request.Parts, true)))
                    {
                        return false;
                    }
                }
            }

            // The prefix is added only on acceptance; rejected requests keep their order code. For
            // example, FK-EU-AIRTRANSFER with a double attachment and order code "X" becomes
            // "NEUDOUBLE-AIRTRANSFERX". A second call on the same request would prefix it again.
            var neu = request.HasDoubleAttachment ? "NEUDOUBLE" : "NEU";
            var airtransfer = request.Serie.Trim().ToUpperInvariant() == "FK-EU-AIRTRANSFER" ? "-AIRTRANSFER" : string.Empty;

            request.Ordercode = neu + airtransfer + request.Ordercode;

            return true;
        }

        /// <summary>
        /// Generates the article.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>System.String.</returns>
        internal static string GenerateArticle(IParserInput request)
        {
            // Unknown series fall through and return this empty string.
            var article = string.Empty;

            // The membership test and the article both use the trimmed series, so surrounding
            // spaces are dropped.
            if (new[] { "FK-EU", "FKS-EU", "FKRS-EU", "FKR-EU", "FK-EU-AIRTRANSFER", "EK-EU" }.Contains(request.Serie.Trim().ToUpperInvariant()))
            {
                // FK-EU-AIRTRANSFER yields "DEFK-EU", the same article as FK-EU; FKS-EU yields
                // "DEFKS-EU".
                article = "DE" + request.Serie.Trim().ToUpperInvariant().Replace("-AIRTRANSFER", "");
            }

            return article;
        }

        /// <summary>
        /// Parses the specified request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>Dictionary&lt;System.String, System.String&gt;.</returns>
        /// <exception cref="ParserException">
        /// </exception>
        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            var parseResult = new Dictionary<string, string>();

            try
            {
                // A series not listed here matches no case, so Parse returns the empty dictionary
                // rather than null.
                switch (request.Serie.Trim().ToUpperInvariant())
                {
                    case "FK-EU":
                        parseResult = ParseFK_EU(request);
                        break;
                    case "FK-EU-AIRTRANSFER":
                        parseResult = ParseFK_EU(request);
                        break;
                    case "FKS-EU":
                        parseResult = ParseFKS_EU(request);
                        break;
                    case "FKRS-EU":
                        parseResult = ParseFKRS_EU(request);
                        break;
                    case "FKR-EU":
                        parseResult = ParseFKR_EU(request);
                        break;
                    case "EK-EU":
                        parseResult = ParseEK_EU(request);
                        break;
                }
            }
            catch (Exception ex)
            {
                parseResult = null;

                // Any failure in the per-series methods is wrapped with the request, including the
                // KeyNotFoundException thrown by ParseFK_EU for an unknown accessory code.
                throw new ParserException(request, ex);
            }

            return parseResult;
        }

        /// <summary>
        /// Parses the fk eu.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>Dictionary&lt;System.String, System.String&gt;.</returns>
        private static Dictionary<string, string> ParseFK_EU(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            // 02.01 goes to DE00 with "DE" as the last argument, whereas FKS-EU and EK-EU pass
            // true for the same mapping.
            Map("02.01", request.Parts, "DE00", ref result, "DE");
            Map("01.01", request.Parts, "DE02", ref result, "0");
            Map("01.02", request.Parts, "DE03", ref result, "0");
            Map("01.03", request.Parts, "DE06", ref result, "0");
            Map("03.01", request.Parts, "DE1.10", ref result, true);
            Map("03.02", request.Parts, "DE1.11", ref result, true);
            Map("03.03", request.Parts, "DE1.12", ref result, true);
            // With a double attachment, the accessory pair is read from two separate parts. With a
            // single attachment, one 04.01 code is split through the table: "12" gives DE2.1 "0"
            // and DE2.2 "RR".
            if (request.HasDoubleAttachment)
            {
                Map("04.01", request.Parts, "DE2.1", ref result, "0");
                Map("05.01", request.Parts, "DE2.2", ref result, "0");
            }
            else
            {
                var accessoriesAttr = GetErpAttributeValue("04.01", request.Parts, true);
                if (MappingFK_EU.ContainsKey(accessoriesAttr))
                {
                    Map(MappingFK_EU[accessoriesAttr].Item1, "DE2.1", ref result);
                    Map(MappingFK_EU[accessoriesAttr].Item2, "DE2.2", ref result);
                }
                else
                {
                    // An unknown single-attachment code aborts the whole parse rather than leaving
                    // DE2.1 and DE2.2 unset.
                    throw new KeyNotFoundException("Mapping failed: MappingFK_EU does not contain accessory.");
                }
            }

            // DE3 comes from the part after the accessory parts, which is 06.01 when 04.01 and
            // 05.01 are both in use and 05.01 otherwise.
            if (request.HasDoubleAttachment)
            {
                Map("06.01", request.Parts, "DE3", ref result, true);
            }
            else
            {
                Map("05.01", request.Parts, "DE3", ref result, true);
            }

            return result;
        }

        /// <summary>
        /// Parses the fk s eu.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>Dictionary&lt;System.String, System.String&gt;.</returns>
        private static Dictionary<string, string> ParseFKS_EU(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE02", ref result, "0");
            Map("01.02", request.Parts, "DE03", ref result, "0");
            Map("01.03", request.Parts, "DE06", ref result, "0");
            // FKS-EU uses the fixed layout 04.01→DE3.1 and 05.01→DE2, whatever the attachment
            // type.
            Map("02.01", request.Parts, "DE00", ref result, true);
            Map("03.01", request.Parts, "DE1.10", ref result, true);
            Map("03.02", request.Parts, "DE1.11", ref result, true);
            Map("03.03", request.Parts, "DE1.12", ref result, true);
            Map("04.01", request.Parts, "DE3.1", ref result, "0");
            Map("05.01", request.Parts, "DE2", ref result, "00");
            Map("06.01", request.Parts, "DE3", ref result, true);

            return result;
        }

        /// <summary>
        /// Parses the fkrs eu.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>Dictionary&lt;System.String, System.String&gt;.</returns>
        private static Dictionary<string, string> ParseFKRS_EU(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            Map("01.01", request.Parts, "DE02", ref result, "0");
            Map("01.02", request.Parts, "DE03", ref result, "0");
            Map("01.03", request.Parts, "DE06", ref result, "0");
            // This differs from FKS-EU only in its section 02 and 03 targets: 02.01 goes to DE09
            // and the single 03.01 goes to DE1.14.
            Map("02.01", request.Parts, "DE09", ref result, true);
            Map("03.01", request.Parts, "DE1.14", ref result, true);
            Map("04.01", request.Parts, "DE3.1", ref result, "0");
            Map("05.01", request.Parts, "DE2", ref result, "00");
            Map("06.01", request.Parts, "DE3", ref result, true);

            return result;
        }

        /// <summary>
        /// Parses the fkr eu.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>Dictionary&lt;System.String, System.String&gt;.</returns>
        private static Dictionary<string, string> ParseFKR_EU(IParserInput request)
        {
            var result = new Dictionary<string, string>();
            // FKR-EU has an extra leading 01.01 part, so its dimension targets DE02, DE03 and DE06
            // come from 01.02 to 01.04, one key later than in the other series.
            Map("01.01", request.Parts, "DE05", ref result, "ST");
            Map("01.02", request.Parts, "DE02", ref result, "0");
            Map("01.03", request.Parts, "DE03", ref result, "0");
            Map("01.04", request.Parts, "DE06", ref result, "0");
            Map("02.01", request.Parts, "DE09", ref result, true);
            Map("03.01", request.Parts, "DE1.14", ref result, true);
            if (request.HasDoubleAttachment)
            {
                // DE3.1 is mapped before the "00" rewrite below, so it receives the part's
                // original value.
                Map("04.01", request.Parts, "DE3.1", ref result, "0");

                // The ContainsKey guard keeps the indexer from throwing when 04.01 is absent. The
                // rewrite persists in request.Parts for the caller, though this branch does not
                // read 04.01 again.
                if (request.Parts.ContainsKey("04.01") && string.Compare("00", request.Parts["04.01"], StringComparison.InvariantCultureIgnoreCase) == 0)
                {
                    request.Parts["04.01"] = "0";
                }

                Map("05.01", request.Parts, "DE2", ref result, "0");

                Map("06.01", request.Parts, "DE3", ref result, "Z00");
            }
            else
            {
                // A single attachment has no DE3.1 part, so the constant "0" is written instead.
                Map("0", "DE3.1", ref result);

                // Here the rewrite comes before the mapping into DE2, so "00" reaches DE2 as "0".
                // Since "00" has no letters, the case-insensitive compare only matches it exactly.
                if (request.Parts.ContainsKey("04.01") && string.Compare("00", request.Parts["04.01"], StringComparison.InvariantCultureIgnoreCase) == 0)
                {
                    request.Parts["04.01"] = "0";
                }

                Map("04.01", request.Parts, "DE2", ref result, "0");

                // With one accessory part fewer, DE3 shifts down from 06.01 to 05.01.
                Map("05.01", request.Parts, "DE3", ref result, "Z00");
            }

            return result;
        }

        /// <summary>
        /// Parses the ek eu.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>Dictionary&lt;System.String, System.String&gt;.</returns>
        private static Dictionary<string, string> ParseEK_EU(IParserInput request)
        {
            var result = new Dictionary<string, string>();

            // This uses the FK-EU double-attachment layout, with 04.01 and 05.01 going to DE2.1
            // and DE2.2, but it has no 01.03/DE06 and 02.01 is passed true.
            Map("01.01", request.Parts, "DE02", ref result, "0");
            Map("01.02", request.Parts, "DE03", ref result, "0");
            Map("02.01", request.Parts, "DE00", ref result, true);
            Map("03.01", request.Parts, "DE1.10", ref result, true);
            Map("03.02", request.Parts, "DE1.11", ref result, true);
            Map("03.03", request.Parts, "DE1.12", ref result, true);
            Map("04.01", request.Parts, "DE2.1", ref result, "0");
            Map("05.01", request.Parts, "DE2.2", ref result, "0");
            Map("06.01", request.Parts, "DE3", ref result, true);

            return result;
        }

        /// <summary>
        /// Creates the mapping fk eu.
        /// </summary>
        /// <returns>Dictionary&lt;System.String, Tuple&lt;System.String, System.String&gt;&gt;.</returns>
        private static Dictionary<string, Tuple<string, string>> CreateMappingFK_EU()
        {
            // Each key is a single-attachment 04.01 code. Item1 feeds DE2.1 and Item2 feeds DE2.2.
            // Most codes come in pairs with the same result, such as "11" and "61" both giving
            // ("0", "R0"), and "0" maps to ("0", "0").
            return new Dictionary<string, Tuple<string, string>>
            {
                { "0", new Tuple<string, string>("0", "0") },

                { "11", new Tuple<string, string>("0", "R0") },
                { "61", new Tuple<string, string>("0", "R0") },
                { "12", new Tuple<string, string>("0", "RR") },
                { "62", new Tuple<string, string>("0", "RR") },
                { "17", new Tuple<string, string>("0", "A0") },
                { "67", new Tuple<string, string>("0", "A0") },
                { "43", new Tuple<string, string>("0", "0A") },
                { "93", new Tuple<string, string>("0", "0A") },
                { "18", new Tuple<string, string>("0", "AA") },
                { "68", new Tuple<string, string>("0", "AA") },
                { "19", new Tuple<string, string>("0", "S0") },
                { "69", new Tuple<string, string>("0", "S0") },
                { "20", new Tuple<string, string>("0", "SS") },
                { "70", new Tuple<string, string>("0", "SS") },

                { "22", new Tuple<string, string>("VP", "0") },
                { "72", new Tuple<string, string>("VP", "0") },
                { "23", new Tuple<string, string>("VP", "S0") },
                { "73", new Tuple<string, string>("VP", "S0") },

                { "41", new Tuple<string, string>("VP", "0") },
                { "91", new Tuple<string, string>("VP", "0") },
                { "42", new Tuple<string, string>("VP", "S0") },
                { "92", new Tuple<string, string>("VP", "S0") },

                { "24", new Tuple<string, string>("ES", "0") },
                { "58", new Tuple<string, string>("ES", "SS") },
                { "A8", new Tuple<string, string>("ES", "SS") },

                { "44", new Tuple<string, string>("E1", "0") },
                { "45", new Tuple<string, string>("E2", "0") },

                { "B1", new Tuple<string, string>("GL100", "0") },
                { "B2", new Tuple<string, string>("GL100", "0") },
                { "B3", new Tuple<string, string>("GL100", "SS") },
                { "B4", new Tuple<string, string>("GL100", "SS") }
            };
        }
    }
}
