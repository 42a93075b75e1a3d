/*
 * Maps an order code to the object that produces its generic VDI data, choosing the class from the
 * order code's series string. One static method does the work in two passes. First, a
 * case-insensitive switch on the upper-cased series picks a specialised data class, for some
 * series only after checking one option's presentation. If that finds nothing, a second,
 * case-sensitive switch on the unmodified series sends every series it lists to VdiDataBase. A
 * series found in neither switch either raises NotSupportedException or yields null, depending on
 * the caller's flag. The class holds no state, so calls are independent and can come in any order.
 */
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;
using System;

namespace CYSADEX.VDIGenericData
{
   /// <summary>
   /// Static and stateless; each object returned is newly constructed from the order code passed
   /// in.
   /// </summary>
   public static  class VdiDataFactory
    {
        /// <summary>
        /// create generic caddat object for a specific order code
        /// </summary>
        /// <param name="ordercode">the ordercode</param>
        /// <param name="throwIfNotSupported"></param>
        /// <returns>the caddat object or null (or throwing not supported exception)</returns>
        public static IVDIData GetVDIDataForOrderCode( IOrderCode ordercode , bool throwIfNotSupported = true)
        {
            // The series is upper-cased with the invariant culture, so the first switch matches
            // regardless of letter case and of the current culture. For example, "add-2014"
            // becomes "ADD-2014" and reaches the swirl diffuser case. A null order code or a null
            // series throws NullReferenceException here, before the flag is consulted.
            string ss = ordercode.Serie.ToUpperInvariant() ;

            // In this first pass, labels must stay fully upper-case because the compared value was
            // upper-cased. Because this switch runs first, a series it matches never reaches the
            // second switch, whatever that switch lists.
            switch (ss)
            {
                case "ADD-2014":
                    // ADD, FDE and VD build swirl diffuser objects straight from the order code,
                    // without inspecting any option.
                    return new AirDiffuser.SwirlDiffuser.VdiDataADD(ordercode);
                // DCS-2014 yields data only when option 01 of part 01 is presented as exactly "P",
                // using case-sensitive string equality, so "p" does not match. Any other
                // presentation returns null, and that null comes back even when
                // throwIfNotSupported is true, so callers must check for null whatever flag they
                // pass.
                case "DCS-2014":
                    {
                        if (ordercode.GetPart("01").GetOption("01").CurrentPresentation == "P")
                            return new AirDiffuser.SwirlDiffuser.VdiDataDCS(ordercode);
                        return null ;
                    }
                case "FDE-2014":
                    return new AirDiffuser.SwirlDiffuser.VdiDataFDE(ordercode);
                case "VD-2014":
                    return new AirDiffuser.SwirlDiffuser.VdiDataVD(ordercode);
                case "VSD15-2014":
                    return new AirDiffuser.SlotDiffuser.VdiDataVSD15(ordercode);
                case "VSD50-2014":
                    return new AirDiffuser.SlotDiffuser.VdiDataVSD50(ordercode);
                // AH-2014 and SL-2014 share this branch. When option 01 of part 07 is presented as
                // "EF", null is returned regardless of throwIfNotSupported. Any other
                // presentation, including "ef" because the comparison is case-sensitive, builds a
                // grille object.
                case "AH-2014":
                case "SL-2014":
                    // !!! alu-frästechnik wird für VDI nicht ausgeschrieben
                    if (ordercode.GetPart("07").GetOption("01").CurrentPresentation == "EF")
                        return null;
                    else
                        return new AirDiffuser.VdiDataGrille(ordercode);
                // ASL-2014 uses the same grille class as AH and SL but skips the option check, so
                // it never returns null.
                case "ASL-2014":
                    return new AirDiffuser.VdiDataGrille(ordercode);
                case "TJN-2014":
                    return new AirDiffuser.JetNozzle.VdiDataTJN(ordercode);
                // DID604, DID-R and QLI share one air-water data class, each call getting its own
                // order code.
                case "DID604-2014":
                    return new AirWaterSystem.VdiDataAirWaterSystem(ordercode);
                case "DID-R-2014":
                    return new AirWaterSystem.VdiDataAirWaterSystem(ordercode);
                case "QLI-2014":
                    return new AirWaterSystem.VdiDataAirWaterSystem(ordercode);
                case "PFS-2014":
                    // Unlike the air-water series above, each of the three filter series has its
                    // own class.
                    return new Filter.VdiDataFilterPFS(ordercode);
                case "KSF-2014":
                    return new Filter.VdiDataFilterKSF(ordercode);
                case "DCA-2014":
                    return new Filter.VdiDataFilterDCA(ordercode);

                // The TRANSFER variants of both fire damper series map to the same class as their
                // base series.
                case "FK-EU-2014":
                    return new FireDamper.VdiDataFK_EU(ordercode);
                case "FK-EU-TRANSFER-2014":
                    return new FireDamper.VdiDataFK_EU(ordercode);
                case "FKS-EU-2014":
                    return new FireDamper.VdiDataFKS_EU(ordercode);
                case "FKS-EU-TRANSFER-2014":
                    return new FireDamper.VdiDataFKS_EU(ordercode);

                case "LVC-VARI-2014":
                    return new LabControl.VdiDataControlLVC(ordercode);
                case "TVA-VARI-2014":
                    return new LabControl.VdiDataControlTVXK(ordercode);
                case "CS-2014":
                    return new Silencers.VdiDataSilencerCF(ordercode);
                case "CAH-2014":
                    return new Silencers.VdiDataSilencerCA(ordercode);

                // Reached only when the upper-cased series matched none of the labels above.
                default:
                    // This second switch compares the original series, so matching is
                    // case-sensitive. "AK-Ex-2014" matches a label below. "Ak-ex-2014", however,
                    // upper-cases to "AK-EX-2014", misses the first switch, then misses this one
                    // too and falls to the default.
                    switch (ordercode.Serie)
                    {
                        // Every label in this list falls through to one shared return, so these
                        // series get the generic base data object rather than a specialised class.
                        // Adding a series here needs only a new case label, spelled exactly as the
                        // order code delivers it, because the comparison is exact.
                        case "ACF-2014":
                        case "ACFC-2014":
                        case "ACFI-2014":
                        case "ADLQ-2014":
                        case "ADLR-2014":
                        case "AF-2014":
                        case "AGS-2014":
                        case "AGS-2014_UK":
                        case "AGW-2014":
                        case "AIRNAMIC-2014":
                        case "AK-2014":
                        case "AK-Ex-2014":
                        case "AKK-2014":
                        case "ARK-2014":
                        case "ARK2-2014":
                        case "ASW-2014":
                        case "AT-2014":
                        case "AWT-2014":
                        // Labels without a year suffix, such as this one, match only a series
                        // string that likewise has none.
                        case "BE-Lab":
                        case "BID-2014":
                        case "CA-2014":
                        case "CA-2014_CZ":
                        case "CAK-2014":
                        case "CB-2014":
                        case "CF-2014":
                        case "CFE-2014":
                        case "CFS-2014":
                        case "CHM-2014":
                        case "CHS-2014":
                        case "CK-2014_CZ":
                        case "CM-2014":
                        case "CP-2014":
                        case "DD-2014":
                        case "DG2-2014":
                        case "DG2MOVE-2014":
                        case "DG2X-2014":
                        case "DGW-2014":
                        case "DID-E2-2014":
                        case "DID-F-2014":
                        case "DID312-2014":
                        case "DID642":
                        case "DID600B-L-2014":
                        case "DID614-2014":
                        case "DID632-2014":
                        case "DLQ-2014":
                        case "DLQ-AK-2014":
                        case "DLQL-2014":
                        case "DR-2014":
                        case "DUK-2014":
                        case "DR30-2014":
                        case "EK2-EU-2014":
                        case "EKA2-EU-2014":
                        case "EK-JS-2014":
                        case "EK-JZ-2014":
                        case "EL-2014":
                        case "EN-2014":
                        case "EN-Ex-2014":
                        case "FAM-2014":
                        case "FAM-X-2014":
                        case "FBA-2014":
                        case "FBK-2014":
                        case "FD-2014":
                        case "FHD-2014":
                        case "KA-EU-2014":
                        case "KA2-EU-2014":
                        case "FK2-DV-2014":
                        case "FK2-EU-2014":
                        case "FKA2-EU-2014":
                        case "FK2-EU-Transfer-2014":
                        case "FKR-EU-2014":
                        case "FKRS-EU-2014":
                        case "FKRS-EU-AirTran-2014":
                        case "FSG-2014":
                        case "FSL-ACC-A086157-2014":
                        case "FSL-B-ZAB/SEK-2014":
                        case "FSL-B-ZAB+SEK-2014":
                        case "FSL-U-ZAS-2014":
                        case "FSL-V-ZAB/SEK-2014":
                        case "FV-EU-2014":
                        case "FVZ-K30-2014":
                        case "IDH-2014":
                        case "ISH-2014":
                        case "JZ-2014":
                        case "JZ-AL-2014":
                        case "JZ-HL-2014":
                        case "JZ-HL-AL-2014":
                        case "JZ-LL-2014":
                        case "JZ-LL-AL-2014":
                        case "JZ-RS-2014":
                        case "KS-2014":
                        case "KSF-2014":
                        case "KSFS-2014":
                        case "KSFSSP-2014":
                        case "KU-K30-2014":
                        case "KUL-2014":
                        case "Leo-2014":
                        case "LVC-Vari-2014":
                        case "LVS-2014":
                        case "MD-2014":
                        case "MF-2014":
                        case "MFP-2014":
                        case "MFPCR-2014":
                        case "MK-2014":
                        case "MP-2014":
                        case "MS-2014":
                        case "NAK-2014":
                        case "NL-2014":
                        case "Orion-LL-2014":
                        case "Orion-PTVL-2014":
                        case "Orion-LS-2014":
                        case "Orion-OL-2014":
                        case "Orion-OS-2014":
                        case "PCD-2014":
                        case "PL18-2014":
                        case "PL18-CS-2014":
                        case "PL35-2014":
                        case "PL35-CS-2014":
                        case "PL50-2014":
                        case "PL50-CS-2014":
                        case "PKV-2014":
                        case "RK-2014":
                        case "RM-O-M-2014":
                        case "RS-2014":
                        case "QL-BE-2014":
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
                        case "QLE-2014":
                        case "QLF-2014":
                        case "QLV-2014":
                        case "QLV-360-2014":
                        case "QSH-2014":
                        case "RA-2014":
                        case "RFD-2014":
                        case "RFD-V-2014":
                        case "RN-2014":
                        case "RN-Ex-2014":
                        case "SC-2014":
                        case "SCF-2014":
                        case "SCHOOLAIR-B-2014":
                        case "SCHOOLAIR-D-2014":
                        case "SCHOOLAIR-S-2014":
                        case "SCHOOLAIR-V-2014":
                        case "SD-2014":
                        case "SIF-2014":
                        case "SPL-2014":
                        case "TA-Silenzio-2014":
                        case "TA-Silenzio-Lab-2014":
                        case "TAM-2014":
                        case "TDF-2014":
                        case "TDV-2014":
                        case "Tellus-LOEV-2014":
                        case "Tellus-Opus-2014":
                        case "TFC-2014":
                        case "TFC-NE-2014":
                        case "TFEA-2014":
                        case "TFM-2014":
                        case "TFP-2014":
                        case "TFW-2014":
                        case "TID-2014":
                        case "TJN":
                        case "TR-2014":
                        case "TR2-2014":
                        case "TR2MOVE-2014":
                        case "TR2X-2014":
                        case "TRS-2014":
                        case "TRS-K-2014":
                        case "TRS-R-2014":
                        case "TS-2014":
                        case "TVA-Lab-2014":
                        case "TVA-Vari-2014":
                        case "TVE-Vari-2014":
                        case "TVE-Q-Vari-2014":
                        case "TVJ-Lab-2014":
                        case "TVJ-Vari-2014":
                        case "TVLK-Lab-2014":
                        case "TVM-Vari-2014":
                        case "TVR-Ex-Vari-2014":
                        case "TVR-Lab-2014":
                        case "TVR-Vari-2014":
                        case "TVRK-Lab-2014":
                        case "TVRK-Vari-2014":
                        case "TVT-Lab-2014":
                        case "TVT-Vari-2014":
                        case "TVZ-Lab-2014":
                        case "TVZ-Vari-2014":
                        case "TX-2014":
                        case "TZ-Silenzio-2014":
                        case "TZ-Silenzio-Lab-2014":
                        case "UCA-2014":
                        case "UL-2014":
                        case "VAT-2014":
                        case "VD-2014":
                        case "VDL-2014":
                        case "VDR-2014":
                        case "VDW-2014":
                        case "VFC-Vari-2014":
                        case "VFL-2014":
                        case "VFR-Vari-2014":
                        case "VME-Lab-2014":
                        case "VME-Vari-2014":
                        case "VMLK-Lab-2014":
                        case "VMR-Lab-2014":
                        case "VMR-Vari-2014":
                        case "VMRK-Lab-2014":
                        case "VMRK-Vari-2014":
                        case "VSD35-2014_BR":
                        case "VSD35-2014":
                        case "WD-2014":
                        case "WG-2014":
                        case "WG-KUL-2014":
                        case "WG-JZ-2014":
                        case "WGF-2014":
                        case "WGK-2014":
                        case "WT-2014":
                        case "XARTO-2014":
                        case "XK-2014":
                        case "XS-2014":
                        case "X-AIR-CP":
                        case "X-AIR-PCASE":
                        case "X-AIR-ZMAS":
                        case "X-AIR-ZMO":
                        case "X-GRILLE-Basic-2014":
                        case "X-GRILLE-Cover-2014":
                        case "X-Grille-Modul-2014":
                        case "Z-LVS-2014":
                        case "ZL-2014":
                            // The same base class is constructed for every label in the list
                            // above, with the order code as its only input.
                            return new VdiDataBase(ordercode);
                        // Unknown series: with the default flag of true, the series string becomes
                        // the exception message, so a failed lookup names the series. With false,
                        // the method returns null, the same result callers already get from the
                        // DCS and AH/SL option checks.
                        default:
                            if (throwIfNotSupported)
                                throw new NotSupportedException(ordercode.Serie);
                            else return null;
                    }
                }
        }
    }
}
