/*
 * Turns an ERP order request into a dictionary of CPQ characteristic names and values by picking
 * the parser that matches the request's product series. Parse trims and upper-cases the series,
 * then switches on it. Some series choose further by market area or by individual ERP part values.
 * Any exception raised while choosing or running a parser is wrapped. Afterwards a "reft" entry
 * may be stamped, depending on the article number generated for the request. Parse_DEFVZ_K30 is
 * one of these parsers: it fills its own dictionary through Map and returns it, and Parse passes
 * that dictionary on as the result.
 */
using CYSADEX.Services.FeatureList.Parser;
using System;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// Lookup from ERP information to CPQ ordeer feature characteristics
    /// </summary>
    /// <remarks>
    /// Internal logic of CYSADEX assumes that Change of CPQ is not allowed. Also CYSADEX will send values
    /// for each CPQ characteristics during creation of order. Therefore it is not possible
    /// to not sending CPQ characteristic. Thats meens that all characteristics must be initialized, but value can be 'Z00'
    /// </remarks>
    public partial class ParserGeneric : ParserBase
    {
        /// <summary>
        /// Returns the dictionary built by the one parser chosen for the normalised series.
        /// Unlisted series throw NotSupportedException. Any exception raised while choosing or
        /// running a parser reaches the caller as a plain Exception whose message names the
        /// untrimmed series. After a parser returns, the article generated from the request is
        /// checked against six country prefixes and may add a "reft" entry. That step runs outside
        /// the try, so exceptions from it are not wrapped.
        /// </summary>
        public static Dictionary<String, String> Parse(IParserInput request)
        {
            // Starts empty and is replaced only when a branch assigns a parser's result. Some
            // branches assign nothing: MD-2014, a nested switch value with no matching case,
            // WG-KUL-2014 outside Spain, and JZ-2014 outside Spain with 01.01 neither S nor P.
            // Those return this empty dictionary, which can still receive the "reft" entry at the
            // end.
            Dictionary<String, String> ret = new Dictionary<string, string>();

            // Covers series normalisation, every market area and Parts lookup, and every parser
            // call. Whatever any of them throws leaves through the single catch below.
            try
            {
                // Normalisation makes matching ignore surrounding spaces and letter case. Example:
                // " pegasus-2014 " becomes "PEGASUS-2014" and selects Parse_Pegasus. A null Serie
                // makes Trim throw NullReferenceException inside the try, so it is reported as a
                // failed parse.
                var serie = request.Serie.Trim().ToUpperInvariant();

                // All case labels are upper-case literals, so they can match the upper-cased
                // series. Labels are compared as whole strings, so suffixed labels such as
                // "CA-2014_CZ" and "VSD50_ES-2014" are separate series from "CA-2014" and
                // "VSD50-2014".
                switch (serie)
                {
                    case "PEGASUS-2014":
                        // Each case assigns ret from exactly one parser and then breaks. The
                        // parser's dictionary replaces the empty one created above; it is not
                        // merged into it.
                        ret = Parse_Pegasus(request);
                        break;
                    case "LKK-2014":
                        ret = Parse_LKK(request);
                        break;
                    case "LKR-2014":
                        ret = Parse_LKR(request);
                        break;
                    case "LEO-2014":
                        ret = Parse_LEO(request);
                        break;
                    case "LEV-2014":
                        ret = Parse_LEV(request);
                        break;
                    case "PCD-2014":
                        ret = Parse_PCD(request);
                        break;
                    case "ADD-2014":
                        ret = Parse_DEADD(request);
                        break;
                    case "AIRNAMIC-2014":
                        ret = Parse_DEAIRNAMIC(request);
                        break;
                    case "ARK-2014":
                        ret = Parse_DEARK(request);
                        break;
                    case "ARK2-2014":
                        ret = Parse_DEARK2(request);
                        break;
                    case "DCS-2014":
                        ret = Parse_DEDCS(request);
                        break;
                    case "DR30-2014":
                        ret = Parse_CHDR(request);
                        break;
                    // CAH-2014 is routed to Parse_CZCAH_Old, while CA-2014_CZ goes to Parse_CZCAH
                    // and plain CA-2014 to Parse_DECA further down. These three labels must stay
                    // distinct or one of the three parsers becomes unreachable.
                    case "CAH-2014":
                        ret = Parse_CZCAH_Old(request);
                        break;
                    case "CA-2014_CZ":
                        ret = Parse_CZCAH(request);
                        break;
                    case "CK-2014_CZ":
                        ret = Parse_CZCK(request);
                        break;
                    case "CFE-2014":
                        ret = Parse_DECFE(request);
                        break;
                    case "CFS-2014":
                        ret = Parse_DECFS(request);
                        break;
                    case "WD-2014":
                        ret = Parse_CHWD(request);
                        break;
                    case "RA-2014":
                        ret = Parse_CHRA(request);
                        break;
                    case "DD-2014":
                        ret = Parse_CHDD(request);
                        break;
                    // FBK-2014 and FBA-2014 fall through to one shared parser, so a request from
                    // either series gets the same characteristic mapping.
                    case "FBK-2014":
                    case "FBA-2014":
                        ret = Parse_DEFBA_FBK(request);
                        break;
                    case "FD-2014":
                        // The market area is upper-cased but neither trimmed nor null-guarded.
                        // "Spain" and "spain" select the ESParser route, but " Spain" does not. A
                        // null MarketArea throws inside the try and surfaces as a failed parse.
                        // Every other value, for example "Germany", takes the DE parser in the
                        // else branch. The other market area checks follow this same rule, except
                        // the one for LVS-2014.
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            // The ESParser parsers are called as instance methods, so a new
                            // ESParser is created for this one call and not kept afterwards.
                            ret = new ESParser().Parse_ESFD(request);
                        }
                        else
                        {
                            ret = Parse_DEFD(request);
                        }
                        break;
                    case "FDE-2014":
                        ret = Parse_DEFDE(request);
                        break;
                    case "RFD-2014":
                        // RFD-2014, TDF-2014, TDV-2014 and VDW-2014 below repeat the FD-2014
                        // pattern: a Spanish ESParser method when the market area is SPAIN,
                        // otherwise a fixed DE parser. No ERP part value is consulted for them.
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            ret = new ESParser().Parse_ESRFD(request);
                        }
                        else
                        {
                            ret = Parse_DERFD(request);
                        }
                        break;
                    case "TDF-2014":
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            ret = new ESParser().Parse_ESTDF(request);
                        }
                        else
                        {
                            ret = Parse_DETDF(request);
                        }
                        break;

                    case "TDV-2014":
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            ret = new ESParser().Parse_ESTDV(request);
                        }
                        else
                        {
                            ret = Parse_DETDV(request);
                        }
                        break;

                    case "TID-2014":
                        ret = Parse_DETID(request);
                        break;
                    case "TVM-VARI-2014":
                        ret = Parse_DETVM(request);
                        break;
                    case "VD-2014":
                        ret = Parse_DEVD(request);
                        break;
                    case "VDL-2014":
                        ret = Parse_DEVDL(request);
                        break;
                    case "VDW-2014":
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            ret = new ESParser().Parse_ESVDW(request);
                        }
                        else
                        {
                            ret = Parse_DEVDW(request);
                        }
                        break;
                    case "XARTO-2014":
                        ret = Parse_DEXARTO(request);
                        break;
                    // The Spanish parser is chosen in two ways: by market area, or for any market
                    // when part 01.03 is A, C or AR. Example: MarketArea "Germany" with 01.03 "AR"
                    // still returns Parse_ESADLR, while 01.03 "B" falls through to Parse_DEADLR.
                    // Here the Spanish parser is called directly on this class, not through an
                    // ESParser instance.
                    case "ADLR-2014":
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            ret = Parse_ESADLR(request);
                            // The break inside the if ends the case at once, so the later 01.03
                            // test and the DE assignment are skipped for Spain.
                            break;
                        }

                        // Part 01.03 is read through the Parts indexer rather than
                        // GetErpAttributeValue. Contains uses ordinary, case-sensitive string
                        // equality, so "a" or "A " would not match and would lead to the DE
                        // parser.
                        if (new[] { "A", "C", "AR" }.Contains(request.Parts["01.03"]))
                        {
                            ret = Parse_ESADLR(request);
                            break;
                        }

                        ret = Parse_DEADLR(request);
                        break;
                    // Same shape as ADLR-2014, but the value set also holds AG, and both Spanish
                    // routes go through an ESParser instance. Example: 01.03 "AG" selects
                    // Parse_ESADLQ here, while the same value under ADLR-2014 selects
                    // Parse_DEADLR.
                    case "ADLQ-2014":
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            ret = new ESParser().Parse_ESADLQ(request);
                            break;
                        }
                        
                        if (new[] { "A", "C", "AR", "AG" }.Contains(request.Parts["01.03"]))
                        {
                            ret = new ESParser().Parse_ESADLQ(request);
                            break;
                        }
                        ret = Parse_DEADLQ(request);
                        break;
                    case "DLQ-2014":
                        ret = Parse_DEDLQ(request);
                        break;
                    // DLQ-2014, DLQ-AK-2014, DLQL-2014 and DLQL-AB-2014 are four separate labels.
                    // Each has its own parser, and nothing is chosen from ERP part values.
                    case "DLQ-AK-2014":
                        ret = Parse_DEDLQ_1_4_AK(request);
                        break;

                    case "DLQL-2014":
                        ret = Parse_DEDLQL(request);
                        break;
                    case "DLQL-AB-2014":
                        ret = Parse_DEDLQL_AB(request);
                        break;
                    case "VDR-2014":
                        ret = Parse_DEVDR(request);
                        break;
                    // VSD15-2014 calls its Spanish-named parser directly on this class for every
                    // market area. VSD35-2014 below splits on market area. VSD50 keeps Spain apart
                    // through a separate series label, VSD50_ES-2014, instead of a market area
                    // check.
                    case "VSD15-2014":
                        ret = Parse_ESVSD15(request);
                        break;
                    case "VSD35-2014":
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            ret = new ESParser().Parse_ESVSD35(request);
                        }
                        else
                        {
                            ret = Parse_DEVSD35(request);
                        }
                        break;
                    case "VSD50-2014":
                        ret = Parse_DEVSD50(request);
                        break;
                    case "VSD50_ES-2014":
                        ret = new ESParser().Parse_ESVSD50(request);
                        break;

                    // In the PL series, the plain and -CS variants are distinct series labels with
                    // their own parsers; no ERP part is inspected to choose between them.
                    case "PL18-2014":
                        ret = Parse_DEPL18(request);
                        break;
                    case "PL18-CS-2014":
                        ret = Parse_DEPL18_CS(request);
                        break;
                    case "PL35-2014":
                        ret = Parse_DEPL35(request);
                        break;
                    case "PL50-2014":
                        ret = Parse_DEPL50(request);
                        break;
                    case "PL50-CS-2014":
                        ret = Parse_DEPL50CS(request);
                        break;
                    case "PL35-CS-2014":
                        ret = Parse_DEPL35_CS(request);
                        break;
                    // These six series, AF through AGS, call Spanish-prefixed parsers on this
                    // class without any market area check, so every market gets the same mapping
                    // for them.
                    case "AF-2014":
                        ret = Parse_ESAF(request);
                        break;
                    case "AH-2014":
                        ret = Parse_ESAH(request);
                        break;
                    case "ASL-2014":
                        ret = Parse_ESASL(request);
                        break;
                    case "AT-2014":
                        ret = Parse_ESAT(request);
                        break;
                    case "AWT-2014":
                        ret = Parse_ESAWT(request);
                        break;
                    case "AGS-2014":
                        ret = Parse_ESAGS(request);
                        break;

                    // Part 07.01 equal to exactly EF selects the _EF parser. Any other value,
                    // including lower-case "ef", selects the plain one. TR-2014 and TRS-2014 below
                    // apply the same test, while TRS-K-2014 and TRS-R-2014 have fixed parsers.
                    case "SL-2014":
                        if (request.Parts["07.01"] == "EF")
                        {
                            ret = Parse_DESL_EF(request);
                        }
                        else
                        {
                            ret = Parse_DESL(request);
                        }
                        break;
                    case "TR-2014":
                        if (request.Parts["07.01"] == "EF")
                        {
                            ret = Parse_DETR_EF(request);
                        }
                        else
                        {
                            ret = Parse_DETR(request);
                        }
                        break;
                    case "TRS-2014":
                        if (request.Parts["07.01"] == "EF")
                        {
                            ret = Parse_DETRS_EF(request);
                        }
                        else
                        {
                            ret = Parse_DETRS(request);
                        }
                        break;
                    case "TRS-K-2014":
                        ret = Parse_DETRS_K(request);
                        break;
                    case "TRS-R-2014":
                        ret = Parse_DETRS_R(request);
                        break;
                    case "VAT-2014":
                        ret = Parse_ESVAT(request);
                        break;
                    // The BASIC and COVER grille series share Parse_DEX_GRILLE, while
                    // X-GRILLE-MODUL-2014 uses the separate Parse_ESXGM.
                    case "X-GRILLE-BASIC-2014":
                        ret = Parse_DEX_GRILLE(request);
                        break;
                    case "X-GRILLE-COVER-2014":
                        ret = Parse_DEX_GRILLE(request);
                        break;
                    case "X-GRILLE-MODUL-2014":
                        ret = Parse_ESXGM(request);
                        break;
                    case "DUK-2014":
                        ret = Parse_DEDUK(request);
                        break;
                    case "TJN-2014":
                        ret = Parse_DETJN(request);
                        break;
                    case "QLE-2014":
                        ret = Parse_DEQLE(request);
                        break;
                    case "QLF-2014":
                        ret = Parse_DEQLF(request);
                        break;
                    case "QLV-2014":
                    // QLV-360-2014 falls through to the same parser as QLV-2014.
                    case "QLV-360-2014":
                        ret = Parse_DEQLV(request);
                        break;
                    case "QSH-2014":
                        ret = Parse_DEQSH(request);
                        break;
                    case "ISH-2014":
                        ret = Parse_DEISH(request);
                        break;
                    case "LVS-2014":
                        // Only this market area check uses the null-conditional operator. A null
                        // MarketArea yields null, the comparison with "SPAIN" is false, and
                        // Parse_DELVS runs instead of an exception being raised.
                        if (request.MarketArea?.ToUpperInvariant() == "SPAIN")
                        {
                            ret = new ESParser().Parse_LVS(request);
                        }
                        else
                        {
                            ret = Parse_DELVS(request);
                        }
                        break;
                    case "Z-LVS-2014":
                        ret = Parse_DEZ_LVS(request);
                        break;
                    case "DID312-2014":
                        ret = Parse_DEDID312(request);
                        break;
                    case "DID632-2014":
                        ret = Parse_DEDID632(request);
                        break;
                    case "DID642":
                        ret = Parse_DEDID642(request);
                        break;
                    case "DID604-2014":
                        ret = Parse_DEDID604(request);
                        break;
                    case "DID614-2014":
                        ret = Parse_DEDID614(request);
                        break;
                    case "DID-R-2014":
                        // DID-R-2014 is the only DID series here that splits on market area. The
                        // other DID labels each map to one fixed parser.
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            ret = new ESParser().Parse_ESDID_R(request);
                        }
                        else
                        {
                            ret = Parse_DEDID_R(request);
                        }
                        break;
                    case "DID-E2-2014":
                        ret = Parse_DEDID_E2(request);
                        break;
                    case "DID-F-2014":
                        ret = Parse_DEDID_F(request);
                        break;
                    case "IDH-2014":
                        ret = Parse_DEIDH(request);
                        break;
                    case "QLI-2014":
                        ret = Parse_DEQLI(request);
                        break;
                    case "BID-2014":
                        ret = Parse_DEBID(request);
                        break;
                    case "PFC-2014":
                        ret = Parse_DEPFC(request);
                        break;
                    case "PFS-2014":
                        ret = Parse_DEPFS(request);
                        break;
                    case "PFN-2014":
                        ret = Parse_DEPFN(request);
                        break;
                    case "PFG-2014":
                        ret = Parse_DEPFG(request);
                        break;
                    case "MFI-2014":
                        ret = Parse_DEMFI(request);
                        break;
                    case "MFE-2014":
                        ret = Parse_DEMFE(request);
                        break;
                    case "MFC-2014":
                        ret = Parse_DEMFC(request);
                        break;
                    case "MFP-2014":
                        ret = Parse_DEMFP(request);
                        break;
                    case "MFCA-2014":
                        ret = Parse_DEMFCA(request);
                        break;
                    case "MFPCR-2014":
                        ret = Parse_DEMFPCR(request);
                        break;
                    case "FHD-2014":
                        ret = Parse_DEFHD(request);
                        break;
                    case "SCF-2014":
                        ret = Parse_DESCF(request);
                        break;
                    case "SIF-2014":
                        ret = Parse_DESIF(request);
                        break;
                    case "SCHOOLAIR-D-2014":
                        ret = Parse_DESAD(request);
                        break;
                    case "SCHOOLAIR-B-2014":
                        ret = Parse_DESAB(request);
                        break;
                    case "SCHOOLAIR-V-2014":
                        ret = Parse_DESAV(request);
                        break;
                    case "FSL-B-ZAB/SEK-2014":
                        ret = Parse_FSL_B_ZAB_SEK(request);
                        break;
                    case "FSL-U-ZAS-2014":
                        ret = Parse_FSL_U_ZAS(request);
                        break;
                    case "FSL-V-ZAB/SEK-2014":
                        ret = Parse_FSL_V_ZAB_SEK(request);
                        break;
                    // In Spain a single ESParser method handles the whole series. Elsewhere the
                    // parser depends on parts 01.01 and 01.02: S with A2 gives Parse_DEJZ_S_A2, S
                    // with any other 01.02 gives Parse_DEJZ_S, and P is handled the same way with
                    // the P parsers.
                    case "JZ-2014":
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            ret = new ESParser().Parse_ESJZ(request);
                            // This break skips the 01.01 and 01.02 tests below, so for Spain those
                            // part values play no part in choosing the parser.
                            break;
                        }

                        // The two if blocks are independent, not else-linked, but 01.01 cannot
                        // equal both S and P, so at most one of them assigns. Any other 01.01
                        // value leaves ret as the empty dictionary without an exception.
                        if (request.Parts["01.01"] == "S")
                        {
                            // Example: 01.01 "P" with 01.02 "A2" skips this block, and the next
                            // block then picks Parse_DEJZ_P_A2.
                            ret = request.Parts["01.02"] == "A2" ? Parse_DEJZ_S_A2(request) : Parse_DEJZ_S(request);
                        }

                        if (request.Parts["01.01"] == "P")
                        {
                            ret = request.Parts["01.02"] == "A2" ? Parse_DEJZ_P_A2(request) : Parse_DEJZ_P(request);
                        }
                        break;
                    case "JZ-AL-2014":
                        ret = Parse_DEJZ_AL(request);
                        break;
                    case "JZ-HL-2014":
                        ret = Parse_DEJZ_HL(request);
                        break;
                    case "JZ-LL-2014":
                        // Only 01.02 decides here: "A2" gives the A2 parser, and any other value,
                        // including a different case, gives Parse_DEJZ_LL.
                        if (request.Parts["01.02"] == "A2")
                        {
                            ret = Parse_DEJZ_LL_A2(request);
                        }
                        else
                        {
                            ret = Parse_DEJZ_LL(request);
                        }
                        break;
                    case "JZ-LL-AL-2014":
                        ret = Parse_DEJZ_LL_AL(request);
                        break;

                    case "JZ-HL-AL-2014":
                        ret = Parse_DEJZ_HL_AL(request);
                        break;
                    case "MF-2014":
                        ret = Parse_DEMF(request);
                        break;
                    case "MP-2014":
                        ret = Parse_DEMP(request);
                        break;
                    case "UCA-2014":
                        ret = Parse_DEUCA(request);
                        break;

                    case "KSF-2014":
                        ret = Parse_DEKSF(request);
                        break;
                    case "KSFS-2014":
                        ret = Parse_DEKSFS(request);
                        break;
                    case "KSFSSP-2014":
                        ret = Parse_DEKSFSSP(request);
                        break;
                    case "DCA-2014":
                        ret = Parse_DEDCA(request);
                        break;
                    case "TFC-2014":
                        ret = Parse_DETFC(request);
                        break;
                    case "TFW-2014":
                        ret = Parse_DETFW(request);
                        break;
                    case "TFM-2014":
                        ret = Parse_DETFM(request);
                        break;
                    case "TFP-2014":
                        ret = Parse_DETFP(request);
                        break;
                    case "ACFI-2014":
                        ret = Parse_DEACFI(request);
                        break;
                    case "ACFC-2014":
                        ret = Parse_DEACFC(request);
                        break;
                    case "ACF-2014":
                        ret = Parse_DEACF(request);
                        break;
                    // The nested switch on 01.01 has no default. The values 100, 200 and 230 each
                    // choose a parser, and anything else, for example "300", leaves ret empty
                    // without an exception. XSA-2014 and XKA-2014 also accept 300; MKA-2014 does
                    // not.
                    case "MSA-2014":
                        switch (request.Parts["01.01"])
                        {
                            case "100":
                                ret = Parse_MSA100(request);
                                break;
                            case "200":
                                ret = Parse_MSA200(request);
                                break;
                            case "230":
                                ret = Parse_DEMSA230(request);
                                break;
                        }
                        break;
                    case "XSA-2014":
                        switch (request.Parts["01.01"])
                        {
                            case "100":
                                ret = Parse_XSA100(request);
                                break;
                            case "200":
                                ret = Parse_XSA200(request);
                                break;
                            case "230":
                                ret = Parse_DEXSA230(request);
                                break;
                            case "300":
                                ret = Parse_XSA300(request);
                                break;
                        }
                        break;
                    case "MKA-2014":
                        switch (request.Parts["01.01"])
                        {
                            case "100":
                                ret = Parse_DEMKA100(request);
                                break;
                            case "200":
                                ret = Parse_DEMKA200(request);
                                break;
                            case "230":
                                ret = Parse_DEMKA230(request);
                                break;
                        }
                        break;
                    case "XKA-2014":
                        switch (request.Parts["01.01"])
                        {
                            case "100":
                                ret = Parse_DEXKA100(request);
                                break;
                            case "200":
                                ret = Parse_XKA200(request);
                                break;
                            case "230":
                                ret = Parse_DEXKA230(request);
                                break;
                            case "300":
                                ret = Parse_DEXKA300(request);
                                break;
                        }
                        break;
                    // RKA-2014 always uses the 200 parser, with no switch on 01.01 as in the MSA,
                    // XSA, MKA and XKA series.
                    case "RKA-2014":
                        ret = Parse_DERKA200(request);
                        break;
                    case "CF-2014":
                        ret = Parse_DECF(request);
                        break;
                    case "CS-2014":
                        ret = Parse_DECS(request);
                        break;
                    case "CA-2014":
                        ret = Parse_DECA(request);
                        break;
                    case "CB-2014":
                        ret = Parse_DECB(request);
                        break;
                    case "CAK-2014":
                        ret = Parse_DECAK(request);
                        break;
                    case "TS-2014":
                        ret = Parse_DETS(request);
                        break;
                    case "TX-2014":
                        ret = Parse_DETX(request);
                        break;
                    case "FK-EU-2014":
                        ret = Parse_DEFK_EU(request);
                        break;
                    case "FK2-EU-2014":
                        ret = Parse_DEFK2_EU(request);
                        break;
                    // The TRANSFER labels reuse their base series' parsers: FK2-EU-TRANSFER-2014
                    // shares Parse_DEFK2_EU here, and FK-EU-TRANSFER-2014 shares Parse_DEFK_EU
                    // below.
                    case "FK2-EU-TRANSFER-2014":
                        ret = Parse_DEFK2_EU(request);
                        break;
                    case "FK2-DV-2014":
                        ret = Parse_DEFK2_DV(request);
                        break;
                    case "FV-EU-2014":
                        ret = Parse_DEFV_EU(request);
                        break;
                    case "ZL-2014":
                        ret = Parse_DEZL(request);
                        break;
                    case "FKA2-EU-2014":
                        ret = Parse_DEFKA2_EU(request);
                        break;
                    case "FK-EU-TRANSFER-2014":
                        ret = Parse_DEFK_EU(request);
                        break;
                    case "FKS-EU-2014":
                        ret = Parse_DEFKS_EU(request);
                        break;
                    case "FKRS-EU-2014":
                    // FKRS-EU-2014 and FKRS-EU-AIRTRAN-2014 fall through to one parser, as
                    // EK-JS-2014 and EK-JZ-2014 do below.
                    case "FKRS-EU-AIRTRAN-2014":
                        ret = Parse_DEFKRS_EU(request);
                        break;
                    case "FKR-EU-2014":
                        ret = Parse_DEFKR_EU(request);
                        break;
                    case "EK-JS-2014":
                    case "EK-JZ-2014":
                        ret = Parse_DEEK_J__Z_S(request);
                        break;
                    case "EK-EU-2014":
                        ret = Parse_DEEK_EU(request);
                        break;
                    case "EK2-EU-2014":
                        ret = Parse_DEEK2_EU(request);
                        break;

                    // This is a three-way choice, made in order: Spain first, then part 04.01
                    // compared with EASY, then the standard parser. Example: MarketArea "France"
                    // with 04.01 "Easy" gives Parse_DETVRE_DETVRDE, because the part value is
                    // upper-cased before the comparison.
                    case "TVR-VARI-2014":
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            ret = new ESParser().Parse_ESTVR(request);
                            break;
                        }

                        // This is the only ERP part value in Parse that is upper-cased before it
                        // is compared. Every other part test here is case-sensitive.
                        if (GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant() == "EASY")
                        {
                            ret = Parse_DETVRE_DETVRDE(request);
                            break;
                        }

                        ret = Parse_DETVR_DETVRD(request);
                        break;

                    case "TVA-VARI-2014":
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            ret = new ESParser().Parse_ESTVA(request);
                            break;
                        }

                        // A 01.01 value of D picks the D variant, and any other value picks the
                        // plain parser. The value is read through GetErpAttributeValue rather than
                        // the Parts indexer. TVZ-VARI-2014, RN-EX-2014, EN-EX-2014 and EN-2014 use
                        // the same D test.
                        if (GetErpAttributeValue("01.01", request.Parts) == "D")
                        {
                            ret = Parse_DETVAD(request);
                        }
                        else
                        {
                            ret = Parse_DETVA(request);
                        }
                        break;
                    case "TVZ-VARI-2014":
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            ret = new ESParser().Parse_ESTVZ(request);
                            break;
                        }

                        if (GetErpAttributeValue("01.01", request.Parts) == "D")
                        {
                            ret = Parse_DETVZD(request);
                        }
                        else
                        {
                            ret = Parse_DETVZ(request);
                        }
                        break;
                    case "TVE-VARI-2014":
                        ret = Parse_DETVE(request);
                        break;
                    case "TVLK-VARI-2014":
                        ret = Parse_DETVLK(request);
                        break;
                    case "TVZ-LAB-2014":
                        ret = Parse_DETVZL(request);
                        break;
                    case "VMLK-LAB-2014":
                        ret = Parse_DEVMLK(request);
                        break;
                    case "TA-SILENZIO-LAB-2014":
                        ret = Parse_DETA_SL(request);
                        break;
                    case "FMS-LAB-2014":
                        ret = Parse_DEFMS(request);
                        break;
                    case "FMC-2014":
                        ret = Parse_DEFMC2(request);
                        break;
                    case "FMP-2014":
                        ret = Parse_DEFMP(request);
                        break;
                    case "FMR-2014":
                        ret = Parse_DEFMR(request);
                        break;
                    case "FVZ-K30-2014":
                        ret = Parse_DEFVZ_K30(request);
                        break;

                    case "TAM-LAB-2014":
                        ret = Parse_DETAM(request);
                        break;
                    case "VMRK-LAB-2014":
                        ret = Parse_DEVMRKL(request);
                        break;
                    case "VMR-LAB-2014":
                        ret = Parse_DEVMRL(request);
                        break;
                    case "VME-LAB-2014":
                        ret = Parse_DEVMEL(request);
                        break;
                    case "TZ-SILENZIO-LAB-2014":
                        ret = Parse_DETZ_SL(request);
                        break;
                    case "TVA-LAB-2014":
                        ret = Parse_DETVAL(request);
                        break;
                    case "TVT-LAB-2014":
                        ret = Parse_DETVTL(request);
                        break;
                    case "TVLK-LAB-2014":
                        ret = Parse_DETVLKL(request);
                        break;
                    case "TVRK-VARI-2014":
                        ret = Parse_DETVRK(request);
                        break;
                    case "TVRK-LAB-2014":
                        ret = Parse_DETVRKL(request);
                        break;
                    case "TVJ-VARI-2014":
                        // TVJ-VARI-2014 and TVT-VARI-2014 split only on market area. Their LAB
                        // labels, such as TVJ-LAB-2014, have fixed parsers with no market area
                        // check.
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            ret = new ESParser().Parse_ESTVJ_ESTVJD(request);
                        }
                        else
                        {
                            ret = Parse_DETVJ_DETVJD(request);
                        }
                        break;

                    case "TVJ-LAB-2014":
                        ret = Parse_DETVJL(request);
                        break;
                    case "TVT-VARI-2014":
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            ret = new ESParser().Parse_ESTVT(request);
                        }
                        else
                        {
                            ret = Parse_DETVT_DETVTD(request);
                        }
                        break;
                    // The SILENZIO series split on market area, while their LAB forms above,
                    // TA-SILENZIO-LAB-2014 and TZ-SILENZIO-LAB-2014, use fixed parsers for every
                    // market.
                    case "TA-SILENZIO-2014":
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            ret = new ESParser().Parse_TA_S(request);
                        }
                        else
                        {
                            ret = Parse_DETA_S(request);
                        }
                        break;

                    case "TZ-SILENZIO-2014":
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            ret = new ESParser().Parse_TZ_S(request);
                        }
                        else
                        {
                            ret = Parse_DETZ_S(request);
                        }
                        break;

                    case "LVC-VARI-2014":
                        ret = Parse_DELVC(request);
                        break;

                    case "RN-2014":
                        // Both flags are computed before the market area branch. dBo is read only
                        // outside Spain. Bs decides in both branches.
                        bool dBo = GetErpAttributeValue("01.01", request.Parts) == "D";
                        // Bs reads part 01.00 through the GetErpAttributeValue overload that takes
                        // string.Empty as third argument, while dBo uses the two-argument form.
                        bool Bs = GetErpAttributeValue("01.00", request.Parts, string.Empty) == "S";

                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            // In Spain, 01.00 "S" still selects the DE parser Parse_DERNS. Only
                            // other values go to the ESParser route.
                            if (Bs)
                            {
                                ret = Parse_DERNS(request);
                            }
                            else
                            {
                                ret = new ESParser().Parse_ESRN(request);
                            }
                        }
                        else
                        {
                            // The order of the tests matters: Bs is checked before dBo. Example:
                            // 01.00 "S" with 01.01 "D" gives Parse_DERNS, not Parse_DERND. With
                            // 01.00 "X" and 01.01 "D" the result is Parse_DERND, and with neither
                            // flag set it is Parse_DERN.
                            if (Bs)
                            {
                                ret = Parse_DERNS(request);
                            }
                            else if (dBo)
                            {
                                ret = Parse_DERND(request);
                            }
                            else
                            {
                                ret = Parse_DERN(request);
                            }
                        }

                        break;

                    case "VFL-2014":
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            ret = new ESParser().Parse_VFL(request);
                        }
                        else
                        {
                            ret = Parse_DEVFL(request);
                        }

                        break;
                    case "TVR-EX-VARI-2014":
                        ret = Parse_DETVREX(request);
                        break;

                    case "TVR-LAB-2014":
                        ret = Parse_DETVRL(request);
                        break;

                    case "RN-EX-2014":
                        if (GetErpAttributeValue("01.01", request.Parts) == "D")
                        {
                            ret = Parse_DERNDEX(request);
                        }
                        else
                        {
                            ret = Parse_DERNEX(request);
                        }
                        break;
                    case "EN-EX-2014":
                        if (GetErpAttributeValue("01.01", request.Parts) == "D")
                        {
                            ret = Parse_DEENDEX(request);
                        }
                        else
                        {
                            ret = Parse_DEENEX(request);
                        }
                        break;
                    case "AK-EX-2014":
                        ret = Parse_DEAKEX(request);
                        break;

                    case "AK-2014":
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            ret = new ESParser().Parse_ESAK(request);
                        }
                        else
                        {
                            ret = Parse_DEAK(request);
                        }
                        break;

                    case "AKK-2014":
                        ret = Parse_DEAKK(request);
                        break;

                    case "VMR-VARI-2014":
                        ret = Parse_DEVMR(request);
                        break;
                    case "VME-VARI-2014":
                        ret = Parse_DEVME(request);
                        break;
                    case "VMRK-VARI-2014":
                        ret = Parse_DEVMRK(request);
                        break;
                    case "VFR-VARI-2014":
                        ret = Parse_DEVFR(request);
                        break;
                    case "VFC-VARI-2014":
                        ret = Parse_DEVFC(request);
                        break;
                    // Unlike the MSA-style switches, this nested switch has a default, so it
                    // always assigns. Example: 01.01 "AL" gives Parse_DEWG_AL, while "A3" or an
                    // empty value gives Parse_DEWG.
                    case "WG-2014":
                        switch (GetErpAttributeValue("01.01", request.Parts))
                        {
                            case "A2":
                                ret = Parse_DEWG_A2(request);
                                break;
                            case "AL":
                                ret = Parse_DEWG_AL(request);
                                break;
                            default:
                                ret = Parse_DEWG(request);
                                break;
                        }
                        break;
                    case "WG-KUL-2014":
                        // Only for MA = Spain!
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            ret = new ESParser().Parse_ESWG_KUL(request);
                        }
                        // Outside Spain no branch assigns, so this series returns the empty
                        // dictionary, plus any "reft" entry, and does not throw the way TFCU-2014
                        // does.
                        break;
                    case "WGF-2014":
                        ret = Parse_DEWGF(request);
                        break;
                    case "WGK-2014":
                        ret = Parse_DEWGK_AL(request);
                        break;
                    case "EN-2014":
                        if (GetErpAttributeValue("01.01", request.Parts) == "D")
                        {
                            ret = Parse_DEEND(request);
                        }
                        else
                        {
                            ret = Parse_DEEN(request);
                        }
                        break;
                    case "UL-2014":
                        ret = Parse_DEUL(request);
                        break;
                    case "KUL-2014":
                        ret = Parse_DEKUL(request);
                        break;
                    // These three grille labels fall through to one shared parser.
                    case "AGW-2014":
                    case "ASW-2014":
                    case "DGW-2014":
                        ret = Parse_GRILLE(request);
                        break;
                    case "NAK-2014":
                        ret = Parse_NAK(request);
                        break;
                    case "DID600B-L-2014":
                        ret = Parse_DID600B_L(request);
                        break;
                    case "PKV-2014":
                        ret = Parse_PKV(request);
                        break;
                    case "NL-2014":
                        ret = Parse_ESNL(request);
                        break;
                    case "FSG-2014":
                        ret = Parse_DEFSG(request);
                        break;
                    case "UMR-2014":
                        ret = Parce_DEUMR(request);
                        break;
                    // All eleven QL- labels fall through to one shared parser. Adding another QL-
                    // variant with the same mapping needs only a new case label here.
                    case "QL-BE-2014":
                    case "QL-WE-2014":
                    case "QL-WF-2014":
                    case "QL-WH-2014":
                    case "QL-WR-2014":
                    case "QL-WS-2014":
                    case "QL-WV-2014":
                    case "QL-WFM-2014":
                    case "QL-WFT-2014":
                    case "QL-WQT-2014":
                    case "QL-WQT-4-2014":
                        ret = Parce_CHQL(request);
                        break;
                    case "TAP-2014":
                        ret = Parse_DETAP(request);
                        break;
                    case "ZLKS-2014":
                        ret = Parse_CZZLKS(request);
                        break;
                    case "KA-EU-2014":
                        ret = ParseDEKAEU(request);
                        break;
                    case "IDB-2014":
                        ret = ParseDEIDB(request);
                        break;
                    case "KU-K30-2014":
                        ret = Parse_DEKU_K30_EU(request);
                        break;
                    // TFCU-2014 is parsed only for Spain. Any other market area throws the same
                    // NotSupportedException text as the default case, and the catch below then
                    // wraps it.
                    case "TFCU-2014":
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            ret = new ESParser().Parse_TFCU(request);
                            break;
                        }
                        else
                        {
                            throw new NotSupportedException("Parsing of " + request.Serie + " not supported!");
                        }
                    // DUE-2014, DUE-M-2014 and DUL-2014 always go through ESParser, with no market
                    // area check.
                    case "DUE-2014":
                        ret = new ESParser().ParseESDUE(request);
                        break;
                    case "DUE-M-2014":
                        ret = new ESParser().ParseESDUEM(request);
                        break;
                    case "DUL-2014":
                        ret = new ESParser().ParseESDUL(request);
                        break;
                    // BSDG-2014 and DG-2014 share one parser. The four SELF and VAR labels below
                    // share another.
                    case "BSDG-2014":
                    case "DG-2014":
                        ret = ParseBSDG(request);
                        break;
                    case "DGSELF-2014":
                    case "DGVAR-2014":
                    case "BSDGSELF-2014":
                    case "BSDGVAR-2014":
                        ret = ParseBSDGVARSELF(request);
                        break;
                    case "MK-2014":
                        ret = ParseMK(request);
                        break;
                    case "MS-2014":
                        ret = ParseMS(request);
                        break;
                    case "RK-2014":
                        ret = ParseRK(request);
                        break;
                    case "RS-2014":
                        ret = ParseRS(request);
                        break;
                    case "XK-2014":
                        ret = ParseXK(request);
                        break;
                    case "XS-2014":
                        ret = ParseXS(request);
                        break;
                    case "SC-2014":
                        ret = Parse_DESC(request);
                        break;
                    case "FAME-2014":
                        ret = Parse_DEFAME(request);
                        break;
                    case "CM-2014":
                        ret = Parse_DECM(request);
                        break;
                    case "SPL-2014":
                        ret = Parse_DESPL(request);
                        break;
                    case "CP-2014":
                        ret = Parse_DECP(request);
                        break;
                    // MD-2014 is a recognised series that maps nothing. ret stays empty, no
                    // exception is raised, and only the "reft" step below can add an entry.
                    case "MD-2014":
                        break;
                    default:
                        // Unknown series end here. The message uses the original, untrimmed Serie,
                        // and the catch below wraps this exception like any other.
                        throw new NotSupportedException("Parsing of " + request.Serie + " not supported!");
                }
            }
            catch (Exception ex)
            {
                // Every exception is rethrown as a plain Exception with the original kept as
                // InnerException, including the NotSupportedException from the default case and
                // from TFCU-2014. Callers must inspect InnerException to tell an unsupported
                // series from a failing parser. A null Serie concatenates as empty text in the
                // message.
                throw new Exception("Parsing of " + request.Serie + " failed!", ex);
            }

            // GenerateArticle is evaluated inside the lambda once per prefix, in the order DE, CH,
            // CZ, NO, ES, GB, until one matches, so it can run up to six times per request.
            // Example: an article starting "CH" stops after the second call and sets "reft", while
            // one starting "IT" runs all six calls and adds nothing. Upper-casing means "de..."
            // also matches.
            if (new[] { "DE", "CH", "CZ", "NO", "ES", "GB" }.Any(code => GenerateArticle(request).ToUpperInvariant().StartsWith(code)))
            {
                // The indexer assignment adds the key, or overwrites any "reft" value the chosen
                // parser already put in the dictionary.
                ret["reft"] = "CYSADEX";
            }

            // The returned dictionary is the chosen parser's own instance, or the empty one
            // created at the start, possibly with "reft" added.
            return ret;
        }

        /// <summary>
        /// Builds the FVZ-K30-2014 result from two ERP parts: 03.01 goes to characteristic DE1.14
        /// and 06.01 to DE3. Parse reaches this method only for that series and may add "reft" to
        /// the returned dictionary.
        /// </summary>
        private static Dictionary<String, String> Parse_DEFVZ_K30(IParserInput request)
        {
            // Each call creates its own dictionary, so results from different requests never share
            // an instance.
            var ret = new Dictionary<string, string>();

            // ret is passed by ref so Map can add entries to this dictionary. This call uses the
            // overload that takes a bool as its last argument.
            Map("03.01", request.Parts, "DE1.14", ref ret, true);
            // This call uses the other overload and supplies "Z00", the value the class remarks
            // allow for a characteristic that must be sent even when it carries no real value.
            Map("06.01", request.Parts, "DE3", ref ret, "Z00");
            return ret;
        }
    }
}
