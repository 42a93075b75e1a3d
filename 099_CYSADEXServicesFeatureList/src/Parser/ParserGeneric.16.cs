/*
 * Decides whether an order's product series can be handled by the generic feature list, returning
 * true when it can. EvaluateRequest upper-cases the series name and switches on it. Some series
 * are always accepted or always rejected. Others are decided from ERP attribute values in
 * request.Parts, from substrings of request.Ordercode, from the market area or from the build-date
 * flag. TR-2014 is handed to EvaluateRequest_TR. On acceptance the request's Ordercode is changed
 * in place with a "GEN_" prefix, so callers see the accepted state on the request itself as well
 * as in the return value.
 */
using System;
using System.Collections.Generic;
using System.Linq;

/// <summary>
/// Parser class for evaluating the feature list of eSales HVAC 
/// {Generic Types}.
/// </summary>
/// <remarks>
/// This generic type supports all devices without any conditions.
/// </remarks>
namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// Holds only static members; the request is passed in and, on success, modified, so the class
    /// keeps no state between calls.
    /// </summary>
    public class ParserGeneric : ParserBase
    {
        /// <summary>
        /// The private constructor stops anyone creating an instance, so the class is used only
        /// through its static methods.
        /// </summary>
        private ParserGeneric() { }

        /// <summary>
        /// Returns true when the series in request.Serie is supported, and then prefixes
        /// request.Ordercode with "GEN_". An unknown series returns false and leaves the request
        /// unchanged.
        /// </summary>
        public static bool EvaluateRequest(IParserInput request)
        {
            // Every switch section assigns retVal before breaking, so this starting value is only
            // a default for the compiler.
            bool retVal = false;

            // ToUpperInvariant makes the match case-insensitive, because every case label is
            // written in upper case; for example "jz-2014" selects the JZ-2014 section. A null
            // Serie throws NullReferenceException here, before any evaluation.
            switch (request.Serie.ToUpperInvariant())
            {
                // All labels in this fall-through group share one unconditional true result;
                // adding a series here accepts it without checks.
                case ("ACF-2014"):
                case ("ACFC-2014"):
                case ("ACFI-2014"):
                case ("ADD-2014"):
                case ("ADLQ-2014"):
                case ("ADLR-2014"):
                case ("AF-2014"):
                case ("AGS-2014"):
                case ("AGW-2014"):
                case ("AH-2014"):
                case ("AK-2014"):
                case ("AK-EX-2014"):
                case ("AKK-2014"):
                case ("ARK-2014"):
                case ("ARK2-2014"):
                case ("ASL-2014"):
                case ("ASW-2014"):
                case ("AT-2014"):
                case ("AWT-2014"):
                case ("BSDG-2014"):
                case ("CA-2014"):
                case ("CA-2014_CZ"):
                case ("CK-2014_CZ"):
                case ("CAK-2014"):
                case ("CB-2014"):
                case ("CF-2014"):
                case ("CFE-2014"):
                case ("CFS-2014"):
                case ("CS-2014"):
                case ("DCA-2014"):
                case ("DCS-2014"):
                case ("DGSELF-2014"):
                case ("DGVAR-2014"):
                case ("DGW-2014"):
                case ("DID600B-L-2014"):
                case ("DID614-2014"):
                case ("DID642"):
                case ("DID-E2-2014"):
                case ("DID-F-2014"):
                case ("DLQ-2014"):
                case ("DLQ-AK"):
                case ("DLQ-AK-2014"):
                case ("DLQL-2014"):
                case ("DLQL-AB-2014"):
                case ("DUE-2014"):
                case ("DUE-M-2014"):
                case ("DUK-2014"):
                case ("DUL-2014"):
                case ("EK-EU-2014"):
                case ("EK-JZ-2014"):
                case ("EN-2014"):
                case ("EN-EX-2014"):
                case ("FDE-2014"):
                case ("FHD-2014"):
                case ("FKRS-EU-AIRTRAN-2014"):
                case ("FMC-2014"):
                case ("FMP-2014"):
                case ("FMR-2014"):
                case ("FMS-LAB-2014"):
                case ("FSG-2014"):
                case ("FSL-B-ZAB/SEK-2014"):
                case ("FSL-U-ZAS-2014"):
                case ("FSL-V-ZAB/SEK-2014"):
                case ("ISH-2014"):
                case ("JZ-AL-2014"):
                case ("JZ-HL-AL-2014"):
                case ("JZ-LL-AL-2014"):
                case ("KA-EU-2014"):
                case ("KSF-2014"):
                case ("KSFS-2014"):
                case ("KSFSSP-2014"):
                case ("KU-K30-2014"):
                case ("KUL-2014"):
                case ("LEO-2014"):
                case ("LEV-2014"):
                case ("LKK-2014"):
                case ("LKR-2014"):
                case ("LVC-VARI-2014"):
                case ("LVS-2014"):
                case ("MD-2014"):
                case ("MF-2014"):
                case ("MFC-2014"):
                case ("MFCA-2014"):
                case ("MFE-2014"):
                case ("MFI-2014"):
                case ("MFP-2014"):
                case ("MFPCR-2014"):
                case ("MK-2014"):
                case ("MKA-2014"):
                case ("MP-2014"):
                case ("MS-2014"):
                case ("NAK-2014"):
                case ("NL-2014"):
                case ("PEGASUS-2014"):
                case ("PFC-2014"):
                case ("PFG-2014"):
                case ("PFN-2014"):
                case ("PFS-2014"):
                case ("PKV-2014"):
                case ("PL18-2014"):
                case ("PL35-2014"):
                case ("PL35-CS-2014"):
                case ("PL50-2014"):
                case ("PL50-CS-2014"):
                case ("QL-BE-2014"):
                case ("QLE-2014"):
                case ("QLF-2014"):
                case ("QLI-2014"):
                case ("QLV-2014"):
                case ("QLV-360-2014"):
                case ("QL-WE-2014"):
                case ("QL-WF-2014"):
                case ("QL-WFM-2014"):
                case ("QL-WFT-2014"):
                case ("QL-WH-2014"):
                case ("QL-WQT-2014"):
                case ("QL-WQT-4-2014"):
                case ("QL-WR-2014"):
                case ("QL-WS-2014"):
                case ("QL-WV-2014"):
                case ("QSH-2014"):
                case ("RFD-2014"):
                case ("RK-2014"):
                case ("RKA-2014"):
                case ("RN-2014"):
                case ("RN-EX-2014"):
                case ("SCF-2014"):
                case ("SCHOOLAIR-B-2014"):
                case ("SCHOOLAIR-D-2014"):
                case ("SCHOOLAIR-V-2014"):
                case ("SIF-2014"):
                case ("SL-2014"):
                case ("TAM-LAB-2014"):
                case ("TAP-2014"):
                case ("TA-SILENZIO-2014"):
                case ("TA-SILENZIO-LAB-2014"):
                case ("TDV-2014"):
                case ("TFC-2014"):
                case ("TFM-2014"):
                case ("TFP-2014"):
                case ("TFW-2014"):
                case ("TID-2014"):
                case ("TJN-2014"):
                case ("TRS-2014"):
                case ("TRS-K-2014"):
                case ("TRS-R-2014"):
                case ("TS-2014"):
                case ("TVA-LAB-2014"):
                case ("TVA-VARI-2014"):
                case ("TVE-VARI-2014"):
                case ("TVJ-LAB-2014"):
                case ("TVJ-VARI-2014"):
                case ("TVLK-LAB-2014"):
                case ("TVLK-VARI-2014"):
                case ("TVM-VARI-2014"):
                case ("TVR-EX-VARI-2014"):
                case ("TVRK-LAB-2014"):
                case ("TVRK-VARI-2014"):
                case ("TVR-LAB-2014"):
                case ("TVR-VARI-2014"):
                case ("TVT-LAB-2014"):
                case ("TVT-VARI-2014"):
                case ("TVZ-LAB-2014"):
                case ("TVZ-VARI-2014"):
                case ("TX-2014"):
                case ("TZ-SILENZIO-2014"):
                case ("TZ-SILENZIO-LAB-2014"):
                case ("UCA-2014"):
                case ("UL-2014"):
                case ("UMR-2014"):
                case ("VAT-2014"):
                case ("VD-2014"):
                case ("VDL-2014"):
                case ("VDR-2014"):
                case ("VDW-2014"):
                case ("VFC-VARI-2014"):
                case ("VFL-2014"):
                case ("VFR-VARI-2014"):
                case ("VME-LAB-2014"):
                case ("VME-VARI-2014"):
                case ("VMLK-LAB-2014"):
                case ("VMRK-LAB-2014"):
                case ("VMRK-VARI-2014"):
                case ("VMR-LAB-2014"):
                case ("VMR-VARI-2014"):
                case ("VSD15-2014"):
                case ("VSD35-2014"):
                case ("VSD50_ES-2014"):
                case ("VSD50-2014"):
                case ("WG-2014"):
                case ("WGF-2014"):
                case ("WGK-2014"):
                case ("WG-KUL-2014"):
                case ("XARTO-2014"):
                case ("X-GRILLE-BASIC-2014"):
                case ("X-GRILLE-COVER-2014"):
                case ("X-GRILLE-MODUL-2014"):
                case ("XK-2014"):
                case ("XKA-2014"):
                case ("XS-2014"):
                case ("ZL-2014"):
                case ("ZLKS-2014"):
                case ("Z-LVS-2014"):
                case ("FK2-DV-2014"):
                case ("FV-EU-2014"):
                case ("FVZ-K30-2014"): retVal = true; break;

                // Accepted unconditionally, the same as the big group above.
                case ("PCD-2014"): retVal = true; break;

                // Rejected unconditionally, unlike the similarly named PL18-2014, which is in the
                // accepted group.
                case ("PL18-CS-2014"): retVal = false; break;

                // AIRNAMIC
                case ("AIRNAMIC-2014"): retVal = GetErpAttributeValue("05.01", request.Parts, false) != "S1"; break;

                // CAH
                case ("CAH-2014"):
                // DR30
                case ("DR30-2014"): retVal = GetErpAttributeValue("07.01", request.Parts, false) != "P1"; break;

                // WD
                case ("WD-2014"): retVal = GetErpAttributeValue("01.02", request.Parts, "0") != "AK"
                                &&
                                GetErpAttributeValue("07.01", request.Parts, false) != "P1"; break;

                // RA
                case ("RA-2014"): retVal = GetErpAttributeValue("05.01", request.Parts, false) != "P1"; break;

                // DD
                case ("DD-2014"): retVal = GetErpAttributeValue("07.01", request.Parts, false) != "P1"; break;

                // FD and TDF
                case ("FD-2014"):
                // FD and TDF are rejected only when attribute 01.03 reads exactly "0"; any other
                // value is accepted.
                case ("TDF-2014"): retVal = GetErpAttributeValue("01.03", request.Parts, false) != "0"; break;

                // JZ
                case ("JZ-2014"):
                    // C# scopes locals declared in a switch section to the whole switch block,
                    // which is why the JZ-LL section below has to use the distinct names with the
                    // _LL suffix.
                    string attrValue_06_01;
                    string attrValue_01_02;
                    // The attribute rule applies only when both 06.01 and 01.02 exist in Parts; if
                    // either key is missing, control falls through to the order-code rule below.
                    if (   request.Parts.TryGetValue("06.01", out attrValue_06_01)
                        && request.Parts.TryGetValue("01.02", out attrValue_01_02))
                    {
                        // A 06.01 value of "none", null or empty all mean that option is absent.
                        // For example, 06.01 "none" with 01.02 "A1" gives true, but 01.02 "A2"
                        // gives false.
                        retVal = (attrValue_06_01 == "none" || String.IsNullOrEmpty(attrValue_06_01))
                            && attrValue_01_02 != "A2";
                        // The break skips the order-code fallback, so when both attributes exist
                        // the Ordercode is not inspected at all.
                        break;
                    }

                    // Fallback when attributes are missing: reject if the order code contains
                    // either "Z3EX" or "Z1EX". For example, "JZ-200-Z1EX" gives false. The check
                    // is a case-sensitive substring search anywhere in the code.
                    retVal = !(request.Ordercode.Contains("Z3EX"))
                          && !(request.Ordercode.Contains("Z1EX"));

                    break;

                // JZ HL
                case ("JZ-HL-2014"):
                    // JZ-HL has no attribute rule and is decided only by the same "Z3EX"/"Z1EX"
                    // order-code exclusion.
                    retVal = !(request.Ordercode.Contains("Z3EX"))
                        && !(request.Ordercode.Contains("Z1EX"));
                    break;

                // JZ LL
                case ("JZ-LL-2014"):

                    // Same two-step rule as JZ-2014, with separately named locals because of the
                    // shared switch-block scope.
                    string attrValue_06_01_LL;
                    string attrValue_01_02_LL;
                    if (   request.Parts.TryGetValue("06.01", out attrValue_06_01_LL)
                        && request.Parts.TryGetValue("01.02", out attrValue_01_02_LL))
                    {
                        // Same test as JZ-2014: 06.01 must be "none", null or empty, and 01.02
                        // must not be "A2".
                        retVal = (attrValue_06_01_LL == "none" || String.IsNullOrEmpty(attrValue_06_01_LL))
                            && attrValue_01_02_LL != "A2";
                        break;
                    }

                    // Used only when 06.01 or 01.02 is missing from Parts.
                    retVal = !(request.Ordercode.Contains("Z3EX"))
                        && !(request.Ordercode.Contains("Z1EX"));

                    break;

                // TR
                case ("TR-2014"): retVal = EvaluateRequest_TR(request); break;

                // DID forbidden
                case ("DID312-2014"):

                    // DID312 is accepted only when attribute 07.01 is null or empty, so any value
                    // present there rejects it.
                    retVal =  String.IsNullOrEmpty(GetErpAttributeValue("07.01", request.Parts, false));
                    break;
                // Same emptiness rule on 08.01. DID604 below repeats it, and DID-R uses 06.01.
                case ("DID632-2014"): retVal =  String.IsNullOrEmpty(GetErpAttributeValue("08.01", request.Parts, false)); break;
                case ("DID604-2014"): retVal =  String.IsNullOrEmpty(GetErpAttributeValue("08.01", request.Parts, false)); break;
                case ("DID-R-2014"): retVal =  String.IsNullOrEmpty(GetErpAttributeValue("06.01", request.Parts, false)); break;
                // IDH is always rejected.
                case ("IDH-2014"): retVal = false; break;
                // BID follows the DID312 rule: accepted only when 07.01 is null or empty.
                case ("BID-2014"): retVal  = String.IsNullOrEmpty(GetErpAttributeValue("07.01", request.Parts, false)); break;
                case ("MSA-2014"):
                // MSA and XSA need attribute 01.02 to parse as an integer above zero; "3" gives
                // true, while "0" or "-1" gives false. A non-numeric value makes Int32.Parse throw
                // out of EvaluateRequest instead of returning false.
                case ("XSA-2014"): retVal = Int32.Parse(GetErpAttributeValue("01.02", request.Parts, true)) > 0; break;
                // Rejects any order code containing "ZEX". "ZB01" is accepted only if
                // IsBuildDateGreaterThan2_7_1_2 is true; GetValueOrDefault treats a null flag as
                // false, so "ZB01" with an unknown build date is rejected.
                case ("FK-EU-2014"): retVal = !request.Ordercode.Contains("ZEX")
                                    &&
                                             (!request.Ordercode.Contains("ZB01")
                                           || request.IsBuildDateGreaterThan2_7_1_2.GetValueOrDefault()  );
                                    break;

                // Adds the "Z43RMS" and "Z45RMS" exclusions to the FK-EU rule. Every condition
                // must hold for true.
                case ("FK2-EU-2014"): retVal = !request.Ordercode.Contains("ZEX")
                                    && !request.Ordercode.Contains("Z43RMS")
                                    && !request.Ordercode.Contains("Z45RMS")
                                    && (   !request.Ordercode.Contains("ZB01")
                                        || request.IsBuildDateGreaterThan2_7_1_2.GetValueOrDefault());
                                    break;

                // Like FK2-EU but without the "ZEX" exclusion.
                case ("FK2-EU-TRANSFER-2014"): retVal = !request.Ordercode.Contains("Z43RMS")
                                    && !request.Ordercode.Contains("Z45RMS")
                                    && (   !request.Ordercode.Contains("ZB01")
                                        || request.IsBuildDateGreaterThan2_7_1_2.GetValueOrDefault()  );
                                    break;

                // Excludes four order-code substrings and keeps the "ZB01" build-date rule. "Z43S"
                // and "Z43RMS" are separate substrings, so each has its own check.
                case ("FKA2-EU-2014"): retVal = !request.Ordercode.Contains("Z43S")
                                    && !request.Ordercode.Contains("Z45S")
                                    && !request.Ordercode.Contains("Z43RMS")
                                    && !request.Ordercode.Contains("Z45RMS")
                                    && (   !request.Ordercode.Contains("ZB01")
                                        || request.IsBuildDateGreaterThan2_7_1_2.GetValueOrDefault()  );
                                    break;

                // Transfer variant of FK-EU: rejects "GL100" or "ZEX" but has no "ZB01" build-date
                // condition.
                case ("FK-EU-TRANSFER-2014"):  retVal = !request.Ordercode.Contains("GL100")
                                                  && !request.Ordercode.Contains("ZEX");

                                              break;

                case ("FKS-EU-2014"):

                                           // Same two exclusions as FK-EU-TRANSFER, again without
                                           // the "ZB01" check.
                                           retVal = !request.Ordercode.Contains("GL100")
                                                 && !request.Ordercode.Contains("ZEX");
                                    break;

                // Adds the "ZB01" build-date rule to the FKS-EU exclusions; FKRS-EU and FKR-EU
                // below use the identical expression.
                case ("FKS-EU-TRANSFER-2014"): retVal = !request.Ordercode.Contains("GL100")
                                                    && !request.Ordercode.Contains("ZEX")
                                                    && (   !request.Ordercode.Contains("ZB01")
                                                        || request.IsBuildDateGreaterThan2_7_1_2.GetValueOrDefault()  );
                                    break;

                case ("FKRS-EU-2014"): retVal = !request.Ordercode.Contains("GL100")
                                                    && !request.Ordercode.Contains("ZEX")
                                                    && (   !request.Ordercode.Contains("ZB01")
                                                        || request.IsBuildDateGreaterThan2_7_1_2.GetValueOrDefault()  );
                                    break;

                case ("FKR-EU-2014"): retVal = !request.Ordercode.Contains("GL100")
                                                    && !request.Ordercode.Contains("ZEX")
                                                    && (   !request.Ordercode.Contains("ZB01")
                                                        || request.IsBuildDateGreaterThan2_7_1_2.GetValueOrDefault()  );
                                    break;

                // EK-JS checks the attributes in order and rejects at the first rule that fails;
                // it is accepted only when none fails.
                case "EK-JS-2014" :

                            // Attribute 03.01 must be a multiple of 5 from 100 to 1250 inclusive.
                            // For example, 1000 passes, while 1255 (over the limit) and 102 (102 %
                            // 5 = 2) fail. Non-numeric text throws from Int32.Parse.
                            int pw_rangeMin = Int32.Parse(GetErpAttributeValue("03.01", request.Parts, true));
                            if (pw_rangeMin < 100 || pw_rangeMin > 1250 || pw_rangeMin % 5 > 0)
                            {
                                retVal = false;
                                break;
                            }

                            // The voltage is parsed only after the 03.01 rule passes, so an
                            // unparsable 03.02 throws only in that case.
                            int voltageRangeMin = Int32.Parse(GetErpAttributeValue("03.02", request.Parts, true));
                            string powerSourcePosition = GetErpAttributeValue("05.01", request.Parts, string.Empty);

                            // Rejects the combination of a 230 voltage with one of the listed
                            // power-source positions; Contains here is the LINQ extension on the
                            // array. Voltage 24 with "B24A" passes, while 230 with "B24A" fails.
                            if (    voltageRangeMin == 230
                                && (new[] { "B24A", "B24C", "B24D", "B230D", "B24AM", "B24AM", "B24SR", "B24BKNE"}).Contains(powerSourcePosition))
                            {
                                retVal = false;
                                break;
                            }

                            retVal = true;
                            break;

                case "EK2-EU-2014":
                            retVal = true;
                            break;
                case "IDB-2014" : retVal = false; break;
                // Accepted only when MarketArea is "SPAIN" in any letter case. The
                // null-conditional operator makes a null MarketArea compare as null, which gives
                // false instead of throwing.
                case "TFCU-2014": retVal = request.MarketArea?.ToUpperInvariant() == "SPAIN"; break;
                case "DG-2014": retVal = true; break;

                case "FBA-2014":
                case "FBK-2014":
                    // FBA and FBK are rejected only when attribute 01.03 equals "0".
                    retVal = GetErpAttributeValue("01.03", request.Parts, "V") != "0";
                    break;
                case "SC-2014": retVal = true; break;
                case "FAME-2014": retVal = true; break;
                case "CM-2014": retVal = true; break;
                case "SPL-2014": retVal = true; break;
                case "CP-2014": retVal = true; break;

                case "RS-2014":
                    // RS requires attribute 01.01 to be exactly "OL" before any size check.
                    if(GetErpAttributeValue("01.01", request.Parts, true) != "OL")
                    {
                        retVal = false;
                        break;
                    }

                    // Attributes 02.02 and 02.03 are read as integers pw and ph; each width band
                    // of pw below allows its own ph range.
                    int pw = Int32.Parse(GetErpAttributeValue("02.02", request.Parts, true));
                    int ph = Int32.Parse(GetErpAttributeValue("02.03", request.Parts, true));

                    // The bands are half-open and checked in order, so each pw matches at most one
                    // band. For example, pw 250 with ph 350 falls into the 200–299 band, which
                    // needs ph of 400 or more, so the result is false.
                    if (pw >= 155 && pw < 200)
                    {
                        retVal = ph >= 200 && ph <= 1500;
                        break;
                    }

                    if (pw >= 200 && pw < 300)
                    {
                        retVal = ph >= 400 && ph <= 1500;
                        break;
                    }

                    if (pw >= 300 && pw < 400)
                    {
                        retVal = ph >= 300 && ph <= 1500;
                        break;
                    }

                    if (pw >= 400 && pw < 500)
                    {
                        retVal = ph >= 200 && ph <= 1500;
                        break;
                    }

                    // The last band includes its upper edge, 1800. Any pw below 155 or above 1800
                    // reaches the rejection below.
                    if (pw >= 500 && pw <= 1800)
                    {
                        retVal = ph >= 150 && ph <= 1500;
                        break;
                    }

                    retVal = false;

                    break;


                // Unlisted series are rejected, and their Ordercode stays unprefixed.
                default: retVal = false; break;
            }

            // Prefixing happens after every Ordercode substring check, so "GEN_" never affects the
            // tests above. A second successful call on the same request adds the prefix again.
            if(retVal)
            {
                request.Ordercode = "GEN_" + request.Ordercode;
            }

            return retVal;
        }

        /// <summary>
        /// Decides the TR-2014 series and is called from EvaluateRequest. It does not add the
        /// "GEN_" prefix itself; that happens in the caller.
        /// </summary>
        internal static bool EvaluateRequest_TR(IParserInput request)
        {
            // Guards against being called for any other series; the comparison ignores case, in
            // the same way as the caller's switch.
            if (request.Serie.ToUpperInvariant() != "TR-2014")
            {
                throw new InvalidOperationException();
            }

            // Any 07.06 value other than "AS" accepts at once, and only "AS" leads on to the 09.x
            // checks.
            if (GetErpAttributeValue("07.06", request.Parts, true) != "AS")
            {
                return true;
            }

            // Both values are parsed before the switch, so a non-numeric 09.01 throws even when
            // 09.02 is not one of the listed values.
            var mp = Int32.Parse(GetErpAttributeValue("09.02", request.Parts, true));
            var maxP = Int32.Parse(GetErpAttributeValue("09.01", request.Parts, true));

            // Only 09.02 values of 125, 225 or 325 can be accepted, and then only if 09.01 is at
            // most 1225. For example, mp 225 with maxP 1200 gives true, while maxP 1300 or mp 150
            // gives false.
            switch (mp)
            {
                case (125):
                case (225):
                case (325):

                    if (maxP <= 1225)
                    {
                        return true;
                    }
                    break;
            }

            // Reached when 09.02 is not listed or 09.01 exceeds 1225.
            return false;
        }
    }
}
