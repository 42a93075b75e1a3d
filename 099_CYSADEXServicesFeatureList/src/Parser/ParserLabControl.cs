/*
 * Turns a configuration request (series, order code and numbered parts such as "02.01" or "04.01")
 * into a dictionary of attribute keys such as DE1.14, DE3 or DEC.05, using static methods only.
 * EvaluateRequest decides whether a request is handled and, for most accepted series, prefixes
 * request.Ordercode with "VARI" or "NEU". GenerateArticle builds a "DE" article code from the
 * series and part 01.01; for RN it reads that prefixed order code, so it expects EvaluateRequest
 * to have run first. Parse dispatches on the trimmed, upper-cased series, and often on whether
 * 01.01 is "D", to one routine per series family, and wraps any failure in ParserException. The
 * "-LAB" routines write a few fixed attributes and then pass the same dictionary to ParseEasylab
 * or ParseTCULONII, depending on whether part 04.01 or 04.02 holds a value. The other routines use
 * the inherited Map, MapSizes and GetErpAttributeValue and derive control attributes from the
 * power supply code.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using NLog;

namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// SeriesDictionary (derived from Easywin Terminal compatible srt) -> AttributeDictionary Parser
    /// </summary>
    internal class ParserLabControl : ParserBase
    {
        #region members

        /// <summary>
        /// Shared NLog logger named after the class's full name. In this class only
        /// PerformAlternativeMapping writes to it, logging each key whose mapping attempt threw
        /// before the next key is tried.
        /// </summary>
        private static readonly ILogger Log = NLog.LogManager.GetLogger(typeof(ParserLabControl).FullName);

        #endregion

        #region constructor

        /// <summary>
        /// private constructor
        /// </summary>
        private ParserLabControl()
        {}

        #endregion

        #region API methods

        /// <summary>
        /// Gets a value indicating whether this instance can apply a specific request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns>
        ///   <c>true</c> if this instance can apply the specified request; otherwise, <c>false</c>.
        /// </returns>
        internal static bool EvaluateRequest(IParserInput request, string userGroup)
        {
            // Decides whether this parser accepts the request and, as a side effect, may rewrite
            // request.Ordercode. The checks run in a fixed order: an order code containing "-BK/"
            // is refused first, then a small set of 04.01 power supplies starting with "X", then
            // the switch on the upper-cased series. Any series without a case falls through to
            // this initial false. Later readers of request.Ordercode, such as GenerateArticle for
            // RN, see the prefixed value.
            bool result = false;


            //Vertriebsbaureihen -BK/ nicht in  Feature
            if (request.Ordercode.Contains("-BK/")) { return false; }

            // Read once here and reused by several cases below. If it comes back null or blank,
            // the X filter is skipped and List.Contains in the silenzio cases returns false, so
            // those cases accept the request.
            var powerSupply = GetErpAttributeValue("04.01", request.Parts);

            if(!string.IsNullOrWhiteSpace(powerSupply) && powerSupply.StartsWith("X"))
            {
                // Only exact, case-sensitive matches are refused. A supply such as "XE1" is
                // refused for every series, while any X code outside this list passes on to the
                // series switch.
                var excludeThesePowerSupplies = new List<string> { "XK0", "XKO", "XD1", "XD3", "XE1", "XE3", "XF1", "XF3" };
                if (excludeThesePowerSupplies.Contains(powerSupply)) { return false; }
            }

            // True only when part 01.01 is exactly "D". Only the TVR-VARI case reads it, where it
            // overrides that case's power supply refusal list.
            var isDeltaC = GetErpAttributeValue("01.01", request.Parts) == "D";

            // Only the silenzio and TVR-VARI cases fill this list. Each of those cases adds its
            // own codes, so no values carry over from another case within one call.
            var excludeThesePowerSupplies2 = new List<string>();

            // The series is upper-cased but not trimmed here, so "tvr-lab" matches TVR-LAB while a
            // value with surrounding spaces reaches no case and returns false.
            switch (request.Serie.ToUpperInvariant())
            {
                // TVR / TVR-EX / TVA / TVZ / TVLK
                case "TVR-LAB":
                case "TVRK-LAB":
                case "TVJ-LAB":
                case "TVT-LAB":
                case "TVA-LAB":
                case "TVZ-LAB":
                case "TVLK-LAB":
                case "TA-SILENZIO-LAB":
                case "TZ-SILENZIO-LAB":
                    // The "-LAB" series are refused only for the exact, case-sensitive user group
                    // "at_extern". These cases neither read the power supply nor touch the order
                    // code.
                    if (userGroup == "at_extern") { return false; }

                    return true;
                // VMLK / VME / VMR / VMRK
                case "VMLK-LAB":
                case "VME-LAB":
                case "VMR-LAB":
                case "VMRK-LAB":
                    // The same user-group rule applies to this second group of LAB series.
                    if (userGroup == "at_extern") { return false; }

                    return true;

                // TAM-LAB / FMS-LAB
                case "TAM-LAB":
                case "FMS-LAB":
                    if (userGroup == "at_extern") { return false; }

                    return true;

                case "TA-SILENZIO":
                    // These exact codes are refused for TA-SILENZIO, in addition to the X codes
                    // already refused above. Unlike the VARI cases, neither silenzio case changes
                    // request.Ordercode.
                    excludeThesePowerSupplies2.AddRange(new List<string> { "B33", "B3B", "BJ3", "BJB", "BK3", "BKB", "HM0", "LP0", "XL0" });
                    result = !excludeThesePowerSupplies2.Contains(powerSupply);
                    break;
                case "TZ-SILENZIO":

                    // TZ-SILENZIO uses the same refusal list as TA-SILENZIO.
                    excludeThesePowerSupplies2.AddRange(new List<string> { "B33", "B3B", "BJ3", "BJB", "BK3", "BKB", "HM0", "LP0", "XL0" });
                    result = !excludeThesePowerSupplies2.Contains(powerSupply);
                    break;


                case "TVM-VARI":
                    // EvaluateRequest always refuses TVM-VARI, although Parse still dispatches
                    // that series to Parse_DETVM and Parse_DETVMD.
                    result = false;
                    break;
                case "TVR-VARI":
                    // The refusal list applies only without cladding D. With 01.01 = "D", supply
                    // "BK3" is accepted and prefixed. Without it, "BK3" returns false and the
                    // order code stays unchanged.
                    excludeThesePowerSupplies2.AddRange(new List<string> { "B33", "B3B", "BK3", "BKB", "LP0" });

                    if (!isDeltaC && excludeThesePowerSupplies2.Contains(powerSupply))
                    {
                        result = false;
                    }

                    else
                    {
                        // In this case the prefix is added only on acceptance. The TVRK, TVJ and
                        // TVT VARI cases below prefix first and decide afterwards.
                        request.Ordercode = "VARI" + request.Ordercode;
                        result = true;
                    }
                    break;
                case "TVR-EX-VARI":
                case "TVA-VARI":
                case "TVZ-VARI":
                case "TVLK-VARI":
                case "AK-VARI":
                case "AKK-VARI":
                case "AK-EX-VARI":
                case "VME-VARI":
                case "VMR-VARI":
                case "VFR-VARI":
                case "LVC-VARI":
                    // Each of these VARI series is accepted unconditionally; for example, order
                    // code "AB12" becomes "VARIAB12".
                    request.Ordercode = "VARI" + request.Ordercode;
                    result = true;
                    break;

                case "TVRK-VARI":
                    request.Ordercode = "VARI" + request.Ordercode;
                    // The order code is prefixed first, then the request is refused when the 04.01
                    // supply is BK3 or BKB, so the prefix stays on the request even when false is
                    // returned. Here GetErpAttributeValue receives true as a third argument,
                    // unlike the read at the top.
                    result = !(new[] { "BK3", "BKB" }).Contains(GetErpAttributeValue("04.01", request.Parts, true));
                    break;

                case "TVJ-VARI":
                    request.Ordercode = "VARI" + request.Ordercode;
                    // Part 04.01 is read through the dictionary indexer, so a request without that
                    // key throws KeyNotFoundException out of this method instead of returning
                    // false. BKB and LP0 are refused, and the prefix is already in place.
                    result = !(new[] { "BKB", "LP0" }).Contains(request.Parts["04.01"]);
                    break;

                case "TVT-VARI":
                    request.Ordercode = "VARI" + request.Ordercode;
                    // Same pattern as TVJ-VARI, with only BKB refused. The 04.01 key must be
                    // present or the indexer throws.
                    result = !(new[] { "BKB" }).Contains(request.Parts["04.01"]);
                    break;

                case "TVR-EASY":
                case "TVJ-EASY":
                case "TVT-EASY":
                case "TVA-EASY":
                case "TVZ-EASY":
                    // EASY series get the same "VARI" prefix as the VARI series and are always
                    // accepted.
                    request.Ordercode = "VARI" + request.Ordercode;
                    result = true;

                    break;
                case "VFL":
                case "VFC":
                case "RN":
                case "EN":
                case "EN-EX":
                    // These series have no VARI suffix in their names but still receive the
                    // prefix. GenerateArticle's RN branch later checks for "VARIRNS", which
                    // depends on this prefix.
                    request.Ordercode = "VARI" + request.Ordercode;
                    result = true;
                    break;
                case "RN-EX":
                    request.Ordercode = "VARI" + request.Ordercode;
                    // The check runs after prefixing, and "VARI" holds no "FL", so only the
                    // original order code decides. For example, "RNFL100" becomes "VARIRNFL100"
                    // and is refused, with the prefix left on the request.
                    result = !request.Ordercode.Contains("FL");
                    break;

                case "TVR-NEU":
                case "TVJ-NEU":
                case "TVT-NEU":
                    // NEU series get a "NEU" prefix instead of "VARI" and are always accepted.
                    request.Ordercode = "NEU" + request.Ordercode;
                    result = true;
                    break;

                case "TX":
                case "TS":
                    // TX and TS are accepted without any order code change and without the
                    // user-group check.
                    result = true;
                    break;
            }
            return result;
        }

        /// <summary>
        /// Generates the article number.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns></returns>
        internal static string GenerateArticle(IParserInput request)
        {
            // Builds an article code starting with "DE" from the series and part 01.01. The
            // branches are tried in order and the first match wins, so the specific series tests
            // must stay ahead of the generic suffix tests below them. A series that matches no
            // branch yields an empty string.
            string result = string.Empty;

            string serie = request.Serie.Trim().ToUpperInvariant();
            // A missing 01.01 part contributes nothing; when present, its value is appended
            // unchanged by the branches that use it, for example "D".
            string firstPart = request.Parts.ContainsKey("01.01") ? request.Parts["01.01"] : string.Empty;
            // True for any series containing "-EX". Only the VARI branch uses it, turning
            // "TVR-EX-VARI" into "DETVR", then 01.01, then "-EX".
            bool isExLab = serie.ToUpperInvariant().Contains("-EX") ? true : false;
            // No cladding option for TS, TX
            if (string.Compare(serie, "TS", StringComparison.InvariantCultureIgnoreCase) == 0 || string.Compare(serie, "TX", StringComparison.InvariantCultureIgnoreCase) == 0)
            {
                // Uses the raw request.Serie text up to the first '/', not the trimmed upper-case
                // copy, and ignores 01.01; for example, "TS" gives "DETS".
                result = "DE" + request.Serie.Split('/')[0];
            }
            else if (string.Compare("TVLK-LAB", serie, StringComparison.OrdinalIgnoreCase) == 0 || string.Compare("TVLK-VARI", serie, StringComparison.OrdinalIgnoreCase) == 0)
            {
                // Only the text before the first dash is kept and 01.01 is ignored, so "TVLK-VARI"
                // gives "DETVLK" whatever the cladding.
                result = "DE" + serie.Split('-')[0].Trim();
            }
            else if (string.Compare("VMLK-LAB", serie, StringComparison.OrdinalIgnoreCase) == 0 || string.Compare("TAM-LAB", serie, StringComparison.OrdinalIgnoreCase) == 0 || string.Compare("FMS-LAB", serie, StringComparison.OrdinalIgnoreCase) == 0)
            {
                // These LAB series skip the 01.01 value and the "L" suffix that the generic LAB
                // branch below would add, so "TAM-LAB" gives "DETAM" and "VMLK-LAB" gives
                // "DEVMLK".
                result = "DE" + serie.Split('-')[0].Trim();
            }
            else if (serie.Contains("SILENZIO"))
            {
                // This test comes before the generic -LAB branch so that silenzio LAB series keep
                // their full name. "TA-SILENZIO-LAB" becomes "DETA-S-LAB" and then "DETA-SL",
                // while "TZ-SILENZIO" gives "DETZ-S".
                result = "DE" + serie.Replace("SILENZIO", "S");
                if (serie.EndsWith("-LAB"))
                {
                    result = result.Replace("-LAB", "L");
                }
            }
            else if (serie.EndsWith("-LAB"))
            {
                // Generic LAB form: "TVR-LAB" with 01.01 "D" gives "DETVRDL", and with no 01.01 it
                // gives "DETVRL".
                result = "DE" + serie.Split('-')[0].Trim() + firstPart + "L";
            }
            else if (serie.EndsWith("-NEU"))
            {
                // For example, "TVJ-NEU" with 01.01 "D" gives "DETVJD".
                result = "DE" + serie.Split('-')[0].Trim() + firstPart;
            }
            else if (serie.EndsWith("-VARI"))
            {
                // Only the first dash-separated token survives, so "AK-EX-VARI" with empty 01.01
                // gives "DEAK-EX" and "LVC-VARI" gives "DELVC".
                result = "DE" + serie.Split('-')[0].Trim() + firstPart + (isExLab ? "-EX" : string.Empty);
            }
            else if (serie.EndsWith("-EASY"))
            {
                // Only TVR-EASY gets an "E" suffix: "TVR-EASY" with 01.01 "D" gives "DETVRDE",
                // while "TVA-EASY" with "D" gives "DETVAD".
                result = "DE" + serie.Split('-')[0].Trim() + firstPart + (serie == "TVR-EASY" ? "E" : "");
            }
            // These have no -EX at the end
            else if (new List<string>() { "VFL", "VFC", "RN-EX", "EN", "EN-EX" }.Contains(serie))
            {
                // The "-EX" marker is dropped, so EX and non-EX variants share a code; for
                // example, "EN-EX" and "EN" both give "DEEN" plus 01.01.
                result = "DE" + serie.Replace("-EX", "") + firstPart;
            }
            // Here, the suffix contradicts a product series
            else if (string.Compare("RN", serie, StringComparison.OrdinalIgnoreCase) == 0)
            {
                // The "S" is taken from the order code, which EvaluateRequest has prefixed with
                // "VARI" for RN. An order code "RNS100" becomes "VARIRNS100" and yields "DERNS"
                // plus 01.01; any other order code yields "DERN" plus 01.01.
                string suffix = request.Ordercode.StartsWith("VARIRNS") ? "S" : string.Empty;
                result = "DE" + serie + suffix + firstPart;
            }

            return result;
        }
        
        /// <summary>
        /// Parses the specified request.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns></returns>
        internal static Dictionary<string, string> Parse(IParserInput request)
        {
            // Picks one routine from the trimmed, upper-cased series; for several series the
            // choice also depends on whether part 01.01 is exactly "D". A series with no case
            // leaves the result null. Any exception thrown by a routine is rethrown as
            // ParserException, including the InvalidOperationException and "MAPPING" cases.
            Dictionary<string, string> result = null;

            try
            {
                switch (request.Serie.Trim().ToUpperInvariant())
                {
                    // The LAB cases use the routines in the helper region, which combine fixed
                    // attributes with ParseEasylab or ParseTCULONII. The remaining cases use the
                    // Parse_DE routines.
                    case "TVR-LAB":
                        result = ParseTVRLab(request);
                        break;
                    case "TVRK-LAB":
                        result = ParseTVRKLab(request);
                        break;
                    case "TVJ-LAB":
                    case "TVT-LAB":
                        result = ParseTVJTVTLab(request);
                        break;
                    case "TVA-LAB":
                    case "TVZ-LAB":
                        result = ParseTVATVZLab(request);
                        break;
                    case "TVLK-LAB":
                        result = ParseTVLKLab(request);
                        break;
                    case "VMLK-LAB":
                        result = ParseVMLKLab(request);
                        break;
                    case "TAM-LAB":
                        result = ParseTAMLab(request);
                        break;
                    case "TA-SILENZIO-LAB":
                        // Both silenzio LAB series share one routine, and the series name itself
                        // is not written into the result.
                        result = ParseTATZSilenzioLab(request);
                        break;
                    case "TZ-SILENZIO-LAB":
                        result = ParseTATZSilenzioLab(request);
                        break;
                    case "VME-LAB":
                        result = ParseVMELab(request);
                        break;
                    case "VMR-LAB":
                        result = ParseVMRLab(request);
                        break;
                    case "VMRK-LAB":
                        result = ParseVMRKLab(request);
                        break;
                    case "FMS-LAB":
                        result = ParseFMSLab(request);
                        break;
                    case "LVC-VARI":
                        result = Parse_DELVC(request);
                        break;
                    case "TVR-VARI":
                    case "TVR-NEU":
                        // Cladding "D" in part 01.01 selects the DeltaC routine. TVR-NEU shares
                        // the TVR-VARI routines even though EvaluateRequest gives it a "NEU"
                        // prefix instead of "VARI".
                        if (GetErpAttributeValue("01.01", request.Parts) == "D")
                        {
                            result = Parse_DETVRD(request); // DeltaC
                        }
                        else
                            result = Parse_DETVR(request);
                        break;
                    case "TVR-EASY":
                        // The TVR-EASY routines write only 02.01, 03.01 and the two fixed DEC.09A
                        // and DEC.09B values.
                        if (GetErpAttributeValue("01.01", request.Parts) == "D")
                        {
                            result = Parse_DETVRDE(request); // DeltaC
                        }
                        else
                            result = Parse_DETVRE(request);
                        break;
                    case "TVR-EX-VARI":
                        result = Parse_DETVR_EX(request);
                        break;
                    case "TVJ-VARI":
                    case "TVJ-EASY":
                    case "TVJ-NEU":
                        // The TVJ, TVT, TVA and TVZ routines read request.Serie again to learn
                        // whether they handle an EASY series, so one routine serves the VARI, EASY
                        // and NEU cases.
                        if (GetErpAttributeValue("01.01", request.Parts) == "D")
                        {
                            result = Parse_DETVJD(request);
                        }
                        else
                            result = Parse_DETVJ(request);
                        break;
                    case "TVT-VARI":
                    case "TVT-EASY":
                    case "TVT-NEU":
                        if (GetErpAttributeValue("01.01", request.Parts) == "D")
                        {
                            result = Parse_DETVTD(request);
                        }
                        else
                            result = Parse_DETVT(request);
                        break;
                    case "TVRK-VARI":
                            // TVRK-VARI has one routine regardless of cladding.
                            result = Parse_DETVRK(request);
                        break;
                    case "TVLK-VARI":
                        result = Parse_DETVLK(request);
                        break;
                    case "TVA-VARI":
                    case "TVA-EASY":
                        if (GetErpAttributeValue("01.01", request.Parts) == "D")
                        {
                            result = Parse_DETVAD(request);
                        }
                        else
                            result = Parse_DETVA(request);
                        break;
                    case "TVZ-VARI":
                    case "TVZ-EASY":
                        if (GetErpAttributeValue("01.01", request.Parts) == "D")
                        {
                            result = Parse_DETVZD(request);
                        }
                        else
                            result = Parse_DETVZ(request);
                        break;
                    case "TA-SILENZIO":
                        result = Parse_DETA_S(request);
                        break;
                    case "TZ-SILENZIO":
                        result = Parse_DETZ_S(request);
                        break;
                    case "TVM-VARI":
                        if (GetErpAttributeValue("01.01", request.Parts) == "D")
                        {
                            result = Parse_DETVMD(request);
                        }
                        else
                            result = Parse_DETVM(request);
                        break;
                    case "RN":
                    case "RN-EX":
                    if (GetErpAttributeValue("01.01", request.Parts) == "D")
                        {
                        
                            result = Parse_DERND(request);
                        }
                        else
                            result = Parse_DERN(request);
                        break;
                    case "RNS":
                        if (GetErpAttributeValue("01.01", request.Parts) == "D")
                        {
                            // RNS is rejected outright when 01.01 is "D"; the exception is wrapped
                            // in ParserException by the catch below.
                            throw new InvalidOperationException("RNS cannot have cladding!");
                        }
                        result = Parse_DERNS(request);
                        break;
                    case "EN":
                    case "EN-EX":
                    if (GetErpAttributeValue("01.01", request.Parts) == "D")
                        {

                            result = Parse_DEEND(request);
                        }
                        else
                            result = Parse_DEEN(request);
                        break;
                    case "VFL":
                        result = Parse_DEVFL(request);
                        break;
                    case "VFC":
                        result = Parse_DEVFC(request);
                        break;
                    case "VFR-VARI":
                        result = Parse_DEVFR(request);
                        break;
                    case "VME-VARI":
                        result = Parse_DEVME(request);
                        break;
                    case "VMR-VARI":
                        result = Parse_DEVMR(request);
                        break;
                    case "AK-VARI":
                        result = Parse_DEAK(request);
                        break;
                    case "AK-EX-VARI":
                        result = Parse_DEAK_EX(request);
                        break;
                    case "AKK-VARI":
                        result = Parse_DEAKK(request);
                        break;
                }
            }
            catch (Exception ex)
            {
                // Every failure, whether a rule check, a missing key or a string too short for
                // Substring, surfaces to the caller as ParserException built from the request and
                // the caught exception.
                throw new ParserException(request, ex);
            }
            return result;
        }



		/// <summary>
		/// LVC-VARI maps only part 02.01 to DE1.14 and sets DE3 to the fixed text "EASY". No power
		/// supply part is read.
		/// </summary>
		static Dictionary<string, string> Parse_DELVC(IParserInput request)
		{
			
			//PowerSupply mapping
			Dictionary<string, string> result = new Dictionary<string, string>();
			Map("02.01", request.Parts, "DE1.14", ref result, true);
			Map("EASY", "DE3", ref result);
			
			return result;
		}

			/// <summary>
			/// TVR mapping without cladding. It writes 01.02, 01.03, 02.01 and 03.01 and the 04.01
			/// supply as DE3. It then derives the DEC control attributes from the supply code and
			/// from parts 05.01, 08.07, 08.01, 08.03 and 07.01.
			/// </summary>
			static Dictionary<string, string> Parse_DETVR(IParserInput request)
			{
				Dictionary<string, string> result = new Dictionary<string, string>();

				Map("01.02", request.Parts, "DE05", ref result, "ST");
				Map("01.03", request.Parts, "DE06", ref result, "00");

				Map("02.01", request.Parts, "DE1.14", ref result, true);
				Map("03.01", request.Parts, "DE2", ref result, "00");
		
				// Every branch below depends on this code. Substring(0, 2) needs at least two
				// characters, so a shorter value throws, and Parse reports that as
				// ParserException.
				string powersupply = GetErpAttributeValue("04.01", request.Parts, true);

				Map(powersupply, "DE3", ref result);
       
				// Exact codes are tested first, so PU1 gets DEC.09 "10". The prefix test then
				// catches whole two-letter groups; for example, any supply starting with "XE" gets
				// "95". Supplies in neither group get no DEC.01, DEC.11 or DEC.09.
				if (new[] { "PU1", "PV1", "PX1", "PY1" }.Contains(powersupply))
				{
					Map("A", "DEC.01", ref result);
					Map("+", "DEC.11", ref result);
					Map("10", "DEC.09", ref result);
				}
				else if (new[] {"BG", "BH", "BJ", "BR", "BS", "XE", "XF"}.Contains(powersupply.Substring(0, 2)))
				{
					Map("A", "DEC.01", ref result);
					Map("+", "DEC.11", ref result);
					Map("95", "DEC.09", ref result);
				}

				// DEC.09A and DEC.09B are written for every supply.
				Map("5", "DEC.09A", ref result);
				Map("6", "DEC.09B", ref result);

				var flowUnit = string.Empty;
				// Supplies in the BG, BH, BJ, BR and BS groups get no flow type. That also
				// suppresses DEC.03 and the whole volume flow block below, since none of these
				// codes is HM0.
				if (!new string[] { "BG", "BH", "BJ", "BR", "BS" }.Contains(powersupply.Substring(0, 2)))
				{
					flowUnit = GetErpAttributeValue("05.01", request.Parts);
					if (!string.IsNullOrWhiteSpace(flowUnit))
					{
						// Only the first character of 05.01 is the flow type; for example, "E2"
						// gives "E". The second character is read separately below as DEC.03.
						flowUnit = flowUnit.Substring(0, 1);
					}
					else
					{
						// With no 05.01 value, the flow type defaults to "E".
						flowUnit = "E";
					}
					if (powersupply.StartsWith("X") && flowUnit == "E")
					{
						// For supplies starting with "X", type E becomes V. For example, supply
						// "XE3" with empty 05.01 gives DEC.02 "V", which still takes the M/E/U/V
						// setpoint branch below.
						flowUnit = "V";
					}
					Map(flowUnit, "DEC.02", ref result);
				}

				// Runs only when a flow type was set above. It re-reads 05.01 because flowUnit has
				// been cut to one character or replaced by a default.
				if (!string.IsNullOrWhiteSpace(flowUnit))
				{
					var flowMetricValue = GetErpAttributeValue("05.01", request.Parts);
					if (!string.IsNullOrWhiteSpace(flowMetricValue))
					{
						// A non-blank 05.01 must hold at least two characters here; a
						// one-character value such as "E" throws.
						flowMetricValue = flowMetricValue.Substring(1, 1);
						Map(flowMetricValue, "DEC.03", ref result);
					}
				}

				// HM0 keeps the setpoint block even when no flow type was set.
				if (!string.IsNullOrWhiteSpace(flowUnit) || powersupply == "HM0")
				{
					// Passing false to HandleVolumeFlowUnit makes an unrecognised 08.07 unit throw
					// instead of turning into "M3/H".
					Map(HandleVolumeFlowUnit(GetErpAttributeValue("08.07", request.Parts, true), false), "DEC.05", ref result);

					// The combined test comes first, so HM0 with flow type "S" still maps both
					// setpoints to DEC.06 and DEC.07 rather than DEC.08. Types other than M, E, U,
					// V, S and F get only the unit.
					if (new[] { "M", "E", "U", "V" }.Contains(flowUnit) || powersupply == "HM0")
					{
						Map("08.01", request.Parts, "DEC.06", ref result, true);
						Map("08.03", request.Parts, "DEC.07", ref result, true);
					}
					else if (new[] { "S", "F" }.Contains(flowUnit))
					{
						Map("08.03", request.Parts, "DEC.08", ref result, true);
					}
				}

				var resilience = GetErpAttributeValue("07.01", request.Parts);

				if (!string.IsNullOrWhiteSpace(resilience))
				{
					// The spring action text is matched case-insensitively: "auf" maps to NO and
					// "zu" to NC. A blank value writes nothing, and any other value aborts the
					// whole parse.
					switch (resilience.ToUpperInvariant())
					{
						case "AUF":
							Map("NO", "DEC.10", ref result);
							break;
						case "ZU":
							Map("NC", "DEC.10", ref result);
							break;
						default:
							throw new InvalidOperationException("Unknown Resilience");
					}
				}
				return result;

			}


			// DELTA_C TVR-D
			static Dictionary<string, string> Parse_DETVRD(IParserInput request)
			{
				// DeltaC variant that follows the same steps as Parse_DETVR. The difference is the
				// flow type exclusion list, which also covers CJ, V0 and V1.
				Dictionary<string, string> result = new Dictionary<string, string>();

				Map("01.02", request.Parts, "DE05", ref result, "ST");
				Map("01.03", request.Parts, "DE06", ref result, "00");

				Map("02.01", request.Parts, "DE1.14", ref result, true);
				Map("03.01", request.Parts, "DE2", ref result, "00");	
				string powersupply = GetErpAttributeValue("04.01", request.Parts, true);
				Map(powersupply, "DE3", ref result);

				if (new[] { "PU1", "PV1", "PX1", "PY1" }.Contains(powersupply))
				{
					Map("A", "DEC.01", ref result);
					Map("+", "DEC.11", ref result);
					Map("10", "DEC.09", ref result);
				}
				else if (new[] { "BG", "BH", "BJ", "BR", "BS", "XF", "XE" }.Contains(powersupply.Substring(0, 2)))
				{
					Map("A", "DEC.01", ref result);
					Map("+", "DEC.11", ref result);
					Map("95", "DEC.09", ref result);
				}

				Map("5", "DEC.09A", ref result);
				Map("6", "DEC.09B", ref result);

				var flowUnit = string.Empty;
				// For example, a supply starting with "V0" gets no DEC.02, DEC.03 or setpoints
				// here, while Parse_DETVR would map them.
				if (!new string[] { "BG", "BH", "BJ", "CJ", "V0", "V1", "BR", "BS" }.Contains(powersupply.Substring(0, 2)))
				{
					flowUnit = GetErpAttributeValue("05.01", request.Parts);
					if (!string.IsNullOrWhiteSpace(flowUnit))
					{
						flowUnit = flowUnit.Substring(0, 1);
					}
					else
					{
						flowUnit = "E";
					}
					if (powersupply.StartsWith("X") && flowUnit == "E")
					{
						flowUnit = "V";
					}
					Map(flowUnit, "DEC.02", ref result);
				}
			

				if (!string.IsNullOrWhiteSpace(flowUnit))
				{
					var flowMetricValue = GetErpAttributeValue("05.01", request.Parts);
					if (!string.IsNullOrWhiteSpace(flowMetricValue))
					{
						flowMetricValue = flowMetricValue.Substring(1, 1);
						Map(flowMetricValue, "DEC.03", ref result);
					}
				}

				if (!string.IsNullOrWhiteSpace(flowUnit) || powersupply == "HM0")
				{
					Map(HandleVolumeFlowUnit(GetErpAttributeValue("08.07", request.Parts, true), false), "DEC.05", ref result);

					if (new[] { "M", "E", "U", "V" }.Contains(flowUnit) || powersupply == "HM0")
					{
						Map("08.01", request.Parts, "DEC.06", ref result, true);
						Map("08.03", request.Parts, "DEC.07", ref result, true);
					}
					else if (new[] { "S", "F" }.Contains(flowUnit))
					{
						Map("08.03", request.Parts, "DEC.08", ref result, true);
					}
				}

				var resilience = GetErpAttributeValue("07.01", request.Parts);

				if (!string.IsNullOrWhiteSpace(resilience))
				{
					switch (resilience.ToUpperInvariant())
					{
						case "AUF":
							Map("NO", "DEC.10", ref result);
							break;
						case "ZU":
							Map("NC", "DEC.10", ref result);
							break;
						default:
							throw new InvalidOperationException("Unknown Resilience");
					}
				}
				return result;

			}


			/// <summary>
			/// TVR-EASY without cladding writes only size, 03.01 and the fixed DEC.09A and DEC.09B
			/// values; no supply or flow part is read.
			/// </summary>
			static Dictionary<string, string> Parse_DETVRE(IParserInput request)
			{
				Dictionary<string, string> result = new Dictionary<string, string>();
				Map("02.01", request.Parts, "DE1.14", ref result, true);
				Map("03.01", request.Parts, "DE2", ref result, "00");
				Map("5", "DEC.09A", ref result);
				Map("6", "DEC.09B", ref result);

				return result;


			}

			// DELTA_C - TVR-DE
			static Dictionary<string, string> Parse_DETVRDE(IParserInput request)
			{
				// Writes the same attributes as Parse_DETVRE, so the cladding check in Parse does
				// not change the output for TVR-EASY.
				Dictionary<string, string> result = new Dictionary<string, string>();
				Map("02.01", request.Parts, "DE1.14", ref result, true);
				Map("03.01", request.Parts, "DE2", ref result, "00");
				Map("5", "DEC.09A", ref result);
				Map("6", "DEC.09B", ref result);

				return result;
			}

			/// <summary>
			/// TVR-EX-VARI mapping. Unlike Parse_DETVR, it derives no DEC.01 block and never reads
			/// 05.01. The unit and both setpoints are always written, whatever the supply.
			/// </summary>
			static Dictionary<string, string> Parse_DETVR_EX(IParserInput request)
			{	
				Dictionary<string, string> result = new Dictionary<string, string>();
        
				Map("01.02", request.Parts, "DE05", ref result, "ST");
				Map("01.03", request.Parts, "DE06", ref result, "00");

				Map("02.01", request.Parts, "DE1.14", ref result, true);
				Map("03.01", request.Parts, "DE2", ref result, "00");
		
				string powersupply = GetErpAttributeValue("04.01", request.Parts, true);

				Map(powersupply, "DE3", ref result);

				// Substring(0, 1) needs a non-empty supply code. A supply starting with "T" gets
				// no DEC.02; any other supply gets the fixed "E".
				if (powersupply.Substring(0, 1) != "T")
				{
					Map("E", "DEC.02", ref result);
				}
			
				Map(HandleVolumeFlowUnit(GetErpAttributeValue("08.07", request.Parts, true), false), "DEC.05", ref result);
				Map("08.01", request.Parts, "DEC.06", ref result, true);
				Map("08.03", request.Parts, "DEC.07", ref result, true);
				Map("5", "DEC.09A", ref result);
				Map("6", "DEC.09B", ref result);

				// The 08.03 value is copied into DEC.06H, DEC.06I and DEC.06J, in addition to
				// DEC.07 above.
				Map("08.03", request.Parts, "DEC.06H", ref result, true);// MVO-66653
				Map("08.03", request.Parts, "DEC.06I", ref result, true);
				Map("08.03", request.Parts, "DEC.06J", ref result, true);

				var resilience = GetErpAttributeValue("07.01", request.Parts);

				if (!string.IsNullOrWhiteSpace(resilience))
				{
					switch (resilience.ToUpperInvariant())
					{
						case "AUF":
							Map("NO", "DEC.10", ref result);
							break;
						case "ZU":
							Map("NC", "DEC.10", ref result);
							break;
						default:
							throw new InvalidOperationException("Unknown Resilience");
					}
				}
	
				return result;

			}
			/// <summary>
			/// Sets DE01 to "EASY" for TVJ-EASY and "TVJ" otherwise, then passes the EASY flag to
			/// the shared routine so that all supply-dependent attributes are skipped for EASY.
			/// </summary>
			static Dictionary<string, string> Parse_DETVJ(IParserInput request)
			{
				Dictionary<string, string> result = new Dictionary<string, string>();

				bool isJEasy = request.Serie.Trim().ToUpperInvariant() == "TVJ-EASY";

				Map(isJEasy ? "EASY" : "TVJ", "DE01", ref result);

				Parse_DETVJ_D_DEVT_D_COMMON(request, isJEasy, ref result);

				return result;
			}
			/// <summary>
			/// Cladded counterpart: DE01 is "TVJD" instead of "TVJ", and everything else comes from
			/// the shared routine.
			/// </summary>
			static Dictionary<string, string> Parse_DETVJD(IParserInput request)
			{
				Dictionary<string, string> result = new Dictionary<string, string>();

				bool isJEasy = request.Serie.Trim().ToUpperInvariant() == "TVJ-EASY";

				Map(isJEasy ? "EASY" : "TVJD", "DE01", ref result);

				Parse_DETVJ_D_DEVT_D_COMMON(request, isJEasy, ref result);

				return result;
			}
			/// <summary>
			/// TVT version of Parse_DETVJ, with DE01 "TVT" or "EASY".
			/// </summary>
			static Dictionary<string, string> Parse_DETVT(IParserInput request)
			{
				Dictionary<string, string> result = new Dictionary<string, string>();

				bool isTEasy = request.Serie.Trim().ToUpperInvariant() == "TVT-EASY";

				Map(isTEasy ? "EASY" : "TVT", "DE01", ref result);

				Parse_DETVJ_D_DEVT_D_COMMON(request, isTEasy, ref result);

				return result;
			}
			/// <summary>
			/// Cladded TVT version, with DE01 "TVTD" or "EASY".
			/// </summary>
			static Dictionary<string, string> Parse_DETVTD(IParserInput request)
			{
				Dictionary<string, string> result = new Dictionary<string, string>();
				bool isTEasy = request.Serie.Trim().ToUpperInvariant() == "TVT-EASY";
				Map(isTEasy ? "EASY" : "TVTD", "DE01", ref result);

				Parse_DETVJ_D_DEVT_D_COMMON(request, isTEasy, ref result);

				return result;
			}

			/// <summary>
			/// Shared by the four TVJ and TVT routines; it adds to the dictionary the caller
			/// created after DE01. Sizes go through MapSizes into DE1.10 and DE1.11 instead of
			/// DE1.14. For EASY series, only DE05, the sizes and DEC.09A and DEC.09B are written.
			/// </summary>
			static void Parse_DETVJ_D_DEVT_D_COMMON(IParserInput request, bool isEasy, ref Dictionary<string, string> result)
			{
				Map("01.02", request.Parts, "DE05", ref result, "ST");

                MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11" }, ref result);

			Map("5", "DEC.09A", ref result);
			Map("6", "DEC.09B", ref result);
			if (!isEasy)
			{
				string powersupply = GetErpAttributeValue("04.01", request.Parts, true);
				Map(powersupply, "DE3", ref result);

		
				// The XE/XF branch and the BG/BH/BJ/BR/BS branch write the same A, + and 95
				// values.
				if (new[] {"PU1", "PV1", "PX1", "PY1"}.Contains(powersupply))
				{
					Map("A", "DEC.01", ref result);
					Map("+", "DEC.11", ref result);
					Map("10", "DEC.09", ref result);
				}
				else if (new[] {"XE", "XF"}.Contains(powersupply.Substring(0, 2)))
				{
					Map("A", "DEC.01", ref result);
					Map("+", "DEC.11", ref result);
					Map("95", "DEC.09", ref result);
				}
				else if (new[] {"BG", "BH", "BJ", "BR", "BS"}.Contains(powersupply.Substring(0, 2)))
				{
					Map("A", "DEC.01", ref result);
					Map("+", "DEC.11", ref result);
					Map("95", "DEC.09", ref result);
				}

				var flowUnit = string.Empty;
				// This exclusion list is wider than in the TVR routines. The PU, PV, PX and PY
				// supplies, which get DEC.09 "10" above, and the CL and V0 supplies get no flow
				// type. For example, "PU1" gets no DEC.02, DEC.03 or setpoints.
				if (!new string[] { "BG", "BH", "BJ", "PU", "PV", "PX", "PY", "CL",  "V0", "BR", "BS" }.Contains(powersupply.Substring(0, 2)))
				{	// Mapeo Type of Flow Regulation
					flowUnit = GetErpAttributeValue("05.01", request.Parts);
					if (!string.IsNullOrWhiteSpace(flowUnit))
					{
						flowUnit = flowUnit.Substring(0, 1);
					}
					else
					{
						flowUnit = "E";
					}
					if (powersupply.StartsWith("X") && flowUnit == "E")
					{
						flowUnit = "V";
					}
					Map(flowUnit, "DEC.02", ref result);
				}
		

				if (!string.IsNullOrWhiteSpace(flowUnit))
				{
					// Mapeo Volume Flow Rate Metric Value
					var flowMetricValue = GetErpAttributeValue("05.01", request.Parts);
					if (!string.IsNullOrWhiteSpace(flowMetricValue))
					{
                        flowMetricValue = flowMetricValue.Substring(1, 1);
						Map(flowMetricValue, "DEC.03", ref result);
					}
				}

				if (!string.IsNullOrWhiteSpace(flowUnit) || powersupply == "HM0")
				{

					// Mapeo Volumeflow Rate Unit Total
					Map(HandleVolumeFlowUnit(GetErpAttributeValue("08.07", request.Parts, true), false), "DEC.05", ref result);

					if (new[] {"M", "E", "U", "V"}.Contains(flowUnit) || powersupply == "HM0")
					{
						Map("08.01", request.Parts, "DEC.06", ref result, true);
						Map("08.03", request.Parts, "DEC.07", ref result, true);
					}
					else if (new[] {"S", "F"}.Contains(flowUnit))
					{
						Map("08.03", request.Parts, "DEC.08", ref result, true);
					}
				}

				var resilience = GetErpAttributeValue("07.01", request.Parts);

				if (!string.IsNullOrWhiteSpace(resilience))
				{
					// Mapeo Spring Return Action
					switch (resilience.ToUpperInvariant())
					{
						case "AUF":
							Map("NO", "DEC.10", ref result);
							break;
						case "ZU":
							Map("NC", "DEC.10", ref result);
							break;
						default:
							throw new InvalidOperationException("Unknown Resilience");
					}
				}
			}
		}




		/// <summary>
		/// TVRK-VARI mapping. It writes no 01.02 attribute, and it derives the flow type
		/// differently from the TVR routines. The exclusion is by exact supply code, XE1 and XF1
		/// default to "F" instead of "E", and there is no E to V replacement. Spring action is read
		/// only for a short list of supplies, with NC written when 07.01 is blank.
		/// </summary>
		static Dictionary<string, string> Parse_DETVRK(IParserInput request)
		{
			//0: PFA-ID: Position
			//6-01: DELEM-ID: Cladding
			//02-03: Dimension
			//4-01: POW-SUPPLY-ID: PowerSupply
			//5-01: FLOW_UNIT: Flow Measurement

			Dictionary<string, string> result = new Dictionary<string, string>();

			//Cladding mapping
			Map("01.03", request.Parts, "DE06", ref result, "00");

			Map("02.01", request.Parts, "DE1.14", ref result, true);
			Map("03.01", request.Parts, "DE2", ref result, "00");
			
				
			string powersupply = GetErpAttributeValue("04.01", request.Parts, true);
			//PowerSupply mapping
			Map(powersupply, "DE3", ref result);

			Map("5", "DEC.09A", ref result);
			Map("6", "DEC.09B", ref result);
			//Special Power Supply

			if (new[] { "PU1", "PV1", "PX1", "PY1" }.Contains(powersupply))
			{
				Map("A", "DEC.01", ref result);
				Map("+", "DEC.11", ref result);
				Map("10", "DEC.09", ref result);
			}
			else if (new[] { "BG", "BH", "BJ", "BR", "BS", "XE", "XF" }.Contains(powersupply.Substring(0, 2)))
			{
				Map("A", "DEC.01", ref result);
				Map("+", "DEC.11", ref result);
				Map("95", "DEC.09", ref result);
			}

			


			string flowMetric = GetErpAttributeValue("05.01", request.Parts);
			string flowUnit = string.Empty;
		
		
			// The exclusion is by exact code: "BG3" gets no flow type, whereas a BG supply not in
			// this list still gets one.
			if (!new string[] { "BG3", "BGB", "BH3", "BHB", "BJ3", "BJB", "BR3", "BRB", "BRG", "BS3", "BSB", "BSG" }.Contains(powersupply))
			{
				if (!string.IsNullOrWhiteSpace(flowMetric))
				{
					flowUnit = flowMetric.Substring(0, 1);
				}
				else if (new string[] { "XE1", "XF1" }.Contains (powersupply)) {
					flowUnit = "F";
				}
				else {
					flowUnit = "E";
				}
				Map(flowUnit, "DEC.02", ref result);
			}

			if (!string.IsNullOrWhiteSpace(flowUnit))
			{
				// Written for every supply that received a flow type. As in the other routines, an
				// unknown 08.07 unit throws.
				Map(HandleVolumeFlowUnit(GetErpAttributeValue("08.07", request.Parts, true), false), "DEC.05", ref result);

				// XE1 and XF1 bypass the flow-type switch and always get DEC.08 "0", even when
				// 05.01 supplied a type such as "M".
				if (new string[] { "XE1", "XF1" }.Contains(powersupply))
				{	 //turn off DEC03 & 10, Need 0 for DEC08
					Map("0", "DEC.08", ref result);
				}
				else
				{
					// flowUnit holds a single character, so only the single-letter cases apply.
					// Types other than M, E, F and S add nothing beyond DEC.05.
					switch (flowUnit)
					{
						case "M":
						case "E":
						case "FH":
							// XF3 gets "0" for both setpoints instead of the 08.01 and 08.03
							// values.
							if (new string[] { "XF3" }.Contains(powersupply))
							{
								Map("0", "DEC.06", ref result);
								Map("0", "DEC.07", ref result);
							}
							else {
								Map("08.01", request.Parts, "DEC.06", ref result, true);
								Map("08.03", request.Parts, "DEC.07", ref result, true);
							}
							break;
						case "F":
						case "S":
							Map("08.03", request.Parts, "DEC.08", ref result, true);
							break;
					}
				}
			}


			// Spring action is read only for these six supply codes. For any other supply, 07.01
			// is ignored, even an unknown value.
			if (new[] { "BBB", "BGB", "BHB", "BJB", "BPB", "XD3" }.Contains(powersupply))
			{
				string resilience = GetErpAttributeValue("07.01", request.Parts);
				if (!string.IsNullOrWhiteSpace(resilience))
				{
					switch (resilience.ToUpperInvariant())
					{
						case "AUF":
							Map("NO", "DEC.10", ref result);
							break;
						case "ZU":
							Map("NC", "DEC.10", ref result);
							break;
						default:
							throw new InvalidOperationException("Unknown Resilience");
					}
				}
				else {
					//default to NC for spring return power supplies not already defined
					Map("NC", "DEC.10", ref result);
				}
			}
			return result;

		}

		/// <summary>
		/// TVLK-VARI mapping. Size 02.01 must have the form "A-B" and is split into DE1.14 and
		/// DE1.25. The flow type and metric come from the first two characters of 05.01 with no
		/// default. Setpoints go to DEC.06A and DEC.06D, or to DEC.06C, instead of DEC.06, DEC.07
		/// or DEC.08.
		/// </summary>
		static Dictionary<string, string> Parse_DETVLK(IParserInput request)
		{
			
			//Cladding mapping
			Dictionary<string, string> result = new Dictionary<string, string>();
			Map("01.03", request.Parts, "DE06", ref result, "00");

			//Size mapping
			GetErpAttributeValue("02.01", request.Parts, true);
			// Part 02.01 is read through the indexer and upper-cased. For example, "250-300" gives
			// DE1.14 "250" and DE1.25 "300", while "250" or "250-300-1" throws "MAPPING".
			string[] part = request.Parts["02.01"].ToUpperInvariant().Split('-');
			if (part.Count() == 2)
			{
				Map(part[0], "DE1.14", ref result);
				Map(part[1], "DE1.25", ref result);
			}
			else {
				throw new System.Exception("MAPPING");
			}

			Map("03.01", request.Parts, "DE2", ref result, "00");
			
			//PowerSupply mapping
			string powersupply = GetErpAttributeValue("04.01", request.Parts, true);

			Map(powersupply, "DE3", ref result);

			//Flow measurement
			String measurement = GetErpAttributeValue("05.01", request.Parts, true);

			// Part 05.01 must hold at least two characters here, since there is no default type.
			// For example, "M1" gives DEC.02 "M" and DEC.03 "1".
			string flowUnit = measurement.Substring(0, 1);
			string flowMetricValue = measurement.Substring(1, 1);
			
			Map(flowUnit, "DEC.02", ref result);
			Map(flowMetricValue, "DEC.03", ref result);

			
			Map(HandleVolumeFlowUnit(GetErpAttributeValue("08.07", request.Parts, true), false), "DEC.05", ref result);

			// Only M and E map two setpoints, and only S and F map one; any other type gets just
			// the unit.
			if (new[] { "M", "E" }.Contains(flowUnit))
			{
				//DEC.06A
				Map("08.01", request.Parts, "DEC.06A", ref result, true);
				//DEC.06D
				Map("08.03", request.Parts, "DEC.06D", ref result, true);
			}
			else if (new[] { "S", "F" }.Contains(flowUnit))
			{
				//DEC.06C
				Map("08.03", request.Parts, "DEC.06C", ref result, true);
			}
			

			return result;

		}






		/// <summary>
		/// TVA mapping for the VARI and EASY series without cladding. It applies the same supply
		/// and flow rules as Parse_DETVR, with DE01 set to "EASY" or "TVA" and no 01.02 or 01.03
		/// attributes. Spring action is read inside the flow block, so a supply without a flow type
		/// gets no DEC.10 and cannot fail on an unknown 07.01 value.
		/// </summary>
		static Dictionary<string, string> Parse_DETVA(IParserInput request)
		{
			//0: PFA-ID: Position
			//2-01: SIZE: 
			//5-01: FLOW_UNIT: Flow Measurement
			//6-01: DELEM-ID: Cladding
			//7-01: RESILIENCE_ID: Spring Action
			//8-05: FLOW_UNIT2_ID: Flow Rate m2

			Dictionary<string, string> result = new Dictionary<string, string>();

			// EASY series stop after DEC.09A and DEC.09B; the supply part is not read at all for
			// them.
			bool isAEasy = request.Serie.Trim().ToUpperInvariant() == "TVA-EASY";

			Map(isAEasy ? "EASY" : "TVA", "DE01", ref result);

			//Size mapping
			Map("02.01", request.Parts, "DE1.14", ref result, true);
			Map("03.01", request.Parts, "DE2", ref result, "00");

			Map("5", "DEC.09A", ref result);
			Map("6", "DEC.09B", ref result);
			if (!isAEasy)
			{
				string powersupply = GetErpAttributeValue("04.01", request.Parts, true);
				//PowerSupply mapping
				Map(powersupply, "DE3", ref result);

				if (new[] { "PU1", "PV1", "PX1", "PY1" }.Contains(powersupply))
				{
					Map("A", "DEC.01", ref result);
					Map("+", "DEC.11", ref result);
					Map("10", "DEC.09", ref result);
				}
				else if (new[] { "BG", "BH", "BJ", "BR", "BS", "XE", "XF" }.Contains(powersupply.Substring(0, 2)))
				{
					Map("A", "DEC.01", ref result);
					Map("+", "DEC.11", ref result);
					Map("95", "DEC.09", ref result);
				}

				string flowUnit = string.Empty;
				if (!new string[] { "BG", "BH", "BJ", "BR", "BS" }.Contains(powersupply.Substring(0, 2)))
				{
					flowUnit = GetErpAttributeValue("05.01", request.Parts);
					if (!string.IsNullOrWhiteSpace(flowUnit))
					{
						flowUnit = flowUnit.Substring(0, 1);
					}
					else
					{
						flowUnit = "E";
					}
					if (powersupply.StartsWith("X") && flowUnit == "E")
					{
						flowUnit = "V";
					}
					Map(flowUnit, "DEC.02", ref result);
				}
		
				if (!string.IsNullOrWhiteSpace(flowUnit))
				{
					string flowMetricValue = GetErpAttributeValue("05.01", request.Parts);
					if (!string.IsNullOrWhiteSpace(flowMetricValue))
					{
						flowMetricValue = flowMetricValue.Substring(1, 1);
						Map(flowMetricValue, "DEC.03", ref result);
					}
				}

				if (!string.IsNullOrWhiteSpace(flowUnit) || powersupply == "HM0")
				{
					Map(HandleVolumeFlowUnit(GetErpAttributeValue("08.07", request.Parts, true), false), "DEC.05", ref result);

					if (new[] { "M", "E", "U", "V" }.Contains(flowUnit) || powersupply == "HM0")
					{
						Map("08.01", request.Parts, "DEC.06", ref result, true);
						Map("08.03", request.Parts, "DEC.07", ref result, true);
					}
					else if (new[] { "S", "F" }.Contains(flowUnit))
					{
						Map("08.03", request.Parts, "DEC.08", ref result, true);
					}
					// This read sits inside the flow block, unlike Parse_DETVR, where spring
					// action is read for every supply.
					string resilience = GetErpAttributeValue("07.01", request.Parts);

					if (!string.IsNullOrWhiteSpace(resilience))
					{
						switch (resilience.ToUpperInvariant())
						{
							case "AUF":
								Map("NO", "DEC.10", ref result);
								break;
							case "ZU":
								Map("NC", "DEC.10", ref result);
								break;
							default:
								throw new InvalidOperationException("Unknown Resilience");
						}
					}
				}
			}
			return result;

		}
		/// <summary>
		/// Cladded TVA routine. The only output difference from Parse_DETVA is DE01 "TVAD" for
		/// non-EASY series.
		/// </summary>
		static Dictionary<string, string> Parse_DETVAD(IParserInput request)
		{
			//0: PFA-ID: Position
			//2-01: SIZE: 
			//5-01: FLOW_UNIT: Flow Measurement
			//6-01: DELEM-ID: Cladding
			//7-01: RESILIENCE_ID: Spring Action
			//8-05: FLOW_UNIT2_ID: Flow Rate m2

			Dictionary<string, string> result = new Dictionary<string, string>();

			bool isTVAEasy = request.Serie.Trim().ToUpperInvariant() == "TVA-EASY";

			Map(isTVAEasy ? "EASY" : "TVAD", "DE01", ref result);

			//Size mapping
			Map("02.01", request.Parts, "DE1.14", ref result, true);
			Map("03.01", request.Parts, "DE2", ref result, "00");

			Map("5", "DEC.09A", ref result);
			Map("6", "DEC.09B", ref result);
			if (!isTVAEasy)
			{
				string powersupply = GetErpAttributeValue("04.01", request.Parts, true);
				//PowerSupply mapping
				Map(powersupply, "DE3", ref result);

				if (new[] { "PU1", "PV1", "PX1", "PY1" }.Contains(powersupply))
				{
					Map("A", "DEC.01", ref result);
					Map("+", "DEC.11", ref result);
					Map("10", "DEC.09", ref result);
				}
				else if (new[] { "BG", "BH", "BJ", "BR", "BS", "XE", "XF" }.Contains(powersupply.Substring(0, 2)))
				{
					Map("A", "DEC.01", ref result);
					Map("+", "DEC.11", ref result);
					Map("95", "DEC.09", ref result);
				}

				string flowUnit = string.Empty;
				if (!new string[] { "BG", "BH", "BJ", "BR", "BS" }.Contains(powersupply.Substring(0, 2)))
				{
					flowUnit = GetErpAttributeValue("05.01", request.Parts);
					if (!string.IsNullOrWhiteSpace(flowUnit))
					{
						flowUnit = flowUnit.Substring(0, 1);
					}
					else
					{
						flowUnit = "E";
					}
					if (powersupply.StartsWith("X") && flowUnit == "E")
					{
						flowUnit = "V";
					}
					Map(flowUnit, "DEC.02", ref result);
				}
			

				if (!string.IsNullOrWhiteSpace(flowUnit))
				{
					string flowMetricValue = GetErpAttributeValue("05.01", request.Parts);
					if (!string.IsNullOrWhiteSpace(flowMetricValue))
					{
						flowMetricValue = flowMetricValue.Substring(1, 1);
						Map(flowMetricValue, "DEC.03", ref result);
					}
				}

				if (!string.IsNullOrWhiteSpace(flowUnit) || powersupply == "HM0")
				{
					Map(HandleVolumeFlowUnit(GetErpAttributeValue("08.07", request.Parts, true), false), "DEC.05", ref result);

					if (new[] { "M", "E", "U", "V" }.Contains(flowUnit) || powersupply == "HM0")
					{
						Map("08.01", request.Parts, "DEC.06", ref result, true);
						Map("08.03", request.Parts, "DEC.07", ref result, true);
					}
					else if (new[] { "S", "F" }.Contains(flowUnit))
					{
						Map("08.03", request.Parts, "DEC.08", ref result, true);
					}
					string resilience = GetErpAttributeValue("07.01", request.Parts);

					if (!string.IsNullOrWhiteSpace(resilience))
					{
						switch (resilience.ToUpperInvariant())
						{
							case "AUF":
								Map("NO", "DEC.10", ref result);
								break;
							case "ZU":
								Map("NC", "DEC.10", ref result);
								break;
							default:
								throw new InvalidOperationException("Unknown Resilience");
						}
					}
				}
			}
			return result;

		}
		/// <summary>
		/// TVZ counterpart of Parse_DETVA, with DE01 "TVZ" or "EASY".
		/// </summary>
		static Dictionary<string, string> Parse_DETVZ(IParserInput request)
		{
			Dictionary<string, string> result = new Dictionary<string, string>();
			bool isZEasy = request.Serie.Trim().ToUpperInvariant() == "TVZ-EASY";
			Map(isZEasy ? "EASY" : "TVZ", "DE01", ref result);
			Map("02.01", request.Parts, "DE1.14", ref result, true);
			Map("03.01", request.Parts, "DE2", ref result, "00");
			Map("5", "DEC.09A", ref result);
			Map("6", "DEC.09B", ref result);
			if (!isZEasy)
			{
				string powersupply = GetErpAttributeValue("04.01", request.Parts, true);
				Map(powersupply, "DE3", ref result);

				if (new[] { "PU1", "PV1", "PX1", "PY1" }.Contains(powersupply))
				{
					// The TVZ routines write "Z" into DEC.01 where the TVA routines write "A".
					Map("Z", "DEC.01", ref result);
					Map("+", "DEC.11", ref result);
					Map("10", "DEC.09", ref result);
				}
				else if (new[] { "BG", "BH", "BJ", "BR", "BS", "XE", "XF" }.Contains(powersupply.Substring(0, 2)))
				{
					Map("Z", "DEC.01", ref result);
					Map("+", "DEC.11", ref result);
					Map("95", "DEC.09", ref result);
				}
				var flowUnit = string.Empty;
				if (!new string[] { "BG", "BH", "BJ", "BR", "BS" }.Contains(powersupply.Substring(0, 2)))
				{
					flowUnit = GetErpAttributeValue("05.01", request.Parts);
					if (!string.IsNullOrWhiteSpace(flowUnit))
					{
						flowUnit = flowUnit.Substring(0, 1);
					}
					else
					{
						flowUnit = "E";
					}
					if (powersupply.StartsWith("X") && flowUnit == "E")
					{
						flowUnit = "V";
					}
					Map(flowUnit, "DEC.02", ref result);
				}
		
				if (!string.IsNullOrWhiteSpace(flowUnit))
				{
					string flowMetricValue = GetErpAttributeValue("05.01", request.Parts);
					if (!string.IsNullOrWhiteSpace(flowMetricValue))
					{
						flowMetricValue = flowMetricValue.Substring(1, 1);
						Map(flowMetricValue, "DEC.03", ref result);
					}
				}
				if (!string.IsNullOrWhiteSpace(flowUnit) || powersupply == "HM0")
				{
					Map(HandleVolumeFlowUnit(GetErpAttributeValue("08.07", request.Parts, true), false), "DEC.05", ref result);

					if (new[] { "M", "E", "U", "V" }.Contains(flowUnit) || powersupply == "HM0")
					{
						Map("08.01", request.Parts, "DEC.06", ref result, true);
						Map("08.03", request.Parts, "DEC.07", ref result, true);
					}
					else if (new[] { "S", "F" }.Contains(flowUnit))
					{
						Map("08.03", request.Parts, "DEC.08", ref result, true);
					}
					string resilience = GetErpAttributeValue("07.01", request.Parts);

					if (!string.IsNullOrWhiteSpace(resilience))
					{
						switch (resilience.ToUpperInvariant())
						{
							case "AUF":
								Map("NO", "DEC.10", ref result);
								break;
							case "ZU":
								Map("NC", "DEC.10", ref result);
								break;
							default:
								throw new InvalidOperationException("Unknown Resilience");
						}
					}
				}
			}
			return result;
		}
		/// <summary>
		/// Cladded TVZ routine: it writes DE01 "TVZD" for non-EASY series and is otherwise the same
		/// as Parse_DETVZ.
		/// </summary>
		static Dictionary<string, string> Parse_DETVZD(IParserInput request)
		{
			Dictionary<string, string> result = new Dictionary<string, string>();
			bool isZEasy = request.Serie.Trim().ToUpperInvariant() == "TVZ-EASY";
			Map(isZEasy ? "EASY" : "TVZD", "DE01", ref result);
			Map("02.01", request.Parts, "DE1.14", ref result, true);
			Map("03.01", request.Parts, "DE2", ref result, "00");
			Map("5", "DEC.09A", ref result);
			Map("6", "DEC.09B", ref result);
			if (!isZEasy)
			{
				string powersupply = GetErpAttributeValue("04.01", request.Parts, true);
				Map(powersupply, "DE3", ref result);

				if (new[] { "PU1", "PV1", "PX1", "PY1" }.Contains(powersupply))
				{
					Map("Z", "DEC.01", ref result);
					Map("+", "DEC.11", ref result);
					Map("10", "DEC.09", ref result);
				}
				else if (new[] { "BG", "BH", "BJ", "BR", "BS", "XE", "XF" }.Contains(powersupply.Substring(0, 2)))
				{
					Map("Z", "DEC.01", ref result);
					Map("+", "DEC.11", ref result);
					Map("95", "DEC.09", ref result);
				}
				var flowUnit = string.Empty;
				if (!new string[] { "BG", "BH", "BJ", "BR", "BS" }.Contains(powersupply.Substring(0, 2)))
				{
					flowUnit = GetErpAttributeValue("05.01", request.Parts);
					if (!string.IsNullOrWhiteSpace(flowUnit))
					{
						flowUnit = flowUnit.Substring(0, 1);
					}
					else
					{
						flowUnit = "E";
					}
					if (powersupply.StartsWith("X") && flowUnit == "E")
					{
						flowUnit = "V";
					}
					Map(flowUnit, "DEC.02", ref result);
				}
		
				if (!string.IsNullOrWhiteSpace(flowUnit))
				{
					string flowMetricValue = GetErpAttributeValue("05.01", request.Parts);
					if (!string.IsNullOrWhiteSpace(flowMetricValue))
					{
						flowMetricValue = flowMetricValue.Substring(1, 1);
						Map(flowMetricValue, "DEC.03", ref result);
					}
				}
				if (!string.IsNullOrWhiteSpace(flowUnit) || powersupply == "HM0")
				{
					Map(HandleVolumeFlowUnit(GetErpAttributeValue("08.07", request.Parts, true), false), "DEC.05", ref result);

					if (new[] { "M", "E", "U", "V" }.Contains(flowUnit) || powersupply == "HM0")
					{
						Map("08.01", request.Parts, "DEC.06", ref result, true);
						Map("08.03", request.Parts, "DEC.07", ref result, true);
					}
					else if (new[] { "S", "F" }.Contains(flowUnit))
					{
						Map("08.03", request.Parts, "DEC.08", ref result, true);
					}
					string resilience = GetErpAttributeValue("07.01", request.Parts);

					if (!string.IsNullOrWhiteSpace(resilience))
					{
						switch (resilience.ToUpperInvariant())
						{
							case "AUF":
								Map("NO", "DEC.10", ref result);
								break;
							case "ZU":
								Map("NC", "DEC.10", ref result);
								break;
							default:
								throw new InvalidOperationException("Unknown Resilience");
						}
					}
				}
			}
			return result;
		}
		/// <summary>
		/// TA-SILENZIO mapping. It writes 01.01 as DE02, has no 03.01 attribute, and otherwise
		/// follows the TVA supply and flow rules. As in Parse_DETVA, spring action is evaluated
		/// only inside the flow block.
		/// </summary>
		static Dictionary<string, string> Parse_DETA_S(IParserInput request)
		{
			//0: PFA-ID: Position
			//2-01: SIZE: 
			//5-01: FLOW_UNIT: Flow Measurement
			//6-01: DELEM-ID: Cladding
			//7-01: RESILIENCE_ID: Spring Action
			//8-05: FLOW_UNIT2_ID: Flow Rate m2

			Dictionary<string, string> result = new Dictionary<string, string>();

			Map("01.01", request.Parts, "DE02", ref result, "0");

			//Size mapping
			Map("02.01", request.Parts, "DE1.14", ref result, true);
			
			string powersupply = GetErpAttributeValue("04.01", request.Parts, true);
			//PowerSupply mapping
			Map(powersupply, "DE3", ref result);

			if (new[] { "PU1", "PV1", "PX1", "PY1" }.Contains(powersupply))
			{
				Map("A", "DEC.01", ref result);
				Map("+", "DEC.11", ref result);
				Map("10", "DEC.09", ref result);
			}
			else if (new[] { "BG", "BH", "BJ", "BR", "BS", "XE", "XF" }.Contains(powersupply.Substring(0, 2)))
			{
				Map("A", "DEC.01", ref result);
				Map("+", "DEC.11", ref result);
				Map("95", "DEC.09", ref result);
			}


			Map("5", "DEC.09A", ref result);
			Map("6", "DEC.09B", ref result);

			string flowUnit = string.Empty;
			if (!new string[] { "BG", "BH", "BJ", "BR", "BS" }.Contains(powersupply.Substring(0, 2)))
			{
				flowUnit = GetErpAttributeValue("05.01", request.Parts);
				if (!string.IsNullOrWhiteSpace(flowUnit))
				{
					flowUnit = flowUnit.Substring(0, 1);
				}
				else
				{
					flowUnit = "E";
				}
				if (powersupply.StartsWith("X") && flowUnit == "E")
				{
					flowUnit = "V";
				}
				Map(flowUnit, "DEC.02", ref result);
			}
		
			if (!string.IsNullOrWhiteSpace(flowUnit))
			{	string flowMetricValue = GetErpAttributeValue("05.01", request.Parts);
				if (!string.IsNullOrWhiteSpace(flowMetricValue))
				{
					flowMetricValue = flowMetricValue.Substring(1, 1);
					Map(flowMetricValue, "DEC.03", ref result);
				}
			}

			if (!string.IsNullOrWhiteSpace(flowUnit) || powersupply == "HM0")
			{
				Map(HandleVolumeFlowUnit(GetErpAttributeValue("08.07", request.Parts, true), false), "DEC.05", ref result);

				if (new[] { "M", "E", "U", "V" }.Contains(flowUnit) || powersupply == "HM0")
				{
					Map("08.01", request.Parts, "DEC.06", ref result, true);
					Map("08.03", request.Parts, "DEC.07", ref result, true);
				}
				else if (new[] { "S", "F" }.Contains(flowUnit))
				{
					Map("08.03", request.Parts, "DEC.08", ref result, true);
				}
				string resilience = GetErpAttributeValue("07.01", request.Parts);

				if (!string.IsNullOrWhiteSpace(resilience))
				{
					// This routine accepts the AUF and ZU spellings and also NO and NC as given,
					// mapping each to NO or NC; any other non-blank value throws.
					switch (resilience.ToUpperInvariant())
					{
						case "AUF":
							Map("NO", "DEC.10", ref result);
							break;
						case "ZU":
							Map("NC", "DEC.10", ref result);
							break;
						case "NO":
							Map("NO", "DEC.10", ref result);
							break;
						case "NC":
							Map("NC", "DEC.10", ref result);
							break;
						default:
							throw new InvalidOperationException("Unknown Resilience");
					}
				}
			}

			return result;

		}
		
		/// <summary>
		/// TZ-SILENZIO counterpart of Parse_DETA_S; the only difference is DEC.01 "Z" instead of
		/// "A".
		/// </summary>
		static Dictionary<string, string> Parse_DETZ_S(IParserInput request)
		{
		
			Dictionary<string, string> result = new Dictionary<string, string>();

			Map("01.01", request.Parts, "DE02", ref result, "0");

			//Size mapping
			Map("02.01", request.Parts, "DE1.14", ref result, true);
			
			string powersupply = GetErpAttributeValue("04.01", request.Parts, true);
			//PowerSupply mapping
			Map(powersupply, "DE3", ref result);

			if (new[] { "PU1", "PV1", "PX1", "PY1" }.Contains(powersupply))
			{
				Map("Z", "DEC.01", ref result);
				Map("+", "DEC.11", ref result);
				Map("10", "DEC.09", ref result);
			}
			else if (new[] { "BG", "BH", "BJ", "BR", "BS", "XE", "XF" }.Contains(powersupply.Substring(0, 2)))
			{
				Map("Z", "DEC.01", ref result);
				Map("+", "DEC.11", ref result);
				Map("95", "DEC.09", ref result);
			}


			Map("5", "DEC.09A", ref result);
			Map("6", "DEC.09B", ref result);

			string flowUnit = string.Empty;
			if (!new string[] { "BG", "BH", "BJ", "BR", "BS" }.Contains(powersupply.Substring(0, 2)))
			{
				flowUnit = GetErpAttributeValue("05.01", request.Parts);
				if (!string.IsNullOrWhiteSpace(flowUnit))
				{
					flowUnit = flowUnit.Substring(0, 1);
				}
				else
				{
					flowUnit = "E";
				}
				if (powersupply.StartsWith("X") && flowUnit == "E")
				{
					flowUnit = "V";
				}
				Map(flowUnit, "DEC.02", ref result);
			}
		
			if (!string.IsNullOrWhiteSpace(flowUnit))
			{	string flowMetricValue = GetErpAttributeValue("05.01", request.Parts);
				if (!string.IsNullOrWhiteSpace(flowMetricValue))
				{
					flowMetricValue = flowMetricValue.Substring(1, 1);
					Map(flowMetricValue, "DEC.03", ref result);
				}
			}

			if (!string.IsNullOrWhiteSpace(flowUnit) || powersupply == "HM0")
			{
				Map(HandleVolumeFlowUnit(GetErpAttributeValue("08.07", request.Parts, true), false), "DEC.05", ref result);

				if (new[] { "M", "E", "U", "V" }.Contains(flowUnit) || powersupply == "HM0")
				{
					Map("08.01", request.Parts, "DEC.06", ref result, true);
					Map("08.03", request.Parts, "DEC.07", ref result, true);
				}
				else if (new[] { "S", "F" }.Contains(flowUnit))
				{
					Map("08.03", request.Parts, "DEC.08", ref result, true);
				}
				string resilience = GetErpAttributeValue("07.01", request.Parts);

				if (!string.IsNullOrWhiteSpace(resilience))
				{
					switch (resilience.ToUpperInvariant())
					{
						case "AUF":
							Map("NO", "DEC.10", ref result);
							break;
						case "ZU":
							Map("NC", "DEC.10", ref result);
							break;
						case "NO":
							Map("NO", "DEC.10", ref result);
							break;
						case "NC":
							Map("NC", "DEC.10", ref result);
							break;
						default:
							throw new InvalidOperationException("Unknown Resilience");
					}
				}
			}

			return result;

		}
		/// <summary>
		/// TVM mapping without cladding. It writes 01.00 as DE08 and takes the flow type from 05.01
		/// with default "E", with no supply-based exclusion and no E to V change. The unit comes
		/// from 08.05 instead of 08.07. Two setpoint pairs are mapped, and spring action is read
		/// for every supply, accepting NO, NC, AUF and ZU.
		/// </summary>
		static Dictionary<string, string> Parse_DETVM(IParserInput request)
		{
			//0: PFA-ID: Position

			//0: FUNCTION

			//2-01: SIZE: 

			//3-01: LEITUNG

			//4-01: POW-SUPPLY-ID: PowerSupply

			//5-01: FLOW_UNIT: Flow Measurement

			//8-01: VOLUME_FLOW_MINIMUM: setpoint fan1 minimum
			//8-03: VOLUME_FLOW_MAXIMUM: setpoint fan1 maximum

			//8-02: VOLUME_FLOW_SETPOINT: setpoint fan2 minimum
			//8-04: SET_POINT_VALUE2_MAXIMUM: setpoint fan2 maximum

			//8-05: FLOW_UNIT2_ID: m2 units

			//6-01: DELEM-ID: Cladding
			//7-01: RESILIENCE_ID: Spring Action

			//0-01: FUNCTION
			//1-01: DISPLAY

		
			Dictionary<string, string> result = new Dictionary<string, string>();

			Map("02.01", request.Parts, "DE1.14", ref result, true);
		
			Map("01.00", request.Parts, "DE08", ref result, "0");
			Map("03.01", request.Parts, "DE2", ref result, "00");
		

			Map(GetErpAttributeValue("04.01", request.Parts, true), "DE3", ref result);

			//Flow measurement


			string flowUnit = string.Empty;
			flowUnit = GetErpAttributeValue("05.01", request.Parts);
			if (!string.IsNullOrWhiteSpace(flowUnit))
			{
				flowUnit = flowUnit.Substring(0, 1);
			}
			else
			{
				flowUnit = "E";
			}
			Map(flowUnit, "DEC.02", ref result);

			//DEC03
		

			string flowMetricValue = GetErpAttributeValue("05.01", request.Parts);
			if (!string.IsNullOrWhiteSpace(flowMetricValue))
			{
				flowMetricValue = flowMetricValue.Substring(1, 1);
				Map(flowMetricValue, "DEC.03", ref result);
			}
			// HandleVolumeFlowUnit is called with its default here, so an unrecognised 08.05 unit
			// becomes "M3/H" instead of throwing. A blank value leaves DEC.05 unset.
			string flowUnit2 = GetErpAttributeValue("08.05", request.Parts);
			if (!string.IsNullOrWhiteSpace(flowUnit2))
			{
				flowUnit2 = HandleVolumeFlowUnit(flowUnit2);
				Map(flowUnit2, "DEC.05", ref result);
			}

			// For M, E and U, parts 08.01 to 08.04 go to DEC.06, DEC.07, DEC.06C and DEC.06D; for
			// S and F, 08.02 and 08.04 go to DEC.08 and DEC.06F. Type V is not in either list
			// here, so it maps no setpoints.
			if (new[] { "M", "E", "U" }.Contains(flowUnit))
			{
				Map("08.01", request.Parts, "DEC.06", ref result, true);
				Map("08.02", request.Parts, "DEC.07", ref result, true);

				Map("08.03", request.Parts, "DEC.06C", ref result, true);
				Map("08.04", request.Parts, "DEC.06D", ref result, true);
			}
			else if (new[] { "S", "F" }.Contains(flowUnit))
			{
				Map("08.02", request.Parts, "DEC.08", ref result, true);
				Map("08.04", request.Parts, "DEC.06F", ref result, true);
			}



			Map("5", "DEC.09A", ref result);
			Map("6", "DEC.09B", ref result);
			string resilience = GetErpAttributeValue("07.01", request.Parts);
			if (!string.IsNullOrWhiteSpace(resilience))
			{
				switch (resilience.ToUpperInvariant())
				{
					case "NO":
						Map("NO", "DEC.10", ref result);
						break;
					case "NC":
						Map("NC", "DEC.10", ref result);
						break;
					case "AUF":
						Map("NO", "DEC.10", ref result);
						break;
					case "ZU":
						Map("NC", "DEC.10", ref result);
						break;
					default:
						throw new InvalidOperationException("Unknown Resilience");
				}
			}

			return result;

		}
		/// <summary>
		/// Cladded TVM routine; it writes the same attributes as Parse_DETVM.
		/// </summary>
		static Dictionary<string, string> Parse_DETVMD(IParserInput request)
		{
			//0: PFA-ID: Position

			//0: FUNCTION

			//2-01: SIZE: 

			//3-01: LEITUNG

			//4-01: POW-SUPPLY-ID: PowerSupply

			//5-01: FLOW_UNIT: Flow Measurement

			//8-01: VOLUME_FLOW_MINIMUM: setpoint fan1 minimum
			//8-03: VOLUME_FLOW_MAXIMUM: setpoint fan1 maximum

			//8-02: VOLUME_FLOW_SETPOINT: setpoint fan2 minimum
			//8-04: SET_POINT_VALUE2_MAXIMUM: setpoint fan2 maximum

			//8-05: FLOW_UNIT2_ID: m2 units

			//6-01: DELEM-ID: Cladding
			//7-01: RESILIENCE_ID: Spring Action

			//0-01: FUNCTION
			//1-01: DISPLAY

		
			Dictionary<string, string> result = new Dictionary<string, string>();

			Map("02.01", request.Parts, "DE1.14", ref result, true);
		
			Map("01.00", request.Parts, "DE08", ref result, "0");
			Map("03.01", request.Parts, "DE2", ref result, "00");
		

			Map(GetErpAttributeValue("04.01", request.Parts, true), "DE3", ref result);

			//Flow measurement


			string flowUnit = string.Empty;
			flowUnit = GetErpAttributeValue("05.01", request.Parts);
			if (!string.IsNullOrWhiteSpace(flowUnit))
			{
				flowUnit = flowUnit.Substring(0, 1);
			}
			else
			{
				flowUnit = "E";
			}
			Map(flowUnit, "DEC.02", ref result);

			//DEC03
		

			string flowMetricValue = GetErpAttributeValue("05.01", request.Parts);
			if (!string.IsNullOrWhiteSpace(flowMetricValue))
			{
				flowMetricValue = flowMetricValue.Substring(1, 1);
				Map(flowMetricValue, "DEC.03", ref result);
			}
			string flowUnit2 = GetErpAttributeValue("08.05", request.Parts);
			if (!string.IsNullOrWhiteSpace(flowUnit2))
			{
				flowUnit2 = HandleVolumeFlowUnit(flowUnit2);
				Map(flowUnit2, "DEC.05", ref result);
			}

			if (new[] { "M", "E", "U" }.Contains(flowUnit))
			{
				Map("08.01", request.Parts, "DEC.06", ref result, true);
				Map("08.02", request.Parts, "DEC.07", ref result, true);

				Map("08.03", request.Parts, "DEC.06C", ref result, true);
				Map("08.04", request.Parts, "DEC.06D", ref result, true);
			}
			else if (new[] { "S", "F" }.Contains(flowUnit))
			{
				Map("08.02", request.Parts, "DEC.08", ref result, true);
				Map("08.04", request.Parts, "DEC.06F", ref result, true);
			}



			Map("5", "DEC.09A", ref result);
			Map("6", "DEC.09B", ref result);
			string resilience = GetErpAttributeValue("07.01", request.Parts);
			if (!string.IsNullOrWhiteSpace(resilience))
			{
				switch (resilience.ToUpperInvariant())
				{
					case "NO":
						Map("NO", "DEC.10", ref result);
						break;
					case "NC":
						Map("NC", "DEC.10", ref result);
						break;
					case "AUF":
						Map("NO", "DEC.10", ref result);
						break;
					case "ZU":
						Map("NC", "DEC.10", ref result);
						break;
					default:
						throw new InvalidOperationException("Unknown Resilience");
				}
			}

			return result;

		}
		/// <summary>
		/// EN mapping. DE01 is "ENEX" for EN-EX and "EN" otherwise, and sizes go through MapSizes
		/// into DE1.10 and DE1.11. The EX variant skips the supply, unit and setpoints.
		/// </summary>
		static Dictionary<string, string> Parse_DEEN(IParserInput request)
		{
			// SIZE: 02.01 => 10 , 11 = DE 1.10, DE 1.11
			Dictionary<string, string> result = new Dictionary<string, string>();

			bool isEndEx = request.Serie.Trim().ToUpperInvariant() == "EN-EX";
			Map(isEndEx ? "ENEX" : "EN", "DE01", ref result);
			Map("01.02", request.Parts, "DE05", ref result, "ST");
            
			MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11" }, ref result);
			if (!isEndEx)
			{
				Map("04.01", request.Parts, "DE3", ref result, "000");
				// false is passed, so an unknown 08.07 unit throws.
				Map(HandleVolumeFlowUnit(GetErpAttributeValue("08.07", request.Parts, true), false), "DEC.05", ref result);
				Map("08.01", request.Parts, "DEC.06", ref result, true);
				Map("08.03", request.Parts, "DEC.07", ref result, true);
			}
			return result;
		}
		/// <summary>
		/// Cladded EN routine: it writes DE01 "END" or "ENDEX" and otherwise matches Parse_DEEN.
		/// </summary>
		static Dictionary<string, string> Parse_DEEND(IParserInput request)
		{
			// SIZE: 02.01 => 10 , 11 = DE 1.10, DE 1.11
			Dictionary<string, string> result = new Dictionary<string, string>();

			bool isEndEx = request.Serie.Trim().ToUpperInvariant() == "EN-EX";
			Map(isEndEx ? "ENDEX" : "END", "DE01", ref result);
			Map("01.02", request.Parts, "DE05", ref result, "ST");
            
			MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11" }, ref result);
			if (!isEndEx)
			{
				Map("04.01", request.Parts, "DE3", ref result, "000");
				Map(HandleVolumeFlowUnit(GetErpAttributeValue("08.07", request.Parts, true), false), "DEC.05", ref result);
				Map("08.01", request.Parts, "DEC.06", ref result, true);
				Map("08.03", request.Parts, "DEC.07", ref result, true);
			}
			return result;
		}

		/// <summary>
		/// RN and RN-EX without cladding. DE01 is "RN" or "RNEX", and 01.02, 01.03, 02.01 and 03.01
		/// are always written. Supply, unit and setpoints are written only for plain RN.
		/// </summary>
		static Dictionary<string, string> Parse_DERN(IParserInput request)
		{
			Dictionary<string, string> result = new Dictionary<string, string>();

			bool isRnsex = request.Serie.Trim().ToUpperInvariant() == "RN-EX";
			Map(isRnsex ? "RNEX" : "RN", "DE01", ref result);

			Map("01.02", request.Parts, "DE05", ref result, "ST");
			Map("01.03", request.Parts, "DE06", ref result, "00");

			Map("02.01", request.Parts, "DE1.14", ref result, true);
			Map("03.01", request.Parts, "DE2", ref result, "00");
			if (!isRnsex)
			{
				Map("04.01", request.Parts, "DE3", ref result, "000");
				Map(HandleVolumeFlowUnit(GetErpAttributeValue("08.07", request.Parts, true), false), "DEC.05", ref result);
				Map("08.01", request.Parts, "DEC.06", ref result, true);
				Map("08.03", request.Parts, "DEC.07", ref result, true);
			}
			return result;
		}
		/// <summary>
		/// Cladded RN routine with DE01 "RND" or "RNDEX"; otherwise the same as Parse_DERN.
		/// </summary>
		static Dictionary<string, string> Parse_DERND(IParserInput request)
		{
			Dictionary<string, string> result = new Dictionary<string, string>();

			bool isRnsex = request.Serie.Trim().ToUpperInvariant() == "RN-EX";
			Map(isRnsex ? "RNDEX" : "RND", "DE01", ref result);

			Map("01.02", request.Parts, "DE05", ref result, "ST");
			Map("01.03", request.Parts, "DE06", ref result, "00");

			Map("02.01", request.Parts, "DE1.14", ref result, true);
			Map("03.01", request.Parts, "DE2", ref result, "00");
			if (!isRnsex)
			{
				Map("04.01", request.Parts, "DE3", ref result, "000");
				Map(HandleVolumeFlowUnit(GetErpAttributeValue("08.07", request.Parts, true), false), "DEC.05", ref result);
				Map("08.01", request.Parts, "DEC.06", ref result, true);
				Map("08.03", request.Parts, "DEC.07", ref result, true);
			}
			return result;
		}


		/// <summary>
		/// RNS writes only the four base attributes, with no DE01, supply or flow value.
		/// </summary>
		static Dictionary<string, string> Parse_DERNS(IParserInput request)
		{
			Dictionary<string, string> result = new Dictionary<string, string>();

			Map("01.02", request.Parts, "DE05", ref result, "ST");
			Map("01.03", request.Parts, "DE06", ref result, "00");

			Map("02.01", request.Parts, "DE1.14", ref result, true);
			Map("03.01", request.Parts, "DE2", ref result, "00");
	
			return result;

		}

		/// <summary>
		/// VFL writes just DE1.14 from 02.01.
		/// </summary>
		static Dictionary<string, string> Parse_DEVFL(IParserInput request)
		{
			//EVFL 50  -> Special Article -> DECENTDR04 => 10  DECENTDR02 (ST), DECENTDR03 (0), DECENTS14 (50)
			// Parts[0] => line type
			// Parts[2] => size

			Dictionary<string, string> result = new Dictionary<string, string>();

			Map("02.01", request.Parts, "DE1.14", ref result, true);
			return result;

		}

		/// <summary>
		/// VFC writes DE1.14 from 02.01 and DE3 from 04.01.
		/// </summary>
		static Dictionary<string, string> Parse_DEVFC(IParserInput request)
		{
			//EVFC 50  -> Special Article -> DECENTDR04 => 10  DECENTDR02 (ST), DECENTDR03 (0), DECENTS14 (50)
			// Parts[0] => line type
			// Parts[2] => size

			Dictionary<string, string> result = new Dictionary<string, string>();
        
		
			Map("02.01", request.Parts, "DE1.14", ref result, true);
			Map("04.01", request.Parts, "DE3", ref result, "0");
			return result;

		}

		/// <summary>
		/// VFR writes DE05, DE1.14 and DE3.
		/// </summary>
		static Dictionary<string, string> Parse_DEVFR(IParserInput request)
		{
			//EVFR 50x100  -> Special Article -> DECENTDR04 => 10  DECENTDR02 (ST), DECENTDR03 (0), DECENTS14 (50)
			// Parts[0] => line type


			Dictionary<string, string> result = new Dictionary<string, string>();

			Map("01.02", request.Parts, "DE05", ref result, "ST");

			Map("02.01", request.Parts, "DE1.14", ref result, true);
            Map("04.01", request.Parts, "DE3", ref result, "0");
			return result;

		}
		/// <summary>
		/// VME-VARI splits sizes with MapSizes into DE1.10 and DE1.11, like the TVJ and TVT
		/// routines, and adds DE05 and DE3.
		/// </summary>
		static Dictionary<string, string> Parse_DEVME(IParserInput request)
		{
			//VME-DS1000x1200-01L  -> Special Article -> DECENTDR04 => 10  DECENTDR02 (ST), DECENTDR03 (0), DECENTS14 (50)
			// Parts[0] => line type
			// Parts[1] => INDIVIDUAL OR COMPLETE
			// Parts[2] => size
			Dictionary<string, string> result = new Dictionary<string, string>();

			Map("01.02", request.Parts, "DE05", ref result, "ST");

			MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11" }, ref result);
			Map("04.01", request.Parts, "DE3", ref result, "0");
			return result;

		}
		/// <summary>
		/// VMR-VARI writes the four base attributes and DE3, with no DEC control values.
		/// </summary>
		static Dictionary<string, string> Parse_DEVMR(IParserInput request)
		{
			Dictionary<string, string> result = new Dictionary<string, string>();

			Map("01.02", request.Parts, "DE05", ref result, "ST");
			Map("01.03", request.Parts, "DE06", ref result, "00");

			Map("02.01", request.Parts, "DE1.14", ref result, true);
			Map("03.01", request.Parts, "DE2", ref result, "00");
			Map("04.01", request.Parts, "DE3", ref result, "0");
			return result;
		}
		/// <summary>
		/// AK mapping: the four base attributes, the 04.01 supply as DE3, and DEC.10 from 07.01,
		/// where only ZU and AUF are accepted, case-insensitively, and a blank value writes
		/// nothing.
		/// </summary>
		static Dictionary<string, string> Parse_DEAK(IParserInput request)
		{
			Dictionary<string, string> result = new Dictionary<string, string>();

			Map("01.02", request.Parts, "DE05", ref result, "ST");
			Map("01.03", request.Parts, "DE06", ref result, "00");

			Map("02.01", request.Parts, "DE1.14", ref result, true);
			Map("03.01", request.Parts, "DE2", ref result, "00");
			Map("04.01", request.Parts, "DE3", ref result, true);


			// Mapeo Spring Return Action
			string resilience = GetErpAttributeValue("07.01", request.Parts);

			if (!string.IsNullOrWhiteSpace(resilience))
			{
				switch (resilience.ToUpperInvariant())
				{
					case "ZU":
						Map("NC", "DEC.10", ref result);
						break;
					case "AUF":
						Map("NO", "DEC.10", ref result);
						break;
					default:
						throw new InvalidOperationException("Unknown Resilience");
				}
			}

			return result;

		}
		/// <summary>
		/// AK-EX writes DE05, size and supply, but no 01.03 or 03.01 values. Spring action follows
		/// the same rule as Parse_DEAK.
		/// </summary>
		static Dictionary<string, string> Parse_DEAK_EX(IParserInput request)
		{
			Dictionary<string, string> result = new Dictionary<string, string>();


			Map("01.02", request.Parts, "DE05", ref result, "ST");

			Map("02.01", request.Parts, "DE1.14", ref result, true);
			Map("04.01", request.Parts, "DE3", ref result, true);


			// Mapeo Spring Return Action
			string resilience = GetErpAttributeValue("07.01", request.Parts);

			if (!string.IsNullOrWhiteSpace(resilience))
			{
				switch (resilience.ToUpperInvariant())
				{
					case "ZU":
						Map("NC", "DEC.10", ref result);
						break;
					case "AUF":
						Map("NO", "DEC.10", ref result);
						break;
					default:
						throw new InvalidOperationException("Unknown Resilience");
				}
			}
			return result;

		}
		/// <summary>
		/// AKK writes 01.03, size, 03.01 and supply, with no 01.02, then applies the same spring
		/// action rule.
		/// </summary>
		static Dictionary<string, string> Parse_DEAKK(IParserInput request)
		{
			Dictionary<string, string> result = new Dictionary<string, string>();

			Map("01.03", request.Parts, "DE06", ref result, "00");

			Map("02.01", request.Parts, "DE1.14", ref result, true);
			Map("03.01", request.Parts, "DE2", ref result, "00");
			Map("04.01", request.Parts, "DE3", ref result, true);


			// Mapeo Spring Return Action
			string resilience = GetErpAttributeValue("07.01", request.Parts);

			if (!string.IsNullOrWhiteSpace(resilience))
			{
				switch (resilience.ToUpperInvariant())
				{
					case "ZU":
						Map("NC", "DEC.10", ref result);
						break;
					case "AUF":
						Map("NO", "DEC.10", ref result);
						break;
					default:
						throw new InvalidOperationException("Unknown Resilience");
				}
			}
			return result;

		}

		#endregion


        #region helper methods

        /// <summary>
        /// Handles the volume flow unit.
        /// </summary>
        /// <param name="unit">The unit.</param>
        /// <param name="useDefault">if set to <c>true</c> [use default].</param>
        /// <returns></returns>
        /// <exception cref="InvalidOperationException"></exception>
        private static string HandleVolumeFlowUnit(string unit, bool useDefault = true)
        {
            // Matching works on the upper-cased text. "m³/h", "m3/h" and any value starting with M
            // and ending with "/H" give "M3/H", and "l/s" gives "L/S". Anything else, for example
            // "cfm", becomes "M3/H" when useDefault is true and throws InvalidOperationException
            // when it is false. A null unit throws NullReferenceException before any test.
            string volumeFlowUnit = unit.ToUpperInvariant();
            if (volumeFlowUnit == "M³/H" || (volumeFlowUnit.StartsWith("M") && volumeFlowUnit.EndsWith("/H")))
            {
                return "M3/H";
            }
            else if (volumeFlowUnit == "L/S")
            {
                return "L/S";
            }
            else
            {
                if (useDefault) return "M3/H";
                throw new InvalidOperationException(string.Format("Can't parse unit '{0}'!", unit));
            }
        }
        /// <summary>
        /// Parses the TVR lab.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns></returns>
        /// <exception cref="System.Exception">MAPPING</exception>
        private static Dictionary<string, string> ParseTVRLab(IParserInput request)
        {
			// parts are parsed and transformed to ERP attributes
            var result = new Dictionary<string, string>();

            // TVR-LAB mapping. The four base attributes go through PerformStandardMapping, so a
            // missing key throws "MAPPING", and an empty value takes the given default or throws
            // "NODEFAULTPROVIDED" (02.01 has no default). DEC.05 is fixed to "L/S". A non-empty
            // 04.01 selects ParseEasylab, otherwise a non-empty 04.02 selects ParseTCULONII, and
            // with neither the request throws "MAPPING".
            PerformStandardMapping("01.02", request.Parts, "DE05", ref result, "ST");
			PerformStandardMapping("01.03", request.Parts, "DE06", ref result, "00");
			PerformStandardMapping("02.01", request.Parts, "DE1.14", ref result);
			PerformStandardMapping("03.01", request.Parts, "DE2", ref result, "00");

            // Added before the controller helpers; neither helper writes DEC.05, so Dictionary.Add
            // meets no duplicate key.
            result.Add("DEC.05", "L/S");
            if (request.Parts.ContainsKey("04.01") && !string.IsNullOrEmpty(request.Parts["04.01"]))
            {
				// this seems to be the easylab format
                result.Add("DE3", request.Parts["04.01"]);
                // The helpers add to the same dictionary through ref, and their return values are
                // not used.
                ParseEasylab(request, ref result);
            }
            else if (request.Parts.ContainsKey("04.02") && !string.IsNullOrEmpty(request.Parts["04.02"]))
            {
				// this seems to be the TCULONII format
                result.Add("DE3", request.Parts["04.02"]);
                ParseTCULONII(request, ref result);
            }
            else
            {
                throw new Exception("MAPPING");
            }

            return result;
        }

        /// <summary>
        /// Parses the TVRK lab.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns></returns>
        /// <exception cref="System.Exception">MAPPING</exception>
        private static Dictionary<string, string> ParseTVRKLab(IParserInput request)
        {
			// parts are parsed and transformed to ERP attributes
            var result = new Dictionary<string, string>();

            // Like ParseTVRLab, but without 01.02, and with DEC.05 fixed to "M3/H" instead of
            // "L/S".
            PerformStandardMapping("01.03", request.Parts, "DE06", ref result, "00");
            PerformStandardMapping("02.01", request.Parts, "DE1.14", ref result);
            PerformStandardMapping("03.01", request.Parts, "DE2", ref result, "00");

            result.Add("DEC.05", "M3/H");

            // check @04.01(EASY-Box) & @04.02(TCL 0 - 10V)
            // if @04.01 is not empty then
            if (request.Parts.ContainsKey("04.01") && !string.IsNullOrEmpty(request.Parts["04.01"]))
            {
				// this seems to be the easylab format
                result.Add("DE3", request.Parts["04.01"]);
                ParseEasylab(request, ref result);
            }
            else if (request.Parts.ContainsKey("04.02") && !string.IsNullOrEmpty(request.Parts["04.02"]))
            {
				// this seems to be the TCULONII format
                result.Add("DE3", request.Parts["04.02"]);
                ParseTCULONII(request, ref result);
            }
            else
            {
                throw new Exception("MAPPING");
            }

            return result;
        }

        /// <summary>
        /// Parses the TVJ/TVT lab.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns></returns>
        /// <exception cref="System.Exception">MAPPING</exception>
        private static Dictionary<string, string> ParseTVJTVTLab(IParserInput request)
        {
			// parts are parsed and transformed to ERP attributes
            var result = new Dictionary<string, string>();

            PerformStandardMapping("01.02", request.Parts, "DE05", ref result, "ST");

            if (request.Parts.ContainsKey("02.01") && !string.IsNullOrEmpty(request.Parts["02.01"]))
            {
                // Size must be given as width x height, and upper-casing first lets a lowercase x
                // work. For example, "300x200" gives DE1.10 "300" and DE1.11 "200", while "300"
                // alone throws "MAPPING".
                string[] sizeParts = request.Parts["02.01"].ToUpperInvariant().Split('X');
                if (sizeParts.Count() == 2)
                {
                    result.Add("DE1.10", sizeParts[0]);
                    result.Add("DE1.11", sizeParts[1]);
                }
                else
                {
                    throw new Exception("MAPPING");
                }
            }
            else
            {
                throw new Exception("MAPPING");
            }

            result.Add("DEC.05", "L/S");
            if (request.Parts.ContainsKey("04.01") && !string.IsNullOrEmpty(request.Parts["04.01"]))
            {
                result.Add("DE3", request.Parts["04.01"]);
                ParseEasylab(request, ref result);
            }
            else if (request.Parts.ContainsKey("04.02") && !string.IsNullOrEmpty(request.Parts["04.02"]))
            {
                result.Add("DE3", request.Parts["04.02"]);
                ParseTCULONII(request, ref result);
            }
            else
            {
                throw new Exception("MAPPING");
            }
            return result;
        }

        /// <summary>
        /// Parses the TVA/TVZ lab.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns></returns>
        /// <exception cref="System.Exception">MAPPING</exception>
        private static Dictionary<string, string> ParseTVATVZLab(IParserInput request)
        {
			// parts are parsed and transformed to ERP attributes
            var result = new Dictionary<string, string>();

            // The TVA and TVZ LAB series write only size, 03.01 and the fixed DEC.05 before the
            // controller helper.
            PerformStandardMapping("02.01", request.Parts, "DE1.14", ref result);
            PerformStandardMapping("03.01", request.Parts, "DE2", ref result, "00");
            result.Add("DEC.05", "L/S");
            if (request.Parts.ContainsKey("04.01") && !string.IsNullOrEmpty(request.Parts["04.01"]))
            {
                result.Add("DE3", request.Parts["04.01"]);
                ParseEasylab(request, ref result);
            }
            else if (request.Parts.ContainsKey("04.02") && !string.IsNullOrEmpty(request.Parts["04.02"]))
            {
                result.Add("DE3", request.Parts["04.02"]);
                ParseTCULONII(request, ref result);
            }
            else
            {
                throw new Exception("MAPPING");
            }
            return result;
        }

        /// <summary>
        /// Parses the TVLK lab.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns></returns>
        /// <exception cref="System.Exception">MAPPING</exception>
        private static Dictionary<string, string> ParseTVLKLab(IParserInput request)
        {
			// parts are parsed and transformed to ERP attributes
            var result = new Dictionary<string, string>();
            // TVLK-LAB mapping. Size is split on '-' into DE1.14 and DE1.25 as in Parse_DETVLK.
            // DEC.05 comes from 08.07 only when that part is present, and the controller helper is
            // chosen by 04.01 or 04.02.
            PerformStandardMapping("01.03", request.Parts, "DE06", ref result, "00");

            if (request.Parts.ContainsKey("02.01") && !string.IsNullOrEmpty(request.Parts["02.01"]))
            {
                string[] sizeParts = request.Parts["02.01"].ToUpperInvariant().Split('-');
                if (sizeParts.Count() == 2)
                {
                    result.Add("DE1.14", sizeParts[0]);
                    result.Add("DE1.25", sizeParts[1]);
                }
                else
                {
                    throw new Exception("MAPPING");
                }
            }
            else
            {
                throw new Exception("MAPPING");
            }

            PerformStandardMapping("03.01", request.Parts, "DE2", ref result, "00");

            if (request.Parts.ContainsKey("08.07") && !string.IsNullOrEmpty(request.Parts["08.07"]))
            {
                string temp = request.Parts["08.07"].ToUpperInvariant();
                // HandleVolumeFlowUnit upper-cases the text again and, with its default argument,
                // never throws for non-null text, so unknown units become "M3/H".
                temp = HandleVolumeFlowUnit(temp);
                result.Add("DEC.05", temp);
            }
            if (request.Parts.ContainsKey("04.01") && !string.IsNullOrEmpty(request.Parts["04.01"]))
            {
                result.Add("DE3", request.Parts["04.01"]);
                ParseEasylab(request, ref result);
            }
            else if (request.Parts.ContainsKey("04.02") && !string.IsNullOrEmpty(request.Parts["04.02"]))
            {
                result.Add("DE3", request.Parts["04.02"]);
                ParseTCULONII(request, ref result);
            }
            else
            {
                throw new Exception("MAPPING");
            }
            return result;
        }
        /// <summary>
        /// Parses the VMLK lab.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns></returns>
        /// <exception cref="System.Exception">MAPPING</exception>
        private static Dictionary<string, string> ParseVMLKLab(IParserInput request)
        {
			// parts are parsed and transformed to ERP attributes
            var result = new Dictionary<string, string>();
            // VMLK-LAB follows the same steps as ParseTVLKLab.
            PerformStandardMapping("01.03", request.Parts, "DE06", ref result, "00");

            if (request.Parts.ContainsKey("02.01") && !string.IsNullOrEmpty(request.Parts["02.01"]))
            {
                string[] sizeParts = request.Parts["02.01"].ToUpperInvariant().Split('-');
                if (sizeParts.Count() == 2)
                {
                    result.Add("DE1.14", sizeParts[0]);
                    result.Add("DE1.25", sizeParts[1]);
                }
                else
                {
                    throw new Exception("MAPPING");
                }
            }
            else
            {
                throw new Exception("MAPPING");
            }

            PerformStandardMapping("03.01", request.Parts, "DE2", ref result, "00");

            if (request.Parts.ContainsKey("08.07") && !string.IsNullOrEmpty(request.Parts["08.07"]))
            {
                string temp = request.Parts["08.07"].ToUpperInvariant();
                temp = HandleVolumeFlowUnit(temp);
                result.Add("DEC.05", temp);
            }
            if (request.Parts.ContainsKey("04.01") && !string.IsNullOrEmpty(request.Parts["04.01"]))
            {
                result.Add("DE3", request.Parts["04.01"]);
                ParseEasylab(request, ref result);
            }
            else if (request.Parts.ContainsKey("04.02") && !string.IsNullOrEmpty(request.Parts["04.02"]))
            {
                result.Add("DE3", request.Parts["04.02"]);
                ParseTCULONII(request, ref result);
            }
            else
            {
                throw new Exception("MAPPING");
            }
            return result;
        }
        /// <summary>
        /// Parses the TAM lab.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns></returns>
        private static Dictionary<string, string> ParseTAMLab(IParserInput request)
        {
			// parts are parsed and transformed to ERP attributes
            var result = new Dictionary<string, string>();
            // TAM-LAB writes no DE3 and no size. It writes a fixed DEC.05 "L/S", the aggregated
            // 06.* values as DEC.20 and, if non-empty, 07.01 as DEC.21. No controller helper is
            // called.
            result.Add("DEC.05", "L/S");

            // Values of all 06.* keys are ordered by key, so the concatenation follows 06.01,
            // 06.02 and so on regardless of dictionary order.
            var measurement = request
                .Parts
                .Where(mappingData => mappingData.Key.StartsWith("06."))
                .OrderBy(mappingData => mappingData.Key)
                .Select(mappingData => mappingData.Value);

            var aggregatedMeasurement = string.Empty;
            // The Count check avoids calling Aggregate on an empty sequence, which throws
            // InvalidOperationException.
            if (measurement.Count() > 0)
            {
                // The values are concatenated and leading and trailing spaces and dashes are
                // stripped; for example, "-A" and "B-" give "AB". An empty result is stored as
                // "-".
                aggregatedMeasurement = measurement.Aggregate((current, aggregate) => current + aggregate).Trim(new[] { ' ', '-' });
            }
            result.Add("DEC.20", string.IsNullOrEmpty(aggregatedMeasurement) ? "-" : aggregatedMeasurement);

            if (request.Parts.ContainsKey("07.01") && !string.IsNullOrEmpty(request.Parts["07.01"]))
            {
                result.Add("DEC.21", request.Parts["07.01"]);
            }


            return result;
        }

        /// <summary>
        /// Parses the TA/TZ silenzio lab.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns></returns>
        /// <exception cref="System.Exception">MAPPING</exception>
        private static Dictionary<string, string> ParseTATZSilenzioLab(IParserInput request)
        {
			// parts are parsed and transformed to ERP attributes
            var result = new Dictionary<string, string>();
            // Uses the inherited Map here rather than PerformStandardMapping, then fixes DEC.05 to
            // "L/S" before choosing the controller helper.
            Map("01.01", request.Parts, "DE02", ref result, "0");
            Map("02.01", request.Parts, "DE1.14", ref result, true);

            result.Add("DEC.05", "L/S");
            if (request.Parts.ContainsKey("04.01") && !string.IsNullOrEmpty(request.Parts["04.01"]))
            {
                result.Add("DE3", request.Parts["04.01"]);
                ParseEasylab(request, ref result);
            }
            else if (request.Parts.ContainsKey("04.02") && !string.IsNullOrEmpty(request.Parts["04.02"]))
            {
                result.Add("DE3", request.Parts["04.02"]);
                ParseTCULONII(request, ref result);
            }
            else
            {
                throw new Exception("MAPPING");
            }
            return result;
        }


        /// <summary>
        /// Parses the FMS lab.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns></returns>
        private static Dictionary<string, string> ParseFMSLab(IParserInput request)
        {
			// parts are parsed and transformed to ERP attributes
            var result = new Dictionary<string, string>();

            // FMS-LAB writes 01.01 as DE02 and builds DE3 by concatenating 06.08, 06.04, 06.06 and
            // 06.07 in that order. For example, "A", "B", "" and "C" give "ABC", and all empty
            // gives "0". No controller helper is called.
            Map("01.01", request.Parts, "DE02", ref result, true);

            var value1 = GetErpAttributeValue("06.08", request.Parts, string.Empty);
            var value2 = GetErpAttributeValue("06.04", request.Parts, string.Empty);
            var massStreamAttribute2 = GetErpAttributeValue("06.06", request.Parts, string.Empty);
            var massStreamAttribute3 = GetErpAttributeValue("06.07", request.Parts, string.Empty);

            var processedOutput = value1 + value2 + massStreamAttribute2 + massStreamAttribute3;
            if (string.IsNullOrEmpty(processedOutput))
            {
                processedOutput = "0";
            }
            Map(processedOutput, "DE3", ref result);
            return result;
        }
        /// <summary>
        /// Parses the VMRK lab.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns></returns>
        /// <exception cref="System.Exception">MAPPING</exception>
        private static Dictionary<string, string> ParseVMRKLab(IParserInput request)
        {
			// parts are parsed and transformed to ERP attributes
            var result = new Dictionary<string, string>();

            // VMRK-LAB uses Map for three base attributes, an optional DEC.05 from 08.07, and then
            // the controller helper chosen by 04.01 or 04.02.
            Map("01.03", request.Parts, "DE06", ref result, "00");
            Map("02.01", request.Parts, "DE1.14", ref result, true);
            Map("03.01", request.Parts, "DE2", ref result, "00");

            if (request.Parts.ContainsKey("08.07") && !string.IsNullOrEmpty(request.Parts["08.07"]))
            {
                string temp = request.Parts["08.07"].ToUpperInvariant();
                temp = HandleVolumeFlowUnit(temp);
                result.Add("DEC.05", temp);
            }

            // check @04.01 na @04.02
            // if @04.01 is not empty then
            if (request.Parts.ContainsKey("04.01") && !string.IsNullOrEmpty(request.Parts["04.01"]))
            {
                result.Add("DE3", request.Parts["04.01"]);
                ParseEasylab(request, ref result);
            }
            else if (request.Parts.ContainsKey("04.02") && !string.IsNullOrEmpty(request.Parts["04.02"]))
            {
                result.Add("DE3", request.Parts["04.02"]);
                ParseTCULONII(request, ref result);
            }
            else
            {
                throw new Exception("MAPPING");
            }

            return result;
        }

        /// <summary>
        /// Parses the VMR lab.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns></returns>
        /// <exception cref="System.Exception">MAPPING</exception>
        private static Dictionary<string, string> ParseVMRLab(IParserInput request)
        {
			// parts are parsed and transformed to ERP attributes
            var result = new Dictionary<string, string>();

            // Same steps as ParseVMRKLab, plus DE05 from 01.02.
            Map("01.02", request.Parts, "DE05", ref result, "ST");
            Map("01.03", request.Parts, "DE06", ref result, "00");
            Map("02.01", request.Parts, "DE1.14", ref result, true);
            Map("03.01", request.Parts, "DE2", ref result, "00");

            if (request.Parts.ContainsKey("08.07") && !string.IsNullOrEmpty(request.Parts["08.07"]))
            {
                string temp = request.Parts["08.07"].ToUpperInvariant();
                temp = HandleVolumeFlowUnit(temp);
                result.Add("DEC.05", temp);
            }

            // check @04.01 na @04.02
            // if @04.01 is not empty then
            if (request.Parts.ContainsKey("04.01") && !string.IsNullOrEmpty(request.Parts["04.01"]))
            {
                result.Add("DE3", request.Parts["04.01"]);
                ParseEasylab(request, ref result);
            }
            else if (request.Parts.ContainsKey("04.02") && !string.IsNullOrEmpty(request.Parts["04.02"]))
            {
                result.Add("DE3", request.Parts["04.02"]);
                ParseTCULONII(request, ref result);
            }
            else
            {
                throw new Exception("MAPPING");
            }

            return result;
        }
        /// <summary>
        /// Parses the VME lab.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns></returns>
        /// <exception cref="System.Exception">MAPPING</exception>
        private static Dictionary<string, string> ParseVMELab(IParserInput request)
        {
			// parts are parsed and transformed to ERP attributes
            var result = new Dictionary<string, string>();

            // Sizes go through MapSizes into DE1.10 and DE1.11; otherwise the DEC.05 and
            // controller steps are the same as in ParseVMRLab.
            Map("01.02", request.Parts, "DE05", ref result, "ST");

            MapSizes("02.01", request.Parts, new List<string>() { "DE1.10", "DE1.11" }, ref result);

            if (request.Parts.ContainsKey("08.07") && !string.IsNullOrEmpty(request.Parts["08.07"]))
            {
                string temp = request.Parts["08.07"].ToUpperInvariant();
                temp = HandleVolumeFlowUnit(temp);
                result.Add("DEC.05", temp);
            }
            if (request.Parts.ContainsKey("04.01") && !string.IsNullOrEmpty(request.Parts["04.01"]))
            {
                result.Add("DE3", request.Parts["04.01"]);
                ParseEasylab(request, ref result);
            }
            else if (request.Parts.ContainsKey("04.02") && !string.IsNullOrEmpty(request.Parts["04.02"]))
            {
                result.Add("DE3", request.Parts["04.02"]);
                ParseTCULONII(request, ref result);
            }
            else
            {
                throw new Exception("MAPPING");
            }
            return result;
        }

        /// <summary>
        /// Parses the tcu/lon II.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <param name="result">The result.</param>
        /// <returns></returns>
        /// <exception cref="System.Exception">MAPPING</exception>
        /// <exception cref="System.NotImplementedException"></exception>
        private static Dictionary<string, string> ParseTCULONII(IParserInput request, ref Dictionary<string, string> result)
        {
            // on commonalities: BAC-3793
            if (request.IsBuildDateGreaterThan2_3_13 == null || !request.IsBuildDateGreaterThan2_3_13.Value)
            {
                // Controller path for requests with part 04.02 set. It works only when
                // IsBuildDateGreaterThan2_3_13 is true; a null or false flag throws here, and
                // Parse wraps that in ParserException. DEC.02 comes from the first of 05.01 and
                // 05.02 that holds a value, and DEC.09 is fixed to "100".
                throw new NotImplementedException();
            }

			// 05.01 Volumeflow Unit
			// 05.02 Volumeflow Unit
            PerformAlternativeMapping(new List<string> { "05.01", "05.02" }, request.Parts, "DEC.02", ref result);

			// BAC-3637
			// 08.07 Volumeflow Rate Unit Total
            List<string> volumeFlow = request.Parts.Where(entry => entry.Key.StartsWith("08.")).Select(entry => entry.Value).ToList();

            // The 08.* values are taken in dictionary enumeration order, not sorted like the 06.*
            // values. Only the first one is used, and it is written to both keys.
            if (volumeFlow != null && volumeFlow.Count() > 0)
            {
                result.Add("DEC.06A", volumeFlow[0]);
                result.Add("DEC.06D", volumeFlow[0]);
            }

            result.Add("DEC.09", "100");

            // Returns the same dictionary it received; callers use the ref argument instead.
            return result;
        }

        /// <summary>
        /// Parses the easylab.
        /// </summary>
        /// <param name="request">The request.</param>
        /// <returns></returns>
        private static Dictionary<string, string> ParseEasylab(IParserInput request, ref Dictionary<string, string> result)
        {
            // Controller path for requests with part 04.01 set. It writes DE3.1 from 14.01, the
            // device function DEC.19 and possibly DEC.21, the aggregated 06.* measurement DEC.20,
            // and the first 08.* value into three DEC.06 keys. How DEC.19 is found depends on
            // IsBuildDateGreaterThan2_3_13.
            Map("14.01", request.Parts, "DE3.1", ref result, "S");

            if (request.IsBuildDateGreaterThan2_3_13 != null && request.IsBuildDateGreaterThan2_3_13.Value)
            {
                // With the flag set, 05.01, 05.03 and 05.05 are three alternative device
                // functions, and at most one of them may hold a value.
                var mainController = GetErpAttributeValue("05.01", request.Parts, false);
                var subController = GetErpAttributeValue("05.03", request.Parts, false);
                var externalFlow = GetErpAttributeValue("05.04", request.Parts, false);
                var additionalDeviceFunction = GetErpAttributeValue("05.05", request.Parts, false);
                var additionalFunction = GetErpAttributeValue("07.01", request.Parts, false);
                var mcontroller = !(string.IsNullOrWhiteSpace(mainController));
                var scontroller = !(string.IsNullOrWhiteSpace(subController));
                var adController = !(string.IsNullOrWhiteSpace(additionalDeviceFunction));

                // Any pair of set functions throws; for example, 05.01 "A" together with 05.03 "B"
                // is rejected.
                if (mcontroller && scontroller || mcontroller && adController || scontroller && adController)
                {
                    throw new InvalidOperationException("Multiple device functions!");
                }

                // A 05.03 function also needs a 05.04 value, and a 05.05 function needs 07.01;
                // otherwise the request throws.
                if (scontroller && string.IsNullOrWhiteSpace(externalFlow))
                {
                    throw new InvalidOperationException("Device function individual controller without external flow rate specification!");
                }
                if (adController && string.IsNullOrWhiteSpace(additionalFunction))
                {
                    throw new InvalidOperationException("Device function room controller without additional function!");
                }

                if (mcontroller)
                {
                    Map(mainController, "DEC.19", ref result);
                }
                else if (scontroller)
                {
                    // For example, 05.03 "R" and 05.04 "100" give DEC.19 "R-100".
                    Map(string.Format("{0}-{1}", subController, externalFlow), "DEC.19", ref result);
                }
                else if (adController)
                {
                    // Only this branch writes DEC.21 on this path. With no function set at all,
                    // neither DEC.19 nor DEC.21 is written.
                    Map(additionalDeviceFunction, "DEC.19", ref result);
                    Map(additionalFunction, "DEC.21", ref result);
                }
            }
            else
            {
                // Without the flag, DEC.19 comes from the first non-empty of 05.01 and 05.02, and
                // "MAPPING" is thrown if neither has one. DEC.21 comes from 07.01.
                PerformAlternativeMapping(new List<string> { "05.01", "05.02" }, request.Parts, "DEC.19", ref result);
                Map("07.01", request.Parts, "DEC.21", ref result, false);
            }

            // Same 06.* aggregation as in ParseTAMLab, giving DEC.20, with "-" when it is empty.
            var measurement = request
                .Parts
                .Where(mappingData => mappingData.Key.StartsWith("06."))
                .OrderBy(mappingData => mappingData.Key)
                .Select(mappingData => mappingData.Value);

            var aggregatedMeasurement = string.Empty;
            if (measurement.Count() > 0)
            {
                aggregatedMeasurement = measurement.Aggregate((current, aggregate) => current + aggregate).Trim(new[] { ' ', '-' });
            }
            result.Add("DEC.20", string.IsNullOrEmpty(aggregatedMeasurement) ? "-" : aggregatedMeasurement);

            // The first 08.* value in enumeration order is copied into DEC.06H, DEC.06I and
            // DEC.06J. With no 08.* part, these keys are omitted.
            var startupDelay = request
                .Parts
                .Where(entry => entry.Key.StartsWith("08."))
                .Select(entry => entry.Value).ToList();

            if (startupDelay != null && startupDelay.Count() > 0)
            {
                result.Add("DEC.06H", startupDelay[0]);
                result.Add("DEC.06I", startupDelay[0]);
                result.Add("DEC.06J", startupDelay[0]);
            }
            return result;
        }

        /// <summary>
        /// Performs the standard mapping.
        /// </summary>
        /// <param name="mappingKey">The mapping key.</param>
        /// <param name="mappingData">The mapping data.</param>
        /// <param name="attributeKey">The attribute key.</param>
        /// <param name="attributeData">The attribute data.</param>
        /// <param name="defaultValue">The default value.</param>
        /// <returns></returns>
        /// <exception cref="System.Exception">
        /// MAPPING
        /// or
        /// NODEFAULTPROVIDED
        /// </exception>
        private static bool PerformStandardMapping(string mappingKey, Dictionary<string, string> mappingData, string attributeKey, ref Dictionary<string, string> attributeData, string defaultValue = null)
        {
			// Copies one part into one attribute. A missing key throws "MAPPING". An empty value
			// uses a non-empty defaultValue and returns false, or throws "NODEFAULTPROVIDED" when
			// there is none. Otherwise the value is copied and true is returned. Dictionary.Add
			// throws ArgumentException if attributeKey already exists. For example, "01.02" = ""
			// with default "ST" writes "ST" and returns false.
			var isMappingDone = false;
            if (mappingData.ContainsKey(mappingKey))
            {
                if (!string.IsNullOrEmpty(mappingData[mappingKey]))
                {
                    attributeData.Add(attributeKey, mappingData[mappingKey]);
                    isMappingDone = true;
                }
                else if (!string.IsNullOrEmpty(defaultValue))
                {
                    attributeData.Add(attributeKey, defaultValue);
                }
                else
                {
                    throw new Exception("NODEFAULTPROVIDED");
                }
            }
            else
            {
                throw new Exception("MAPPING");
            }

            return isMappingDone;

        }

        /// <summary>
        /// Performs the alternative mapping.
        /// </summary>
        /// <param name="mappingKeys">The mapping keys.</param>
        /// <param name="mappingData">The mapping data.</param>
        /// <param name="attributeKey">The attribute key.</param>
        /// <param name="attributeData">The attribute data.</param>
        /// <returns></returns>
        /// <exception cref="System.Exception">
        /// MAPPING
        /// </exception>
        private static bool PerformAlternativeMapping(List<string> mappingKeys, Dictionary<string, string> mappingData, string attributeKey, ref Dictionary<string, string> attributeData)
        {
            // Tries each key in list order with PerformStandardMapping and no default, so a
            // missing or empty key throws inside the loop, is logged and skipped. The first key
            // with a non-empty value is written and ends the loop; if no key has one, "MAPPING" is
            // thrown. For example, empty 05.01 and 05.02 "M" log one error and write "M".
            bool isMappingDone = false;

            foreach (var mappingKey in mappingKeys)
            {
                try
                {
                    if (PerformStandardMapping(mappingKey, mappingData, attributeKey, ref attributeData))
                    {
                        isMappingDone = true;
                        break;
                    }
                }
                catch (Exception ex)
                {
                    // The failure is logged and the next key is tried.
                    if (Log.IsErrorEnabled)
                    {
                        Log.Error(ex);
                    }
                    continue;
                }
            }

            if (!isMappingDone)
            {
                throw new Exception("MAPPING");
            }

            return isMappingDone;
        }
        #endregion
    }
}
