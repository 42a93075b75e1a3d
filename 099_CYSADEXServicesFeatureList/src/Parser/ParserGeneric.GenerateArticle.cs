/*
 * Maps a parser request to an ERP article number string. The series name is upper-cased, then
 * ParserFactory.Create picks one of two paths. When it returns a parser, a few series-specific
 * overrides are checked before that parser's CreateStandardSeriesResultFrom builds the result.
 * Otherwise a large switch over the series returns a fixed code, or one built from the market area
 * and selected feature parts, read either from request.Parts or through GetErpAttributeValue.
 * Series matched by neither path go to CreateResultWith with "DE", and the MD, UMR and XFC series
 * throw ArgumentException for feature values or markets they do not list.
 */
using System;
using System.Linq;

using CYSADEX.Services.FeatureList.Parser.Utilities;

namespace CYSADEX.Services.FeatureList.Parser
{
    /// <summary>
    /// Provides the method to generate the article based on a given request
    /// </summary>
    public partial class ParserGeneric : ParserBase
    {
        /// <summary>
        /// Diese Methode ermittelt die Artikelnummer anhand der in <paramref name="request"/> enthaltenen
        /// Daten aus der ERP-Sicht.
        /// </summary>
        /// <param name="request">Wert der die Daten für</param>
        public static string GenerateArticle(IParserInput request)
        {
            // Upper-casing makes every series comparison below case-insensitive, because all case
            // labels are written in upper case. A null Serie throws here, before any lookup.
            var serie = request.Serie.ToUpperInvariant();
            // The factory gets the upper-cased name. A series it knows never reaches the switch
            // below, even if the switch has a case for that name.
            var generic = ParserFactory.Create(serie);

            // These overrides only apply to series the factory returns a parser for; anything they
            // do not catch falls through to the parser's standard result.
            if (generic != null)
            {
                // replace series with custom rules
                if (serie == "SCHOOLAIR-S-2014")
                    return "DESAS";

                // ELST only changes for Austria. Other markets skip the WG-JZ block and take the
                // standard series result.
                if (serie == "ELST-2014" && request.MarketArea.ToUpperInvariant() == "AUSTRIA")
                    return "ATELST";

                if (serie == "WG-JZ-2014")
                {
                    // Part 01.01 selects the aluminium ("AL") variant names, and every other 01.01
                    // value takes the plain ones.
                    if (request.Parts["01.01"] == "AL")
                    {
                        // If part 01.06 is neither "S" nor "P", no return fires in this block and
                        // control reaches the standard series result at the end.
                        if (request.Parts["01.06"] == "S") return "DEWG-AL-JZ-S";
                        if (request.Parts["01.06"] == "P") return "DEWG-AL-JZ-P";
                    }
                    else
                    {
                        if (request.Parts["01.06"] == "S") return "DEWG-JZ-S";
                        if (request.Parts["01.06"] == "P") return "DEWG-JZ-P";
                    }
                }

                return generic.CreateStandardSeriesResultFrom(serie);
            }
            
            // Reached only when the factory returned null. Each case returns or throws, so no case
            // falls through to the next.
            switch (serie)
            {
                case "ADLR-2014":
                    // Spain always yields ESADLR. Other markets also yield ESADLR when part 01.03
                    // is exactly "A", "C" or "AR" (case-sensitive); for example "C" in Germany
                    // gives "ESADLR", while "B" gives "DEADLR". Here and in the later cases that
                    // call ToUpperInvariant on MarketArea without ?., a null market area throws.
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESADLR" :
                        new[] { "A", "C", "AR" }.Contains(request.Parts["01.03"]) ? "ESADLR" : "DEADLR";
                    
                case "ADLQ-2014":
                    // Same rule as ADLR, with "AG" added to the 01.03 values that select the ES
                    // code.
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESADLQ" :
                        new[] { "A", "C", "AR", "AG" }.Contains(request.Parts["01.03"]) ? "ESADLQ" : "DEADLQ";

                case "AGS-2014":
                    return "ESAGS";

                case "ARK2-2014":
                    return "DXARK";

                case "DLQ-AK-2014":
                    return "DEDLQ-1-4-AK";

                case "DR30-2014":
                    return "CHDR";

                case "CA-2014_CZ":
                    // Germany in any letter case gives "CZCA". A null market area gives "CZCAH".
                    return request.MarketArea?.ToUpperInvariant() == "GERMANY" ? "CZCA" : "CZCAH";

                case "CK-2014_CZ":
                    return "CZCK";
             
                case "SCHOOLAIR-D-2014":
                    return "DESAD";

                case "SCHOOLAIR-B-2014":
                    return "DESAB";
                    
                case "SCHOOLAIR-V-2014":
                    return "DESAV";
                    
                case "FSL-B-ZAB/SEK-2014":
                    return "DEFSLBZABSEK";

                case "FSL-U-ZAS-2014":
                    return "DEFSLUZAS";

                case "FSL-V-ZAB/SEK-2014":
                    return "DEFSLVZABSEK";

                case "JZ-2014":
                    // Spain appends part 01.01 as it stands, so "S" gives "ESJZ-S". Elsewhere
                    // 01.01 "S" picks the S family and any other value picks the P family. Part
                    // 01.02 "A2" adds the "-A2" suffix, so "S" with "A2" gives "DEJZ-S-A2" and "X"
                    // with "B" gives "DEJZ-P".
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESJZ-"+ request.Parts["01.01"] :
                        request.Parts["01.01"] == "S" ? request.Parts["01.02"] == "A2" ? "DEJZ-S-A2" : "DEJZ-S" : 
                        request.Parts["01.02"] == "A2" ? "DEJZ-P-A2" : "DEJZ-P";

                case "JZ-LL-2014":
                    return request.Parts["01.02"] == "A2" ? "DEJZ-LL-A2" : "DEJZ-LL";

                case "PL18-CS-2014":
                    return "DEPL18";

                case "PL50-CS-2014":
                    return "DEPL50";

                case "PL35-CS-2014":
                    return "DEPL35";

                case "SL-2014":
                    // Part 07.01 "EF" adds an "-EF" suffix. The TR and TRS cases below follow the
                    // same rule.
                    return request.Parts["07.01"] == "EF" ? "DESL-EF" : "DESL";

                case "TR-2014":
                    return request.Parts["07.01"] == "EF" ? "DETR-EF" : "DETR";

                case "TRS-2014":
                    return request.Parts["07.01"] == "EF" ? "DETRS-EF" : "DETRS";

                case "X-GRILLE-BASIC-2014":
                    return "DEX-GRILLE";

                case "X-GRILLE-COVER-2014":
                    // Cover and basic grilles share one article number.
                    return "DEX-GRILLE";

                case "X-GRILLE-MODUL-2014":
                    return "ESXGM";

                case "QLV-360-2014":
                    return "DEQLV";

                case "MSA-2014":
                    // Part 01.01 is appended to a market prefix; for example Spain with 01.01 "1"
                    // gives "ESMSA1". XSA and XKA below follow the same pattern, and MKA and RKA
                    // always use the DE prefix.
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESMSA" + request.Parts["01.01"] : "DEMSA" + request.Parts["01.01"];
                    
                case "RFD-2014":
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESRFD" : "DERFD";

                case "XSA-2014":
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESXSA" + request.Parts["01.01"] : "DEXSA" + request.Parts["01.01"];

                case "MKA-2014":
                    return "DEMKA" + request.Parts["01.01"];

                case "XKA-2014":
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESXKA" + request.Parts["01.01"] : "DEXKA" + request.Parts["01.01"];

                case "RKA-2014":
                    return "DERKA" + request.Parts["01.01"];

                case "FK-EU-TRANSFER-2014":
                    return "DEFK-EU";

                case "FK2-EU-TRANSFER-2014":
                    return "DEFK2-EU";

                case "FKS-EU-TRANSFER-2014":
                    return "DEFKS-EU";

                case "TVR-VARI-2014":
                    if (request.MarketArea.ToUpperInvariant() == "SPAIN")
                        return "ESTVR";
                    // The non-Spain number starts with "DETVR" plus feature 01.01. The Spain case
                    // returns "ESTVR" with no suffix at all.
                    var articleNumber = "DETVR" + GetErpAttributeValue("01.01", request.Parts);
                    // An "E" is appended when feature 04.01 equals "EASY" in any letter case. For
                    // example 01.01 "D" with 04.01 "easy" gives "DETVRDE", and any other 04.01
                    // value leaves "DETVRD".
                    articleNumber += GetErpAttributeValue("04.01", request.Parts, true).ToUpperInvariant() == "EASY" ? "E" : "";
                    return articleNumber;

                case "TVR-LAB-2014":
                    // Feature 01.01 "D" inserts a "D" before the "L" suffix. The TVJ, TVZ, TVT and
                    // TVA LAB cases below use the same rule.
                    return GetErpAttributeValue("01.01", request.Parts) == "D" ? "DETVRDL" : "DETVRL";

                case "TVA-VARI-2014":
                    // Because + binds tighter than ?:, the 01.01 suffix is added only to the
                    // non-Spain "DETVA" result. TVZ, TVJ and TVT below behave the same way.
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESTVA" : "DETVA" + GetErpAttributeValue("01.01", request.Parts);

                case "TVZ-VARI-2014":
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESTVZ" : "DETVZ" + GetErpAttributeValue("01.01", request.Parts);

                case "TDF-2014":
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESTDF" : "DETDF";

                case "TDV-2014":
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESTDV" : "DETDV";

                case "TVE-Q-VARI-2014":
                    return "DETVE-Q";

                case "TVE-VARI-2014":
                    return "DETVE";

                case "TVLK-VARI-2014":
                    return "DETVLK";

                case "TVLK-LAB-2014":
                    // LAB and VARI variants of TVLK return the same article number.
                    return "DETVLK";
                        
                case "TVRK-VARI-2014":
                    return "DETVRK";

                case "FMS-LAB-2014":
                    return "DEFMS";

                case "FMC-2014":
                    return "DEFMC2";

                case "TAM-LAB-2014":
                    return "DETAM";

                case "VMRK-LAB-2014":
                    return "DEVMRKL";

                case "TVJ-LAB-2014":
                    return GetErpAttributeValue("01.01", request.Parts) == "D" ? "DETVJDL" : "DETVJL";

                case "TVRK-LAB-2014":
                    return "DETVRKL";

                case "TVM-VARI-2014":
                    return (GetErpAttributeValue("01.01", request.Parts) == "D" ? "DETVMD" : "DETVM");

                case "TVZ-LAB-2014":
                    return GetErpAttributeValue("01.01", request.Parts) == "D" ? "DETVZDL" : "DETVZL";

                case "VMLK-LAB-2014":
                    return "DEVMLK";

                case "TA-SILENZIO-LAB-2014":
                    return "DETA-SL";

                case "VMR-LAB-2014":
                    return "DEVMRL";

                case "VME-LAB-2014":
                    return "DEVMEL";

                case "VSD50_ES-2014":
                    return "ESVSD50";

                case "TZ-SILENZIO-LAB-2014":
                    return "DETZ-SL";

                case "TVT-LAB-2014":
                    return GetErpAttributeValue("01.01", request.Parts) == "D" ? "DETVTDL" : "DETVTL";

                case "TVA-LAB-2014":
                    return GetErpAttributeValue("01.01", request.Parts) == "D" ? "DETVADL" : "DETVAL";

                case "TVJ-VARI-2014":
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESTVJ" : "DETVJ" + GetErpAttributeValue("01.01", request.Parts);

                case "VFL-2014":
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESVFL" : "DEVFL";
                        
                case "TVT-VARI-2014":
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESTVT" : "DETVT" + GetErpAttributeValue("01.01", request.Parts);
                        
                case "TA-SILENZIO-2014":
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESTA-SILENZIO" : "DETA-S";

                case "TZ-SILENZIO-2014":
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESTZ-SILENZIO" : "DETZ-S";

                case "LVC-VARI-2014":
                    return "DELVC";

                case "TVR-EX-VARI-2014":
                    return "DETVR-EX";

                case "RN-2014":
                    // The 01.01 flag is read for every market, but only the non-Spain branch uses
                    // it.
                    var d = GetErpAttributeValue("01.01", request.Parts) == "D";
                    // This lookup passes string.Empty as its third argument, unlike the other
                    // calls, which pass nothing or true.
                    var s = GetErpAttributeValue("01.00", request.Parts, string.Empty) == "S";

                    // Feature 01.00 "S" wins in both markets and gives "DERNS". Without it, Spain
                    // gives "ESRN" and other markets use 01.01: "D" gives "DERND", anything else
                    // "DERN".
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? (s ? "DERNS" : "ESRN") : (s ? "DERNS" : (d ? "DERND" : "DERN"));

                case "RN-EX-2014":
                    return GetErpAttributeValue("01.01", request.Parts) == "D" ? "DERND" : "DERN";

                case "VME-VARI-2014":
                    return "DEVME";

                case "VMR-VARI-2014":
                    return "DEVMR";

                case "VMRK-VARI-2014":
                    return "DEVMRK";

                case "VFR-VARI-2014":
                    return "DEVFR";

                case "VFC-VARI-2014":
                    return "DEVFC";

                case "EN-2014":
                    return "DEEN" + GetErpAttributeValue("01.01", request.Parts);

                case "EN-EX-2014":
                    // The EX series builds the same article number as EN-2014.
                    return "DEEN" + GetErpAttributeValue("01.01", request.Parts);

                case "DID-R-2014":
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESDID-R" : "DEDID-R";

                case "WG-2014":
                    // Feature 01.01 "A2" or "AL" selects a suffixed code. Every other value,
                    // including one not matched at all, gives plain "DEWG".
                    switch (GetErpAttributeValue("01.01", request.Parts))
                    {
                        case "A2":
                            return "DEWG-A2";

                        case "AL":
                            return "DEWG-AL";

                        default:
                            return "DEWG";
                    }

                case "WG-KUL-2014":
                    // Spain ignores feature 01.01. Elsewhere "AL" picks the aluminium KUL code.
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESWG-KUL" :
                        GetErpAttributeValue("01.01", request.Parts) == "AL" ? "DEWG-AL-KUL" : "DEWG-KUL";

                case "WGK-2014":
                    return "DEWGK-AL";

                case "KU-K30-2014":
                    return "DEKU";

                case "MD-2014":
                    // Only these three feature 01.01 values map to a code. Any other value throws
                    // an ArgumentException with no message.
                    switch (GetErpAttributeValue("01.01", request.Parts, true))
                    {
                        case "UT":
                            return "M536AD4";

                        case "APC":
                            return "A00000060422";

                        case "DPC":
                            return "A00000059652";

                        default:
                            throw new ArgumentException();
                    }

                case "UMR-2014":
                    // Like MD, unlisted 01.01 values throw instead of falling back to a default
                    // code.
                    switch (GetErpAttributeValue("01.01", request.Parts, true))
                    {
                        case "FK-EU":
                            return "DEUMR-FK-EU";

                        case "FK2-EU":
                            return "DEUMR-FK2-EU";

                        case "FKR-EU":
                            return "DEUMR-FKR-EU";

                        case "FKRS-EU":
                            return "DEUMR-FKRS-EU";

                        default:
                            throw new ArgumentException();
                    }

                case "QL-WFM-2014":
                case "QL-WFT-2014":
                case "QL-WQT-2014":
                case "QL-WR-2014":
                case "QL-BE-2014":
                case "QL-WE-2014":
                case "QL-WF-2014":
                case "QL-WH-2014":
                case "QL-WS-2014":
                case "QL-WV-2014":
                case "QL-WQT-4-2014":
                    {
                        // Index 1 of the dash-split name is the token after "QL". For example
                        // "QL-WQT-4-2014" splits into "QL", "WQT", "4", "2014", giving "CHQLWQT",
                        // the same result as "QL-WQT-2014".
                        var relevant = serie.Split('-')[1];
                        var builder = new System.Text.StringBuilder("CHQL").Append(relevant);

                        return builder.ToString();
                    }

                case "FD-2014":
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESFD" : "DEFD";

                case "FKRS-EU-AIRTRAN-2014":
                    return "DEFKRS-EU";

                case "AK-2014":
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESAK" : "DEAK";

                case "VSD35-2014":
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESVSD35" : "DEVSD35";

                case "LVS-2014":
                    // The null-conditional call lets a null market area reach the non-Spain result
                    // "DELVS" instead of throwing.
                    return request.MarketArea?.ToUpperInvariant() == "SPAIN" ? "ESLVS" : "DELVS";
                    
                case "XFC-2014":
                    // Only Spain has an article number. Any other market, or a null one, throws
                    // ArgumentException through the throw expression.
                    return request.MarketArea?.ToUpperInvariant() == "SPAIN" ? "ESTFCU" : throw new ArgumentException();

                case "VDW-2014":
                    return request.MarketArea.ToUpperInvariant() == "SPAIN" ? "ESVDW" : "DEVDW";

                case "BSDG-2014":
                case "DG-2014":
                    {
                        // A null feature 01.03 gives the base "CHDG". The switch below reads the
                        // feature a second time and upper-cases it, so "l" and "L" both give
                        // "CHDGL".
                        if (GetErpAttributeValue("01.03", request.Parts) == null) return "CHDG";

                        switch (GetErpAttributeValue("01.03", request.Parts).ToUpper())
                        {
                            case "L":
                                return "CHDGL";

                            case "X":
                                return "CHDGX";

                            default:
                                return "CHDG";
                        }
                    }

                case "DGSELF-2014":
                case "DGVAR-2014":
                case "BSDGVAR-2014":
                case "BSDGSELF-2014":
                    // All four self and variable DG series share one article number.
                    return "CHDGSELF-VAR";

                case "TR2X-2014":
                    return "CHTR2X";

                case "TR2-2014":
                    return "CHTR2";

                case "TR2MOVE-2014":
                    return "CHTR2MOVE";

                default:
                    // Series listed in neither the factory nor this switch are passed to
                    // CreateResultWith with the "DE" prefix argument, together with the
                    // upper-cased series name.
                    return CreateResultWith("DE", serie);
            }
        }
    }
}
