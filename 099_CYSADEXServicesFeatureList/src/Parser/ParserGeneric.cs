/*
 * Decides whether a configured product request can be handled by the generic feature-list path,
 * keyed on its upper-cased series string. EvaluateRequest switches on the series. A long list of
 * series pass outright, and others pass or fail on values read from request.Parts through
 * GetErpAttributeValue on ParserBase, ContainsDBColor and ContainsAttachment. TR-2014, TR2-2014
 * and TR2-ACC are handed to the helper methods further down, and unknown series fail. A true
 * result has a side effect: request.Ordercode is prefixed with "GEN_", so the caller holds a
 * changed request after a pass.
 */
namespace CYSADEX.Services.FeatureList.Parser
{
    using System;
    using System.Collections.Generic;
    using System.Linq;

    public partial class ParserGeneric : ParserBase
    {

        /// <summary>
        /// The private constructor keeps callers from creating instances; the members shown here
        /// are static and are reached through the class name.
        /// </summary>
        private ParserGeneric()
        {
        }

        /// <summary>
        /// Returns true when the request's series is accepted by the generic parser, and in that
        /// case also rewrites request.Ordercode at the end. One case branch sets result, then the
        /// shared tail applies the prefix. Matching happens after upper-casing, so input such as
        /// "wt-2014" lands on the "WT-2014" case.
        /// </summary>
        public static bool EvaluateRequest(IParserInput request)
        {
            // Starts as false so that a branch must explicitly pass the request; each branch below
            // assigns it.
            var result = false;
            // ToUpperInvariant makes the match independent of the caller's casing and of the
            // current culture; every case label is written in upper case, so a label containing
            // lower-case letters could never match.
            var serieToEvaluate = request.Serie.ToUpperInvariant();

            switch (serieToEvaluate)
            {
                // strings which will always pass the generic feature list parser
                case "ELST-2014":
                case "WT-2014":
                case "WL-2014":
                case "ACF-2014":
                case "ACFC-2014":
                case "ACFI-2014":
                case "ADD-2014":
                case "ADLQ-2014":
                case "ADLR-2014":
                case "AF-2014":
                case "AGS-2014":
                case "AGW-2014":
                case "AH-2014":
                case "AK-2014":
                case "AK-EX-2014":
                case "AKK-2014":
                case "ARK-2014":
                case "ARK2-2014":
                case "ASL-2014":
                case "ASW-2014":
                case "AT-2014":
                case "AWT-2014":
                case "BSDG-2014":
                case "CA-2014":
                case "CA-2014_CZ":
                case "CK-2014_CZ":
                case "CAK-2014":
                case "CB-2014":
                case "CF-2014":
                case "CFE-2014":
                case "CFS-2014":
                case "CHS-2014":
                case "CS-2014":
                case "DCA-2014":
                case "DCS-2014":
                case "DGSELF-2014":
                case "DGVAR-2014":
                case "DGW-2014":
                case "DID600B-L-2014":
                case "DID614-2014":
                case "DID642":
                case "DID-E2-2014":
                case "DID-F-2014":
                case "DLQ-2014":
                case "DLQ-AK":
                case "DLQ-AK-2014":
                case "DLQL-2014":
                case "DLQL-AB-2014":
                case "DUE-2014":
                case "DUE-M-2014":
                case "DUK-2014":
                case "DUL-2014":
                case "EK-EU-2014":
                case "EN-2014":
                case "EN-EX-2014":
                case "FDE-2014":
                case "FHD-2014":
                case "FKRS-EU-AIRTRAN-2014":
                case "FMC-2014":
                case "FMP-2014":
                case "FMR-2014":
                case "FMS-LAB-2014":
                case "FSG-2014":
                case "FSL-B-ZAB/SEK-2014":
                case "FSL-U-ZAS-2014":
                case "FSL-V-ZAB/SEK-2014":
                case "ISH-2014":
                case "JZ-RS-2014":
                case "KA-EU-2014":
                case "KS-2014":
                case "KSF-2014":
                case "KSFS-2014":
                case "KSFSSP-2014":
                case "KU-K30-2014":
                case "KUL-2014":
                case "LEO-2014":
                case "LEV-2014":
                case "LKK-2014":
                case "LKR-2014":
                case "LVC-VARI-2014":
                case "LVS-2014":
                case "MD-2014":
                case "MF-2014":
                case "MFC-2014":
                case "MFCA-2014":
                case "MFE-2014":
                case "MFI-2014":
                case "MFP-2014":
                case "MFPCR-2014":
                case "MK-2014":
                case "MKA-2014":
                case "MP-2014":
                case "MS-2014":
                case "CHM-2014":
                case "NAK-2014":
                case "NL-2014":
                case "PEGASUS-2014":
                case "PFC-2014":
                case "PFG-2014":
                case "PFN-2014":
                case "PFS-2014":
                case "PKV-2014":
                case "PL18-2014":
                case "PL35-2014":
                case "PL35-CS-2014":
                case "PL50-2014":
                case "PL50-CS-2014":
                case "QL-BE-2014":
                case "QLE-2014":
                case "QLF-2014":
                case "QLI-2014":
                case "QLV-2014":
                case "QLV-360-2014":
                case "QL-WE-2014":
                case "QL-WF-2014":
                case "QL-WFM-2014":
                case "QL-WFT-2014":
                case "QL-WH-2014":
                case "QL-WQT-2014":
                case "QL-WQT-4-2014":
                case "QL-WR-2014":
                case "QL-WS-2014":
                case "QL-WV-2014":
                case "QSH-2014":
                case "RFD-2014":
                case "RFD-V-2014":
                case "RK-2014":
                case "RKA-2014":
                case "RN-2014":
                case "RN-EX-2014":
                case "SCF-2014":
                case "SCHOOLAIR-B-2014":
                case "SCHOOLAIR-D-2014":
                case "SCHOOLAIR-V-2014":
                case "SIF-2014":
                case "SL-2014":
                case "TAM-LAB-2014":
                case "TAP-2014":
                case "TA-SILENZIO-2014":
                case "TA-SILENZIO-LAB-2014":
                case "TDV-2014":
                case "TFC-2014":
                case "TFM-2014":
                case "TFP-2014":
                case "TFW-2014":
                case "TID-2014":
                case "TJN-2014":
                case "TRS-2014":
                case "TRS-K-2014":
                case "TRS-R-2014":
                case "TS-2014":
                case "TVA-LAB-2014":
                case "TVA-VARI-2014":
                case "TVE-VARI-2014":
                case "TVE-Q-VARI-2014":
                case "TVJ-LAB-2014":
                case "TVJ-VARI-2014":
                case "TVLK-LAB-2014":
                case "TVLK-VARI-2014":
                case "TVM-VARI-2014":
                case "TVR-EX-VARI-2014":
                case "TVRK-LAB-2014":
                case "TVRK-VARI-2014":
                case "TVR-LAB-2014":
                case "TVR-VARI-2014":
                case "TVT-LAB-2014":
                case "TVT-VARI-2014":
                case "TVZ-LAB-2014":
                case "TVZ-VARI-2014":
                case "TX-2014":
                case "TZ-SILENZIO-2014":
                case "TZ-SILENZIO-LAB-2014":
                case "UCA-2014":
                case "UL-2014":
                case "UMR-2014":
                case "VAT-2014":
                case "VD-2014":
                case "VDL-2014":
                case "VDR-2014":
                case "VDW-2014":
                case "VFC-VARI-2014":
                case "VFL-2014":
                case "VFR-VARI-2014":
                case "VME-LAB-2014":
                case "VME-VARI-2014":
                case "VMLK-LAB-2014":
                case "VMRK-LAB-2014":
                case "VMRK-VARI-2014":
                case "VMR-LAB-2014":
                case "VMR-VARI-2014":
                case "VSD15-2014":
                case "VSD35-2014":
                case "VSD50_ES-2014":
                case "VSD50-2014":
                case "WGF-2014":
                case "WG-KUL-2014":
                case "XARTO-2014":
                case "X-GRILLE-BASIC-2014":
                case "X-GRILLE-COVER-2014":
                case "X-GRILLE-MODUL-2014":
                case "XK-2014":
                case "XKA-2014":
                case "XS-2014":
                case "ZL-2014":
                case "ZLW-2014":
                case "ZLKS-2014":
                case "Z-LVS-2014":
                case "FK2-DV-2014":
                case "FV-EU-2014":
                case "FVZ-K30-2014":
                case "PCD-2014":
                case "RM-O-M-2014":
                case "EL-2014":
                case "WG-JZ-2014":
                case "SCHOOLAIR-S-2014":
                case "TFEA-2014":
                case "CG-2014":
                case "TR2X-2014":
                case "TR2MOVE-2014":
                case "AR-2014":
                case "AWL2-2014":
                case "RVV-2014":
                case "FRL-2014":
                case "JS-2014":
                case "BD-2014":
                case "FRK-2014":
                case "DVV-2014":
                case "JN-2014":
                case "DCV-2014":
                case "RCV-2014":
                case "XPV-2014":
                case "XSA-2014_ZA":
                case "XSV-2014":
                case "TDF-V-2014":
                case "FSD-2014":
                case "EF-2014_ZA":
                case "EH-2014_ZA":
                case "AE-2014":
                case "PE-2014":
                case "PPD-2014":
                case "ASS-2014":
                case "APU-2014":
                case "WG-F-2014_ZA":
                case "ST-2014":
                case "STF-2014":
                case "XT-2014":
                case "AUL-2014":
                case "AWSL-2014":
                case "AWG2-2014":
                case "FDF-2014":
                case "RIA-2014":
                case "RIA-SA-2014":
                case "TSK-4-2014":
                case "VSR-2014":
                case "SWI-2014":
                case "FAM-2014":

                    // Every series in the list above passes unconditionally, without looking at
                    // request.Parts, so adding a series to that list is enough to route it through
                    // the generic parser.
                    result = true;
                    break;

                // simple db check logik
                case "JZ-AL-2014":
                    // These five series share one rule: the request fails as soon as
                    // ContainsDBColor reports a match for key "06.03", and passes otherwise.
                    result = !ContainsDBColor("06.03", request);
                    break;
                case "JZ-HL-AL-2014":
                    result = !ContainsDBColor("06.03", request);
                    break;
                case "JZ-LL-AL-2014":
                    result = !ContainsDBColor("06.03", request);
                    break;
                case "WG-2014":
                    result = !ContainsDBColor("06.03", request);
                    break;
                case "WGK-2014":
                    result = !ContainsDBColor("06.03", request);
                    break;
                case "EK-JZ-2014":
                    // Same rule as the JZ-AL group, but checked under key "09.03" instead of
                    // "06.03".
                    result = !ContainsDBColor("09.03", request);
                    break;
                case "PL18-CS-2014":
                    // PL18-CS-2014 is listed explicitly so it is always rejected, while PL18-2014
                    // in the pass list above always succeeds.
                    result = false;
                    break;

                // checks attribute "Airtrans"
                case "AIRNAMIC-2014":
                    {
                        // Passes unless the value read for key "05.01" is exactly "S1"; any other
                        // returned value passes.
                        result = ParserBase.GetErpAttributeValue("05.01", request.Parts, false) != "S1";
                        break;
                    }

                // checks attribute motor transit
                case "CAH-2014":
                case "DR30-2014":
                    {
                        // Both series share the rule that key "07.01" must not read "P1".
                        result = ParserBase.GetErpAttributeValue("07.01", request.Parts, false) != "P1";
                        break;
                    }

                // checks attribute motor transit and Handlauf
                case "WD-2014":
                    {
                        // Both conditions must hold: key "01.02" (read with third argument "0")
                        // must differ from "AK", and key "07.01" must differ from "P1"; either
                        // value alone is enough to reject the request.
                        result = ParserBase.GetErpAttributeValue("01.02", request.Parts, "0") != "AK"
                            && ParserBase.GetErpAttributeValue("07.01", request.Parts, false) != "P1";
                        break;
                    }

                // checks attribute Haltewand
                case "RA-2014":
                    {
                        result = ParserBase.GetErpAttributeValue("05.01", request.Parts, false) != "P1";
                        break;
                    }

                // checks attribute Hueckensteg
                case "DD-2014":
                    {
                        // Same test as CAH-2014 and DR30-2014 above: rejected only when key
                        // "07.01" reads "P1".
                        result = ParserBase.GetErpAttributeValue("07.01", request.Parts, false) != "P1";
                        break;
                    }

                // checks attribute number of floors
                case "FD-2014":
                    {
                        // Rejected only when key "01.03" reads the string "0"; the comparison is
                        // textual, so a value such as "00" would pass.
                        result = ParserBase.GetErpAttributeValue("01.03", request.Parts, false) != "0";
                        break;
                    }

                // checks attribute number of floors
                case "TDF-2014":
                    {
                        // Any non-empty value under key "02.02" rejects the request outright,
                        // before the "01.03" check runs; only an empty read falls through to the
                        // same "01.03" != "0" rule used by FD-2014.
                        if (ParserBase.GetErpAttributeValue("02.02", request.Parts, string.Empty) != string.Empty)
                        {
                            result = false;
                        }
                        else
                        {
                            result = ParserBase.GetErpAttributeValue("01.03", request.Parts, false) != "0";
                        }

                        break;
                    }

                // special case handling
                case "JZ-2014":
                    // The checks run in order and the first hit rejects: a Z1EX or Z3EX attachment
                    // under "04.01" first, then a DB color under "06.03".
                    if (ContainsAttachment("04.01", request, new List<string> { "Z1EX", "Z3EX" }))
                    {
                        result = false;
                    }
                    else if (ContainsDBColor("06.03", request))
                    {
                        result = false;
                    }
                    else
                    {
                        // If either key "06.01" or "01.02" is absent from Parts, the request
                        // passes, so a request with a cutout value but no "01.02" entry passes
                        // without its cutout being checked.
                        if (!request.Parts.TryGetValue("06.01", out string redTubeCutoutId) || !request.Parts.TryGetValue("01.02", out string sectionCode))
                        {
                            result = true;
                        }
                        else
                        {
                            // With both keys present, the cutout must be "none", null or empty,
                            // and the section code must not be "A2". Example: "06.01" = "none"
                            // with "01.02" = "A2" gives false; "06.01" = "none" with "01.02" =
                            // "A1" gives true.
                            result = (redTubeCutoutId == "none" || string.IsNullOrEmpty(redTubeCutoutId)) && sectionCode != "A2";
                        }
                    }

                    break;

                // special case handling
                case "JZ-HL-2014":
                    // Starts from a pass. Only a Z1EX/Z3EX attachment under "04.01" can reject;
                    // this series has no DB color or cutout check.
                    result = true;
                    if (ContainsAttachment("04.01", request, new List<string> { "Z1EX", "Z3EX" }))
                    {
                        result = false;
                    }

                    break;

                // special case handling
                case "JZ-LL-2014":
                    if (ContainsAttachment("04.01", request, new List<string> { "Z1EX", "Z3EX" }))
                    {
                        result = false;
                    }
                    else if (ContainsDBColor("06.03", request))
                    {
                        result = false;
                    }
                    else
                    {
                        // Like JZ-2014 but without the section code: a missing "06.01" key passes,
                        // and a present one must be "none", null or empty.
                        if (!request.Parts.TryGetValue("06.01", out string redTubeCutoutId))
                        {
                            result = true;
                        }
                        else
                        {
                            result = redTubeCutoutId == "none" || string.IsNullOrEmpty(redTubeCutoutId);
                        }
                    }

                    break;

                // special case handling
                case "TR-2014":
                    {
                        // Handed to EvaluateRequest_TR, which throws unless the series is TR-2014;
                        // a request that reaches this case always satisfies that check, because
                        // the comparison there ignores case.
                        result = EvaluateRequest_TR(request);
                        break;
                    }

                // special case handling
                case "DID312-2014":
                    {
                        // Passes only when the value read for key "07.01" is null or empty, so any
                        // content under that key rejects the request.
                        result = string.IsNullOrEmpty(
                            ParserBase.GetErpAttributeValue("07.01", request.Parts, false));
                        break;
                    }

                // special case handling
                case "DID632-2014":
                    {
                        // Same emptiness rule, applied to key "08.01"; DID604-2014 below uses the
                        // identical test.
                        result = string.IsNullOrEmpty(
                            ParserBase.GetErpAttributeValue("08.01", request.Parts, false));
                        break;
                    }

                // special case handling
                case "DID604-2014":
                    {
                        result = string.IsNullOrEmpty(
                            ParserBase.GetErpAttributeValue("08.01", request.Parts, false));
                        break;
                    }

                // special case handling
                case "DID-R-2014":
                    {
                        // Same emptiness rule, applied to key "06.01".
                        result = string.IsNullOrEmpty(
                            ParserBase.GetErpAttributeValue("06.01", request.Parts, false));
                        break;
                    }

                // special case handling
                case "IDH-2014":
                    {
                        // IDH-2014 is recognized but never passes, so its Ordercode is never
                        // prefixed; IDB-2014 below behaves the same.
                        result = false;
                        break;
                    }

                // special case handling
                case "BID-2014":
                    {
                        // Same rule as DID312-2014: key "07.01" must read null or empty.
                        result = string.IsNullOrEmpty(ParserBase.GetErpAttributeValue("07.01", request.Parts, false));
                        break;
                    }

                // special case handling
                case "MSA-2014":
                case "XSA-2014":
                    {
                        // Passes when key "01.02" parses to a positive integer; "0" or a negative
                        // number rejects. A non-numeric value makes int.Parse throw, which leaves
                        // EvaluateRequest before Ordercode is touched.
                        result = int.Parse(ParserBase.GetErpAttributeValue("01.02", request.Parts, true)) > 0;
                        break;
                    }

                // special case handling
                case "FK-EU-2014":
                    {
                        // Rejects when any value in Parts, whatever its key, is one of the four
                        // ZEX codes, or is "ZB01" while IsBuildDateGreaterThan2_7_1_2 is false or
                        // null. GetValueOrDefault turns a missing flag into false, so ZB01 is
                        // accepted only when the flag is explicitly true.
                        result = !request.Parts.Values.Any(v => new[] { "ZEX1", "ZEX2", "ZEX3", "ZEX4" }.Contains(v)
                        || (v == "ZB01" && request.IsBuildDateGreaterThan2_7_1_2.GetValueOrDefault() == false));
                        break;
                    }

                // special case handling
                case "FK2-EU-2014":
                    {
                        // Same scheme as FK-EU-2014, with the two RMS codes added to the blocked
                        // list.
                        result = !request.Parts.Values.Any(v => new[] { "ZEX1", "ZEX2", "ZEX3", "ZEX4", "Z43RMS", "Z45RMS" }.Contains(v)
                        || (v == "ZB01" && request.IsBuildDateGreaterThan2_7_1_2.GetValueOrDefault() == false));
                        break;
                    }

                // special case handling
                case "FK2-EU-TRANSFER-2014":
                    {
                        // Blocks only the two RMS codes plus the ZB01/build-date rule; ZEX values
                        // pass for this series.
                        result = !request.Parts.Values.Any(v => new[] { "Z43RMS", "Z45RMS" }.Contains(v)
                        || (v == "ZB01" && request.IsBuildDateGreaterThan2_7_1_2.GetValueOrDefault() == false));
                        break;
                    }

                // special case handling
                case "FKA2-EU-2014":
                    {
                        // Blocks the S and RMS variants of Z43/Z45, plus the ZB01/build-date rule.
                        result = !request.Parts.Values.Any(v => new[] { "Z43S", "Z45S", "Z43RMS", "Z45RMS" }.Contains(v)
                        || (v == "ZB01" && request.IsBuildDateGreaterThan2_7_1_2.GetValueOrDefault() == false));
                        break;
                    }

                // special case handling
                case "FK-EU-TRANSFER-2014":
                    {
                        // Blocks GL100 and the ZEX codes but has no ZB01 rule, so a ZB01 value
                        // passes whatever the build-date flag says; FKS-EU-2014 below is
                        // identical.
                        result = !request.Parts.Values.Any(v => new[] { "GL100", "ZEX1", "ZEX2", "ZEX3", "ZEX4" }.Contains(v));
                        break;
                    }

                // special case handling
                case "FKS-EU-2014":
                    {
                        result = !request.Parts.Values.Any(v => new[] { "GL100", "ZEX1", "ZEX2", "ZEX3", "ZEX4" }.Contains(v));
                        break;
                    }

                // special case handling
                case "FKS-EU-TRANSFER-2014":
                    {
                        // GL100 and the ZEX codes plus the ZB01/build-date rule; FKRS-EU-2014 and
                        // FKR-EU-2014 below use the same list and rule.
                        result = !request.Parts.Values.Any(v => new[] { "GL100", "ZEX1", "ZEX2", "ZEX3", "ZEX4" }.Contains(v)
                        || (v == "ZB01" && request.IsBuildDateGreaterThan2_7_1_2.GetValueOrDefault() == false));
                        break;
                    }

                // special case handling
                case "FKRS-EU-2014":
                    {
                        result = !request.Parts.Values.Any(v => new[] { "GL100", "ZEX1", "ZEX2", "ZEX3", "ZEX4" }.Contains(v)
                        || (v == "ZB01" && request.IsBuildDateGreaterThan2_7_1_2.GetValueOrDefault() == false));
                        break;
                    }

                // special case handling
                case "FKR-EU-2014":
                    {
                        result = !request.Parts.Values.Any(v => new[] { "GL100", "ZEX1", "ZEX2", "ZEX3", "ZEX4" }.Contains(v)
                        || (v == "ZB01" && request.IsBuildDateGreaterThan2_7_1_2.GetValueOrDefault() == false));
                        break;
                    }

                // special case handling
                case "EK-JS-2014":
                    {
                        // The length under "03.01" must lie in 100..1250 and be a multiple of 5.
                        // For example, 1003 fails on 1003 % 5 = 3, while 1005 passes this step. A
                        // non-numeric value makes int.Parse throw.
                        var jsLength = int.Parse(ParserBase.GetErpAttributeValue("03.01", request.Parts, true));
                        if (jsLength < 100 || jsLength > 1250 || (jsLength % 5) > 0)
                        {
                            result = false;
                            break;
                        }

                        // jsGlassThinkness is parsed with int.Parse, while the "05.01" code is
                        // kept as a string for the list lookup below.
                        var jsGlassThinkness = int.Parse(ParserBase.GetErpAttributeValue("03.02", request.Parts, true));
                        var plankThickness = ParserBase.GetErpAttributeValue("05.01", request.Parts, string.Empty);

                        // A jsGlassThinkness of 230 combined with one of the listed codes under
                        // "05.01" rejects; any other thickness or code falls through to a pass.
                        if (jsGlassThinkness == 230 && new string[] { "B24A", "B24C", "B24D", "B230D", "B24AM", "B24AM", "B24SR", "B24BKNE" }.Contains(plankThickness))
                        {
                            result = false;
                            break;
                        }

                        // Reached only when both the length rule and the 230/code combination have
                        // been passed.
                        result = true;
                        break;
                    }

                // special case handling
                case "EK2-EU-2014":
                    {
                        // EK2-EU-2014 passes unconditionally, like the pass list; DG, SC, FAME,
                        // CM, SPL and CP below do the same.
                        result = true;
                        break;
                    }

                // special case handling
                case "IDB-2014":
                    {
                        // IDB-2014 is recognized but always rejected.
                        result = false;
                        break;
                    }

                // special case handling
                case "XFC-2014":
                    {
                        // The null-conditional access makes a null MarketArea compare as null,
                        // which differs from "SPAIN", so the request fails; upper-casing lets
                        // "Spain" or "spain" pass.
                        result = request.MarketArea?.ToUpperInvariant() == "SPAIN";
                        break;
                    }

                // special case handling
                case "DG-2014":
                    {
                        result = true;
                        break;
                    }

                // special case handling
                case "FBA-2014":
                case "FBK-2014":
                    {
                        // Rejected only when key "01.03" reads "0": the same test as FD-2014, but
                        // with "V" as the third argument.
                        result = ParserBase.GetErpAttributeValue("01.03", request.Parts, "V") != "0";
                        break;
                    }

                // special case handling
                case "SC-2014":
                    {
                        result = true;
                        break;
                    }

                // special case handling
                case "FAME-2014":
                    {
                        result = true;
                        break;
                    }

                // special case handling
                case "CM-2014":
                    {
                        result = true;
                        break;
                    }

                // special case handling
                case "SPL-2014":
                    {
                        result = true;
                        break;
                    }

                // special case handling
                case "CP-2014":
                    {
                        result = true;
                        break;
                    }

                // special case handling
                case "RS-2014":
                    {
                        // Key "01.01" must read exactly "OL"; any other value rejects before the
                        // heights are parsed, so the int.Parse calls below run only for OL
                        // requests.
                        if ("OL" != ParserBase.GetErpAttributeValue("01.01", request.Parts, true))
                        {
                            result = false;
                            break;
                        }

                        // Both heights are parsed with int.Parse, so a non-numeric value under
                        // "02.02" or "02.03" throws out of EvaluateRequest.
                        var sHeight = int.Parse(ParserBase.GetErpAttributeValue("02.02", request.Parts, true));
                        var uHeight = int.Parse(ParserBase.GetErpAttributeValue("02.03", request.Parts, true));

                        // The height under "02.02" selects a band; each band sets its own minimum
                        // for uHeight, and all bands share a maximum of 1500. Example: sHeight 250
                        // falls into 200..299, which needs uHeight >= 400, so uHeight 350 fails
                        // and 600 passes.
                        if (sHeight >= 155 && sHeight < 200)
                        {
                            result = (uHeight >= 200) && !(uHeight > 1500);
                            break;
                        }

                        if (sHeight >= 200 && sHeight < 300)
                        {
                            result = (uHeight >= 400) && !(uHeight > 1500);
                            break;
                        }

                        if (sHeight >= 300 && sHeight < 400)
                        {
                            result = (uHeight >= 300) && !(uHeight > 1500);
                            break;
                        }

                        if (sHeight >= 400 && sHeight < 500)
                        {
                            result = (uHeight >= 200) && !(uHeight > 1500);
                            break;
                        }

                        // The last band is closed at 1800 inclusive, so sHeight 1800 still uses
                        // the 150 minimum.
                        if (sHeight >= 500 && sHeight <= 1800)
                        {
                            result = (uHeight >= 150) && !(uHeight > 1500);
                            break;
                        }

                        // Heights below 155 or above 1800 match no band and are rejected.
                        result = false;
                        break;
                    }

                // special case handling
                case "TR2-2014":
                    {
                        // TR2-2014 runs the accumulated rule set in EvaluateRequest_TR2.
                        result = EvaluateRequest_TR2(request);
                        break;
                    }

                case "TR2-ACC":
                    // Handed to EvaluateRequest_TR2_ACC, which returns false for every request, so
                    // this series never gets the GEN_ prefix.
                    result = EvaluateRequest_TR2_ACC(request);
                    break;

                // not handled
                default:
                    // Any series not listed, for example "XYZ-2014", is rejected, and its
                    // Ordercode stays unchanged.
                    result = false;
                    break;
            }

            // if the feature list parser was successful for the request, change the orderCode in order to distinguish it from the specific feature list parser results
            if (result)
            {
                // The prefix is written onto the request object itself, so the caller sees the
                // changed Ordercode after a true result. Each further true evaluation of the same
                // request prepends "GEN_" again, giving "GEN_GEN_...".
                request.Ordercode = "GEN_" + request.Ordercode;
            }

            return result;
        }

