/*
 * Maps a product series code, together with the request's market area and selected part values, to
 * an article number string. GenerateArticle uppercases the series and switches on it. Most series
 * return a fixed code. Others branch on whether the market area is Spain, on entries of
 * request.Parts read by key, or on values from GetErpAttributeValue, and a few append such a value
 * to a fixed prefix. A series with no case falls through to a default that builds the code from
 * the series name itself. The method is static and holds no state of its own between calls.
 */
using System;
using System.Linq;

namespace CYSADEX.Services.FeatureList.Parser
{
    public partial class ParserGeneric : ParserBase
    {
        #region Static methods

        /// <summary>
        /// Every path through the switch either assigns articleNumber or throws ArgumentException,
        /// which happens for the MD-2014, UMR-2014 and TFCU-2014 cases. request.Serie must be
        /// non-null because it is uppercased before any case is tested.
        /// </summary>
        public static string GenerateArticle(IParserInput request)
        {
            // Because the series is uppercased with the invariant culture, every case label must
            // be written in uppercase to be reachable. An input of "jz-2014" therefore selects the
            // JZ-2014 case.
            string serieNo = request.Serie.ToUpperInvariant();
            string articleNumber;
            switch (serieNo)
            {
                // Most series map to one fixed code with no further input. These simple cases read
                // neither MarketArea nor Parts.
                case "PEGASUS-2014": articleNumber = "NOPEGASUS"; break;
                case "LKK-2014": articleNumber = "NOLKK"; break;
                case "LKR-2014": articleNumber = "NOLKR"; break;
                case "LEO-2014": articleNumber = "NOLEO"; break;
                case "LEV-2014": articleNumber = "NOLEV"; break;
                case "PCD-2014": articleNumber = "CHPCD"; break;
                // For ADLR-2014 the Spain market wins first. Otherwise the 01.03 part decides
                // between the ES and DE codes.
                case "ADLR-2014":
                    // MarketArea is uppercased without a null check here, so this series needs a
                    // non-null market. "Spain", "SPAIN" and "spain" all take this branch.
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                    {
                        articleNumber = "ESADLR";
                    }
                    else if (new[] {"A", "C", "AR"}.Contains(request.Parts["01.03"]))
                    {
                        // The 01.03 lookup is an exact, case-sensitive match against the array
                        // through Linq's Contains. A German request with 01.03 = "C" yields
                        // ESADLR, while "c" falls through to DEADLR.
                        articleNumber = "ESADLR";
                    }
                    else
                    {
                        articleNumber = "DEADLR";
                    }
                    break;
                // Follows the same rule as ADLR-2014, except that AG is also accepted as an ES
                // value of 01.03.
                case "ADLQ-2014":
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                    {
                        articleNumber = "ESADLQ";
                    }
                    else if (new[] { "A", "C", "AR", "AG"}.Contains(request.Parts["01.03"]))
                    {
                        articleNumber = "ESADLQ";
                    }
                    else
                    {
                        articleNumber = "DEADLQ";
                    }
                    break;
                case "AF-2014": articleNumber = "ESAF"; break;
                case "ASL-2014": articleNumber = "ESASL"; break;
                case "AGS-2014": articleNumber = "ESAGS"; break;
                case "ARK-2014":
                // ARK-2014 and ARK2-2014 fall through to the same article code.
                case "ARK2-2014": articleNumber = "DEXFARK"; break;
                case "DLQ-AK-2014": articleNumber = "DEDLQ-1-4-AK"; break;
                case "DR30-2014": articleNumber = "CHDR"; break;
                // Germany in any letter case gives CZCA. A null market yields CZCAH.
                case "CA-2014_CZ": articleNumber = request.MarketArea?.ToUpperInvariant() == "GERMANY" ? "CZCA" : "CZCAH"; break;
                case "CAH-2014": articleNumber = "CZCAH"; break;
                case "CK-2014_CZ": articleNumber = "CZCK"; break;
                case "CFE-2014": articleNumber = "DECFE"; break;
                case "CFS-2014": articleNumber = "DECFS"; break;
                case "WD-2014": articleNumber = "CHWD"; break;
                case "RA-2014": articleNumber = "CHRA"; break;
                case "DD-2014": articleNumber = "CHDD"; break;
                case "SCHOOLAIR-D-2014": articleNumber = "DESAD"; break;
                case "SCHOOLAIR-B-2014": articleNumber = "DESAB"; break;
                case "SCHOOLAIR-V-2014": articleNumber = "DESAV"; break;
                case "FBA-2014": articleNumber = "DEFBA"; break;
                case "FBK-2014": articleNumber = "DEFBK"; break;
                case "FSL-B-ZAB/SEK-2014": articleNumber = "DEFSLBZABSEK"; break;
                case "FSL-U-ZAS-2014": articleNumber = "DEFSLUZAS"; break;
                case "FSL-V-ZAB/SEK-2014": articleNumber = "DEFSLVZABSEK"; break;
                // JZ-2014 is one of the few series where the Spanish code carries a part value
                // while the other codes are fixed variants.
                case "JZ-2014":
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                    {
                        // The 01.01 value is appended after a dash, so 01.01 = "P" gives "ESJZ-P".
                        articleNumber = "ESJZ-" + request.Parts["01.01"];
                    }
                    else if (request.Parts["01.01"] == "S")
                    {
                        // Outside Spain, 01.01 = "S" selects the S family, and 01.02 = "A2" then
                        // adds the -A2 suffix.
                        articleNumber = request.Parts["01.02"] == "A2" ? "DEJZ-S-A2" : "DEJZ-S";
                    }
                    else
                    {
                        // Any 01.01 value other than exactly "S" lands here, including lowercase
                        // "s", and gets the P family with the same A2 rule.
                        articleNumber = request.Parts["01.02"] == "A2" ? "DEJZ-P-A2" : "DEJZ-P";
                    }
                    break;
                case "JZ-AL-2014": articleNumber = "DEJZ-AL"; break;
                case "JZ-HL-2014": articleNumber = "DEJZ-HL"; break;
                // Only the 01.02 = "A2" check applies here. The market area is not consulted.
                case "JZ-LL-2014": articleNumber = request.Parts["01.02"] == "A2" ? "DEJZ-LL-A2" : "DEJZ-LL"; break;
                case "JZ-HL-AL-2014": articleNumber = "DEJZ-HL-AL"; break;
                case "PL18-CS-2014": articleNumber = "DEPL18"; break;
                case "PL35-2014": articleNumber = "DEPL35"; break;
                // PL50 and PL50-CS share one code, and PL35-CS further down maps to the same code
                // as PL35.
                case "PL50-2014":
                case "PL50-CS-2014": articleNumber = "DEPL50"; break;
                case "PL35-CS-2014": articleNumber = "DEPL35"; break;
                case "AH-2014": articleNumber = "ESAH"; break;
                case "AWT-2014": articleNumber = "ESAWT"; break;
                case "AT-2014": articleNumber = "ESAT"; break;
                // SL, TR and TRS each add an -EF suffix when part 07.01 is exactly "EF", and
                // otherwise return the base code.
                case "SL-2014": articleNumber = request.Parts["07.01"] == "EF" ? "DESL-EF" : "DESL"; break;
                case "TR-2014": articleNumber = request.Parts["07.01"] == "EF" ? "DETR-EF" : "DETR"; break;
                case "TRS-2014": articleNumber = request.Parts["07.01"] == "EF" ? "DETRS-EF" : "DETRS"; break;
                // The BASIC and COVER grille series share DEX-GRILLE, while MODUL gets its own
                // code.
                case "X-GRILLE-BASIC-2014": articleNumber = "DEX-GRILLE"; break;
                case "X-GRILLE-COVER-2014": articleNumber = "DEX-GRILLE"; break;
                case "X-GRILLE-MODUL-2014": articleNumber = "ESXGM"; break;
                case "VAT-2014": articleNumber = "ESVAT"; break;
                case "QLV-2014":
                case "QLV-360-2014": articleNumber = "DEQLV"; break;
                // MSA, XSA and XKA pick the prefix by market and then append the 01.01 part with
                // no separator.
                case "MSA-2014":
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                    {
                        // For example, 01.01 = "X" in Spain gives "ESMSAX", and in any other
                        // market the else branch gives "DEMSAX".
                        articleNumber = "ESMSA" + request.Parts["01.01"];
                    }
                    else
                    {
                        articleNumber = "DEMSA" + request.Parts["01.01"];
                    }
                    break;
                case "RFD-2014":
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                    {
                        articleNumber = "ESRFD";
                    }
                    else
                    {
                        articleNumber = "DERFD";
                    }
                    break;
                case "XSA-2014":
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                    {
                        articleNumber = "ESXSA" + request.Parts["01.01"];
                    }
                    else
                    {
                        articleNumber = "DEXSA" + request.Parts["01.01"];
                    }
                    break;
                case "MKA-2014":
                        // MKA-2014 ignores the market area and always uses the DE prefix with the
                        // 01.01 part appended.
                        articleNumber = "DEMKA" + request.Parts["01.01"];
                    break;
                case "XKA-2014":
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                    {
                        articleNumber = "ESXKA" + request.Parts["01.01"];
                    }
                    else
                    {
                        articleNumber = "DEXKA" + request.Parts["01.01"];
                    }
                    break;
                case "RKA-2014":
                    // RKA-2014 builds the same way as MKA-2014, with the RKA prefix.
                    articleNumber = "DERKA" + request.Parts["01.01"];
                    break;
                case "FK-EU-TRANSFER-2014": articleNumber = "DEFK-EU"; break;
                case "FK2-EU-2014":
                case "FK2-EU-TRANSFER-2014": articleNumber = "DEFK2-EU"; break;
                case "FK2-DV-2014": articleNumber = "DEFK2-DV"; break;
                case "FV-EU-2014": articleNumber = "DEFV-EU"; break;
                case "ZL-2014": articleNumber = "DEZL"; break;
                case "FKA2-EU-2014": articleNumber = "DEFKA2-EU"; break;
                case "FKS-EU-TRANSFER-2014": articleNumber = "DEFKS-EU"; break;
                case "TVR-VARI-2014":
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                    {
                        articleNumber = "ESTVR";
                    }
                    else
                    {
                        // Outside Spain the 01.01 value comes from GetErpAttributeValue rather
                        // than directly from Parts.
                        articleNumber = "DETVR" + GetErpAttributeValue("01.01", request.Parts);
                        // The comparison uppercases the 04.01 value, so "easy" and "Easy" both
                        // match. For example, 01.01 = "D" with 04.01 = "easy" gives "DETVRDE".
                        if (GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant() == "EASY")
                        {
                            articleNumber += "E";
                        }
                    }
                    break;
                case "TVR-LAB-2014":
                    // The LAB series start from their base code and switch to the D variant only
                    // when 01.01 is exactly "D".
                    articleNumber = "DETVRL";
                    if (GetErpAttributeValue("01.01", request.Parts) == "D")
                    {
                        articleNumber = "DETVRDL";
                    }
                    break;
                case "TVA-VARI-2014":
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                    {
                        articleNumber = "ESTVA";
                    }
                    else
                    {
                        // TVA, TVZ, TVJ and TVT follow this pattern: a fixed ES code in Spain,
                        // otherwise the DE prefix plus the 01.01 attribute.
                        articleNumber = "DETVA" + GetErpAttributeValue("01.01", request.Parts);
                    }
                    break;
                case "TVZ-VARI-2014":
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                    {
                        articleNumber = "ESTVZ";
                    }
                    else
                    {
                        articleNumber = "DETVZ" + GetErpAttributeValue("01.01", request.Parts);
                    }
                    break;
                case "TDF-2014":
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                    {
                        articleNumber = "ESTDF";
                    }
                    else
                    {
                        articleNumber = "DETDF";
                    }
                    break;
                case "TDV-2014":
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                    {
                        articleNumber = "ESTDV";
                    }
                    else
                    {
                        articleNumber = "DETDV";
                    }
                    break;
                // TVLK-VARI and TVLK-LAB share DETVLK.
                case "TVE-VARI-2014": articleNumber = "DETVE"; break;
                case "TVLK-VARI-2014": articleNumber = "DETVLK"; break;
                case "TVLK-LAB-2014": articleNumber = "DETVLK"; break;
                case "TVRK-VARI-2014": articleNumber = "DETVRK"; break;
                case "FMS-LAB-2014": articleNumber = "DEFMS"; break;
                case "FMC-2014": articleNumber = "DEFMC2"; break;
                case "FMP-2014": articleNumber = "DEFMP"; break;
                case "FMR-2014": articleNumber = "DEFMR"; break;
                case "FVZ-K30-2014": articleNumber = "DEFVZ-K30"; break;
                case "TAM-LAB-2014": articleNumber = "DETAM"; break;
                case "VMRK-LAB-2014": articleNumber = "DEVMRKL"; break;
                case "TVJ-LAB-2014":
                    // Same default-then-override pattern as TVR-LAB-2014.
                    articleNumber = "DETVJL";
                    if (GetErpAttributeValue("01.01", request.Parts) == "D")
                    {
                        articleNumber = "DETVJDL";
                    }
                    break;
                case "TVRK-LAB-2014":
                    articleNumber = "DETVRKL";
                    break;
                case "TVM-VARI-2014":
                    // TVM-VARI-2014 has no Spain branch. Only 01.01 = "D" changes the code.
                    if (GetErpAttributeValue("01.01", request.Parts) == "D")
                    {
                        articleNumber = "DETVMD";
                    }
                    else
                    {
                        articleNumber = "DETVM";
                    }
                    break;
                case "TVZ-LAB-2014":
                    articleNumber = "DETVZL";
                    if (GetErpAttributeValue("01.01", request.Parts) == "D")
                    {
                        articleNumber = "DETVZDL";
                    }
                    break;
                case "VMLK-LAB-2014": articleNumber = "DEVMLK"; break;
                case "TA-SILENZIO-LAB-2014": articleNumber = "DETA-SL"; break;
                case "VMR-LAB-2014": articleNumber = "DEVMRL"; break;
                case "VME-LAB-2014": articleNumber = "DEVMEL"; break;
                case "VSD15-2014": articleNumber = "ESVSD15"; break; // Fixed for this Serie
                case "VSD50_ES-2014": articleNumber = "ESVSD50"; break; // Fixed for this Serie

                case "TZ-SILENZIO-LAB-2014": articleNumber = "DETZ-SL"; break;
                case "TVT-LAB-2014":
                    articleNumber = "DETVTL";
                    if (GetErpAttributeValue("01.01", request.Parts) == "D")
                    {
                        articleNumber = "DETVTDL";
                    }
                    break;
                case "TVA-LAB-2014":
                    articleNumber = "DETVAL";
                    if (GetErpAttributeValue("01.01", request.Parts) == "D")
                    {
                        articleNumber = "DETVADL";
                    }
                    break;
                case "TVJ-VARI-2014":
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                    {
                        articleNumber = "ESTVJ";
                    }
                    else
                    {
                        articleNumber = "DETVJ" + GetErpAttributeValue("01.01", request.Parts);
                    }
                    break;
                case "VFL-2014":
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                    {
                        articleNumber = "ESVFL";
                    }
                    else
                    {
                        articleNumber = "DEVFL";
                    }
                    break;
                case "TVT-VARI-2014":
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                    {
                        articleNumber = "ESTVT";
                    }
                    else
                    {
                        articleNumber = "DETVT" + GetErpAttributeValue("01.01", request.Parts);
                    }
                    break;
                case "TA-SILENZIO-2014":
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                    {
                        articleNumber = "ESTA-SILENZIO";
                    }
                    else
                    {
                        articleNumber = "DETA-S";
                    }
                    break;
                case "TZ-SILENZIO-2014":
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                    {
                        articleNumber = "ESTZ-SILENZIO";
                    }
                    else
                    {
                        articleNumber = "DETZ-S";
                    }
                    break;

                case "LVC-VARI-2014": articleNumber = "DELVC"; break;
                case "TVR-EX-VARI-2014": articleNumber = "DETVR-EX"; break;
                case "RN-2014":
                    // Both flags are computed before the market test, so both attribute lookups
                    // run for every RN-2014 request. Part 01.00 is read with string.Empty passed
                    // as the extra argument.
                    var dIndication = GetErpAttributeValue("01.01", request.Parts) == "D";
                    var sIndication = GetErpAttributeValue("01.00", request.Parts, string.Empty) == "S";
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                    {
                        // In Spain the S flag still selects the DE code DERNS, so "S" overrides
                        // the Spanish mapping.
                        articleNumber = sIndication ? "DERNS" : "ESRN";
                    }
                    else
                    {
                        // Outside Spain S is tested before D, so a request with both 01.00 = "S"
                        // and 01.01 = "D" yields DERNS.
                        if (sIndication)
                        {
                            articleNumber = "DERNS";
                        }
                        else if (dIndication)
                        {
                            articleNumber = "DERND";
                        }
                        else
                        {
                            articleNumber = "DERN";
                        }
                    }
                    break;
                case "RN-EX-2014":
                    // RN-EX-2014 ignores both the market area and the S flag, leaving only the D
                    // check.
                    if (GetErpAttributeValue("01.01", request.Parts) == "D")
                    {
                        articleNumber = "DERND";
                    }
                    else
                    {
                        articleNumber = "DERN";
                    }
                    break;
                case "VME-VARI-2014": articleNumber = "DEVME"; break;
                case "VMR-VARI-2014": articleNumber = "DEVMR"; break;
                case "VMRK-VARI-2014": articleNumber = "DEVMRK"; break;
                case "VFR-VARI-2014": articleNumber = "DEVFR"; break;
                case "VFC-VARI-2014": articleNumber = "DEVFC"; break;
                // EN and EN-EX build identical codes: DEEN followed by the 01.01 attribute.
                case "EN-2014": articleNumber = "DEEN" + GetErpAttributeValue("01.01", request.Parts); break;
                case "EN-EX-2014": articleNumber = "DEEN" + GetErpAttributeValue("01.01", request.Parts); break;
                case "DID-E2-2014": articleNumber = "DEDID-E2"; break;
                case "DID-F-2014": articleNumber = "DEDID-F"; break;
                case "DID-R-2014":
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                    {
                        articleNumber = "ESDID-R";
                    }
                    else
                    {
                        articleNumber = "DEDID-R";
                    }
                    break;
                case "FHD-2014": articleNumber = "DEFHD"; break;
                case "MFCA-2014": articleNumber = "DEMFCA"; break;
                case "WG-2014":
                    // 01.01 = "A2" and "AL" select suffixed codes, and any other value gives plain
                    // DEWG.
                    switch (GetErpAttributeValue("01.01", request.Parts))
                    {
                        case "A2":
                            articleNumber = "DEWG-A2";
                            break;
                        case "AL":
                            articleNumber = "DEWG-AL";
                            break;
                        default:
                            articleNumber = "DEWG";
                            break;
                    }
                    break;
                case "WGF-2014": articleNumber = "DEWGF"; break;
                case "WG-KUL-2014":
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                    {
                        articleNumber = "ESWG-KUL";
                    }
                    else
                    {
                        articleNumber = "DEWG-KUL";
                    }
                    break;

                // WGK-2014 maps to the AL-suffixed code even though no attribute is consulted.
                case "WGK-2014": articleNumber = "DEWGK-AL"; break;
                case "UL-2014": articleNumber = "DEUL"; break;
                case "KUL-2014": articleNumber = "DEKUL"; break;
                case "KU-K30-2014": articleNumber = "DEKU"; break;
                case "MD-2014":
                    // The codes returned here do not follow the country-prefix pattern used by the
                    // other cases.
                    switch (GetErpAttributeValue("01.01", request.Parts, true))
                    {
                        case "UT":
                            articleNumber = "M536AD4"; break;
                        case "APC":
                            articleNumber = "A00000060422"; break;
                        case "DPC":
                            articleNumber = "A00000059652"; break;
                        default:
                            // Any 01.01 value other than UT, APC or DPC aborts the whole call
                            // rather than falling back to a default.
                            throw new ArgumentException();
                    }
                    break;
                case "NAK-2014": articleNumber = "DENAK"; break;
                case "DID600B-L-2014": articleNumber = "DEDID600B-L"; break;
                case "PKV-2014": articleNumber = "DEPKV"; break;
                case "NL-2014": articleNumber = "ESNL"; break;
                case "FSG-2014": articleNumber = "DEFSG"; break;
                case "UMR-2014":
                    // Only the four listed 01.01 values are accepted, and any other value throws.
                    switch (GetErpAttributeValue("01.01", request.Parts, true))
                    {
                        case "FK-EU":
                            articleNumber = "DEUMR-FK-EU";
                            break;
                        case "FK2-EU":
                            articleNumber = "DEUMR-FK2-EU";
                            break;
                        case "FKR-EU":
                            articleNumber = "DEUMR-FKR-EU";
                            break;
                        case "FKRS-EU":
                            articleNumber = "DEUMR-FKRS-EU";
                            break;
                        default:
                            throw new ArgumentException();
                    }
                    break;
                // Every listed QL series maps to the single code CHQL.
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
                case "QL-WQT-4-2014": articleNumber = "CHQL"; break;
                case "TAP-2014": articleNumber = "DETAP"; break;
                case "FD-2014": 
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            articleNumber = "ESFD";
                        }
                        else
                        {
                            articleNumber = "DEFD";
                        }
                        break; 
                case "ZLKS-2014": articleNumber = "CZZLKS"; break;
                case "KA-EU-2014": articleNumber = "DEKA-EU"; break;
                case "IDB-2014": articleNumber = "DEIDB"; break;
                case "FKRS-EU-2014":
                case "FKRS-EU-AIRTRAN-2014": articleNumber = "DEFKRS-EU"; break;
                case "DUE-2014": articleNumber = "ESDUE"; break;
                case "DUE-M-2014": articleNumber = "ESDUE-M"; break;
                case "DUL-2014": articleNumber = "ESDUL"; break;
                case "AK-2014":
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                            {
                                articleNumber = "ESAK";
                            }
                            else
                            {
                                articleNumber = "DEAK";
                            }
                            break;
                case "VSD35-2014":
                            if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                            {
                                articleNumber = "ESVSD35";
                            }
                            else
                            {
                                articleNumber = "DEVSD35";
                            }
                            break;
                case "LVS-2014":
                        // The null-conditional operator lets a null market area reach the else
                        // branch, so a null market gives DELVS.
                        if (request.MarketArea?.ToUpperInvariant() == "SPAIN")
                        {
                            articleNumber = "ESLVS";
                        }
                        else
                        {
                            articleNumber = "DELVS";
                        }
                        break;

                case "TFCU-2014":
                        // Only Spain has a code for this series. Any other market, including a
                        // null one, throws ArgumentException.
                        if (request.MarketArea?.ToUpperInvariant() == "SPAIN")
                        {
                            articleNumber = "ESTFCU";
                        }
                        else
                        {
                            throw new ArgumentException();
                        }
                        break;

                case "VDW-2014":
                        if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        {
                            articleNumber = "ESVDW";
                        }
                        else
                        {
                            articleNumber = "DEVDW";
                        }
                        break;
                case "BSDG-2014":
                case "DG-2014":
                        // A null 01.03 attribute gives the base code CHDG. Otherwise the value is
                        // fetched a second time and uppercased, so "l" and "x" match as well.
                        if (GetErpAttributeValue("01.03", request.Parts , false) == null)
                        {
                            articleNumber = "CHDG";
                        }
                        else
                        {
                            switch (GetErpAttributeValue("01.03", request.Parts, false).ToUpper())
                            {
                                case "L":
                                    articleNumber = "CHDGL";
                                    break;
                                case "X":
                                    articleNumber = "CHDGX";
                                    break;
                                default:
                                    articleNumber = "CHDG";
                                    break;
                            }
                        }
                        break;
                // All four self and variant DG series share one code.
                case "DGSELF-2014":
                case "DGVAR-2014":
                case "BSDGSELF-2014":
                case "BSDGVAR-2014":
                        articleNumber = "CHDGSELF-VAR";
                        break;
                case "MK-2014": articleNumber = "DEMK"; break;
                case "MS-2014": articleNumber = "DEMS"; break;
                case "RK-2014": articleNumber = "DERK"; break;
                case "XK-2014": articleNumber = "DEXK"; break;
                case "XS-2014": articleNumber = "DEXS"; break;
                case "EK-JS-2014": articleNumber = "DEXFEK-JS"; break;
                case "SC-2014": articleNumber = "DESC"; break;
                case "FAME-2014": articleNumber = "DEFAME"; break;
                case "CM-2014": articleNumber = "DECM"; break;
                case "SPL-2014": articleNumber = "DESPL"; break;
                case "CP-2014": articleNumber = "DECP"; break;
                case "RS-2014": articleNumber = "DERS"; break;

                default:
                    // Unlisted series get "DE" plus the name with every "-2014" removed. For
                    // example, "FOO-2014" becomes "DEFOO", and a name without that suffix is kept
                    // whole, so "FOO" becomes "DEFOO".
                    articleNumber = "DE" + serieNo.Replace("-2014", "");
                    break;
            }
            // The result is returned as built. No validation against a catalogue happens here.
            return articleNumber;
        }


        #endregion
    }
}