        /// <summary>
        /// Checks a TR2-2014 request against a series of independent rules. resultPassed starts
        /// true and a rule can only set it to false, never back. The checks therefore do not depend
        /// on each other's order, and all of them run even after one has failed. Values are read up
        /// front as attValue2 to attValue5, and later blocks read further keys.
        /// </summary>
        private static bool EvaluateRequest_TR2(IParserInput request)
        {
            var resultPassed = true;

            // All four reads pass "0" as the third argument, and the rules below treat "0" as a
            // state of its own; for example, attValue4 == "0" selects the width rules that differ
            // from the R/RA ones.
            var attValue2 = ParserBase.GetErpAttributeValue("01.12", request.Parts, "0");
            var attValue3 = ParserBase.GetErpAttributeValue("01.13", request.Parts, "0");
            var attValue4 = ParserBase.GetErpAttributeValue("01.01", request.Parts, "0");
            var attValue5 = ParserBase.GetErpAttributeValue("01.15", request.Parts, "0");

            // Konzole/Konzole verkleidet/Bandhoehe verstellbar          Taeglich
            if (attValue2 != "0" && attValue3 == "F11")
            {
                // A non-"0" value under "01.12" together with "F11" under "01.13" fails.
                resultPassed = false;
            }

            // Knickkonzole

            if (attValue2 != "0")
            {
                // Single / Single Variabel
                if (attValue4 == "R" || attValue4 == "RA")
                {
                    // Any non-"0" value under "01.12" combined with R or RA under "01.01" fails.
                    resultPassed = false;
                }
            }

            // Single / Single Variabel

            if (attValue4 == "R" || attValue4 == "RA")
            {
                if (attValue5 == "BS")
                {
                    // R or RA under "01.01" with BS under "01.15" fails.
                    resultPassed = false;
                }
            }

            // Planbreite > 925mm                                        Taeglich

            if (attValue3 != "0")
            {
                if (attValue5 == "BL" || attValue5 == "BS")
                {
                    // Any non-"0" value under "01.13" rejects BL and BS under "01.15".
                    resultPassed = false;
                }
            }

            // Wenn X nicht dann Bumper 50/Bumper 35/Variabel 15

            int nNumProcess;
            // The value under "03.03" is read with "none" as the third argument and parsed with
            // TryParse. When it is not an integer, bNumProcess is false and every rule that tests
            // nNumProcess is skipped rather than failed, so a non-numeric value passes those
            // rules.
            bool bNumProcess = Int32.TryParse(ParserBase.GetErpAttributeValue("03.03", request.Parts, "none"), out nNumProcess);

            // With "0" under "01.01", the value must lie in 225..2025; 200 or 2030 fail here.
            if (bNumProcess && attValue4 == "0" && (nNumProcess < 225 || nNumProcess > 2025))
            {
                resultPassed = false;
            }

            // This lower bound of 225 applies to every R/RA request, matching the 225 bound used
            // for AG, AS and LB below. A width of 240 with R therefore passes here.
            if (bNumProcess && (attValue4 == "R" || attValue4 == "RA") && (nNumProcess < 225 || nNumProcess > 1225))
            {
                // For R and RA the upper limit drops to 1225, so 1250 with RA fails.
                resultPassed = false;
            }

            // Keileiste ohne Walzenantrieb  SF->  Loesung = 50

            int nNumProcess2;
            // Same TryParse pattern for the value under "03.04": a non-integer disables the rules
            // on nNumProcess2.
            bool bNumProcess2 = Int32.TryParse(ParserBase.GetErpAttributeValue("03.04", request.Parts, "none"), out nNumProcess2);

            if (attValue4 == "0")
            {
                if (bNumProcess == true)
                {
                    if (nNumProcess >= 225 && nNumProcess <= 2025)
                    {
                        // Within the 225..2025 range for "0", the "03.04" value must be one of the
                        // eight listed steps. For example, 375 is not in the list and fails, while
                        // 325 passes. Outside that range this rule is skipped, but the check at
                        // the top has already failed the request.
                        if (bNumProcess2 == true && Array.IndexOf(new[] { 75, 125, 175, 225, 275, 325, 425, 525 }, nNumProcess2) == -1)
                        {
                            resultPassed = false;
                        }
                    }
                }
            }

            // SF <= 725  OR  9xx <= Breite <= 1025    =  Keine Ubertragung

            var attValue11 = ParserBase.GetErpAttributeValue("06.01", request.Parts, "0");

            // && binds tighter than ||, so there are two alternatives. First: "01.12" is "0",
            // "01.15" is "0", R or RA, "06.01" is SAS or AB, and either nNumProcess is below 225,
            // in 726..774, in 876..924 or above 1025, or nNumProcess2 is not among 75..275 in
            // steps of 50. Second: "01.12" is E or M with the same "01.15" and "06.01" conditions,
            // and no numeric check. Example: "0", "0", "AB" with 750 fails; 800 with 125 passes.
            if (attValue2 == "0" && (new[] { "0", "R", "RA" }.Contains(attValue5) == true
                && new[] { "SAS", "AB" }.Contains(attValue11) == true)
                && ((bNumProcess == true && (nNumProcess < 225
                                                || (nNumProcess > 725 && nNumProcess < 775)
                                                || (nNumProcess > 875 && nNumProcess < 925)
                                                || nNumProcess > 1025)
                        || (bNumProcess2 == true && Array.IndexOf(new[] { 75, 125, 175, 225, 275 }, nNumProcess2) == -1)))
                || ((attValue2 == "E" || attValue2 == "M") && (new[] { "0", "R", "RA" }.Contains(attValue5) == true
                && new[] { "SAS", "AB" }.Contains(attValue11) == true)))
            {
                resultPassed = false;
            }

            // Keileiste mit Walzenantrieb   SF-> Loesung = 63
            if (attValue4 == "0" && attValue11 == "AG")
            {
                // AG with "0": nNumProcess 225..2025 and nNumProcess2 75..525 as continuous
                // ranges. The step list applied to every "0" request above still holds, so 375 is
                // rejected there even though it lies in this range.
                if (bNumProcess && (nNumProcess < 225 || nNumProcess > 2025))
                {
                    resultPassed = false;
                }

                if (bNumProcess2 && (nNumProcess2 < 75 || nNumProcess2 > 525))
                {
                    resultPassed = false;
                }
            }

            // Variabel OV mit Walzenantrieb SF-> Loesung = 63
            if (new[] { "R", "RA" }.Contains(attValue4) && attValue11 == "AG")
            {
                // For R/RA with AG, the limits shrink to 225..1225 for nNumProcess and 75..325 for
                // nNumProcess2.
                if (bNumProcess && (nNumProcess < 225 || nNumProcess > 1225))
                {
                    resultPassed = false;
                }

                if (bNumProcess2 && (nNumProcess2 < 75 || nNumProcess2 > 325))
                {
                    resultPassed = false;
                }
            }

            // Single/Single-Sonder          SF->  Loesung = 75
            if (attValue4 == "0" && attValue11 == "AS")
            {
                // AS with "0": nNumProcess 225..2025, and nNumProcess2 must be one of 75, 125,
                // 175, 225 or 275.
                if (bNumProcess && (nNumProcess < 225 || nNumProcess > 2025))
                {
                    resultPassed = false;
                }

                if (bNumProcess2 && Array.IndexOf(new[] { 75, 125, 175, 225, 275 }, nNumProcess2) == -1)
                {
                    resultPassed = false;
                }
            }

            // Variabel OV/Single-Sonder     SF-> Loesung = 75
            if ((attValue4 == "R" || attValue4 == "RA") && attValue11 == "AS")
            {
                // R/RA with AS: same step list, but the nNumProcess ceiling drops to 1025, so 1100
                // fails.
                if (bNumProcess && (nNumProcess < 225 || nNumProcess > 1025))
                {
                    resultPassed = false;
                }

                if (bNumProcess2 && Array.IndexOf(new[] { 75, 125, 175, 225, 275 }, nNumProcess2) == -1)
                {
                    resultPassed = false;
                }
            }

            // Keileiste mit Platikleiste    SF-> Loesung = 62
            if (attValue4 == "0" && attValue11 == "LB")
            {
                // LB with "0" allows nNumProcess2 up to 625, but values such as 575 that pass this
                // range are still rejected by the step list applied to every "0" request above.
                if (bNumProcess && (nNumProcess < 225 || nNumProcess > 2025))
                {
                    resultPassed = false;
                }

                if (bNumProcess2 && (nNumProcess2 < 75 || nNumProcess2 > 625))
                {
                    resultPassed = false;
                }
            }

            // Variabel OV mit Plastikleiste  SF-> Loesung = 62
            if (new[] { "R", "RA" }.Contains(attValue4) && attValue11 == "LB")
            {
                // LB with R/RA uses the same limits as the AG block for R/RA.
                if (bNumProcess && (nNumProcess < 225 || nNumProcess > 1225))
                {
                    resultPassed = false;
                }

                if (bNumProcess2 && (nNumProcess2 < 75 || nNumProcess2 > 325))
                {
                    resultPassed = false;
                }
            }

            // VAR BS/BE

            var attValue12 = ParserBase.GetErpAttributeValue("08.01", request.Parts, "0");

            // SP or VS under "08.01" rejects when "06.01" is AB.
            if (new[] { "SP", "VS" }.Contains(attValue12) && attValue11 == "AB")
            {
                resultPassed = false;
            }

            // DR25/DR35

            var attValue9 = ParserBase.GetErpAttributeValue("05.01", request.Parts, "0");

            // H or HV under "06.01" rejects any non-"0" value under "05.01".
            if (new[] { "H", "HV" }.Contains(attValue11) && attValue9 != "0")
            {
                resultPassed = false;
            }

            // Variabel 50/Variabel 70 > unvollstaendig

            var attValue13 = ParserBase.GetErpAttributeValue("07.01", request.Parts, "0"); // is cast to BC0 Variabel 50 (see AttributeId)

            // R or RA with BS or BE under "01.15" needs a non-"0" value under "07.01"; "0" fails.
            if (new[] { "R", "RA" }.Contains(attValue4) && new[] { "BS", "BE" }.Contains(attValue5) && attValue13 == "0")
            {
                resultPassed = false;
            }

            // True only if no rule above set it to false.
            return resultPassed;
        }

        private static bool EvaluateRequest_TR2_ACC(IParserInput request)
        {
            // Rejects every request without reading it.
            return false;
        }

        /// <summary>
        /// Internal, so other code in the assembly can call it directly. It insists on the TR-2014
        /// series and throws InvalidOperationException for any other, comparing case-insensitively
        /// with the invariant culture.
        /// </summary>
        internal static bool EvaluateRequest_TR(IParserInput request)
        {
            if (!string.Equals(request.Serie, "TR-2014", StringComparison.InvariantCultureIgnoreCase))
            {
                throw new InvalidOperationException();
            }

            // Requests whose "07.06" value is anything but "AS" pass without the dimension check.
            if (ParserBase.GetErpAttributeValue("07.06", request.Parts, attempCasting: true) != "AS")
            {
                return true;
            }

            // Only AS requests reach the parse; a non-numeric value under "09.02" or "09.01" makes
            // int.Parse throw.
            var width = int.Parse(ParserBase.GetErpAttributeValue("09.02", request.Parts, attempCasting: true));
            var length = int.Parse(ParserBase.GetErpAttributeValue("09.01", request.Parts, attempCasting: true));

            // Only the widths 125, 225 and 325 are allowed, each with a length of at most 1225.
            // Example: width 225 with length 1225 passes, length 1230 fails, and width 200 falls
            // past the switch to false.
            switch (width)
            {
                case 125:
                case 225:
                case 325:
                    return length <= 1225;
            }

            return false;
        }

    }
}
