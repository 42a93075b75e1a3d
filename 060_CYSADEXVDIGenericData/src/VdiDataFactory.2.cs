/*
 * Maps an order code's series string to the VDI data object that describes it, or to null, by
 * trying two switch statements in turn. The first switch upper-cases the series and matches it
 * against product-specific classes, some of them guarded by an option value read from the order
 * code. The second switch matches the unchanged series, case-sensitively, against a list of series
 * that all get the shared VdiDataBase. Only a series that matches neither switch reaches the debug
 * trace and the optional NotSupportedException. Callers must handle null even when
 * throwIfNotSupported is true, because several matched branches return null.
 */
using System;
using CYSADEX.Core;
using CYSADEX.Core.Model.IOC;
using CYSADEX.VDIGenericData.AirDiffuser;
using CYSADEX.VDIGenericData.AirDiffuser.CeilingDiffuser;
using CYSADEX.VDIGenericData.AirDiffuser.SwirlDiffuser;
using CYSADEX.VDIGenericData.AirDiffuser.SlotDiffuser;
using CYSADEX.VDIGenericData.AirDiffuser.JetNozzle;
using CYSADEX.VDIGenericData.AirWaterSystem;
using CYSADEX.VDIGenericData.FireDamper;
using CYSADEX.VDIGenericData.LabControl;
using CYSADEX.VDIGenericData.Silencers;
using CYSADEX.VDIGenericData.Filter;

namespace CYSADEX.VDIGenericData
{
    /// <summary>
    /// Diese Klasse liefert eine Instanz der zum Ordercode passenden VDI-Datenklasse.
    /// </summary>
    public static class VdiDataFactory
    {
        /// <summary>
        /// Liefert eine Instanz der zum Ordercode passenden VDI-Datenklasse.
        /// </summary>
        /// <param name="ordercode">Instanz einer CYSADEX-Core OrderCode-Klasse</param>
        /// <param name="throwIfNotSupported">
        /// false, wenn kein Fehler geworfen werden soll, falls der übergebene Ordercode
        /// nicht von dieser Bibliothek unterstützt wird.</param>
        /// <returns>Instanz einer von IVDIData abgeleiteten VDI-Data-Klasse.</returns>
        public static IVDIData GetVDIDataForOrderCode(IOrderCode ordercode, bool throwIfNotSupported = true)
        {
            // The series is upper-cased with the invariant culture, so every label here must be
            // written in upper case to match; for example "fk-eu-transfer-2014" becomes
            // "FK-EU-TRANSFER-2014" and yields VdiDataFK_EU. A null ordercode, or a null Serie,
            // throws NullReferenceException here, before throwIfNotSupported is ever consulted.
            switch (ordercode.Serie.ToUpperInvariant())
            {
                // Each case returns directly, so the first label whose text equals the upper-cased
                // series decides the result, and nothing below is evaluated for it.
                case "ADD-2014":
                    return new VdiDataADD(ordercode);

                case "DCS-2014":
                    // DCS order codes produce data only when option "01" of part "01" is presented
                    // exactly as "P"; the comparison is ordinal and case-sensitive, so "p" or any
                    // other value returns null rather than throwing.
                    if (ordercode.GetPart("01").GetOption("01").CurrentPresentation != "P")
                        return null;
                    return new VdiDataDCS(ordercode);
                case "FDE-2014":
                    return new VdiDataFDE(ordercode);
                case "VD-2014":
                    return new VdiDataVD(ordercode);
                case "VDL-2014":
                    return new VdiDataVDL(ordercode);

                // PL18-CS and PL35-CS each get their own class, while PL18-2014 and PL35-2014
                // without the CS part are only matched by the second switch and receive
                // VdiDataBase.
                case "PL18-CS-2014":
                    return new VdiDataPL18(ordercode);
                case "PL35-CS-2014":
                    return new VdiDataPL35(ordercode);

                // The air diffuser series ADLR, ADLQ and DLQ map one-to-one to their own data
                // classes.
                case "ADLR-2014":
                    return new VdiDataADLR(ordercode);
                case "ADLQ-2014":
                    return new VdiDataADLQ(ordercode);
                case "DLQ-2014":
                    return new VdiDataDLQ(ordercode);
                // DLQ-AK is recognised, so it returns null without tracing or throwing, even when
                // the caller asked for an exception on unsupported series.
                case "DLQ-AK-2014":
                    return null; //Keine VDI-Datei für diese Serie Definiert
                case "VSD15-2014":
                    return new VdiDataVSD15(ordercode);
                case "VSD50-2014":
                    return new VdiDataVSD50(ordercode);

                // AH and SL share one branch, which reads option "01" of part "07" before choosing
                // the grille class.
                case "AH-2014":
                case "SL-2014":
                    // When that option is presented as "EF" the method returns null. Any other
                    // value, including one differing only in letter case, produces VdiDataGrille.
                    if (ordercode.GetPart("07").GetOption("01").CurrentPresentation != "EF")
                        return new VdiDataGrille(ordercode);
                    return null;

                // These grille series need no option check and always map to VdiDataGrille.
                case "AF-2014":
                case "ASL-2014":
                case "AWT-2014":
                case "X-GRILLE-BASIC-2014":
                case "X-GRILLE-COVER-2014":
                    return new VdiDataGrille(ordercode);

                case "TJN-2014":
                    return new VdiDataTJN(ordercode);

                // The four DID and QLI series all construct the same air-water system class, so
                // any difference between them has to be handled inside VdiDataAirWaterSystem.
                case "DID312-2014":
                    return new VdiDataAirWaterSystem(ordercode);
                case "DID604-2014":
                    return new VdiDataAirWaterSystem(ordercode);
                case "DID-R-2014":
                    return new VdiDataAirWaterSystem(ordercode);
                case "QLI-2014":
                    return new VdiDataAirWaterSystem(ordercode);

                // Each filter series gets its own Filter class; no option of the order code is
                // inspected at this level.
                case "PFS-2014":
                    return new VdiDataFilterPFS(ordercode);
                case "MF-2014":
                    return new VdiDataFilterMF(ordercode);
                case "MP-2014":
                    return new VdiDataFilterMP(ordercode);
                case "MFP-2014":
                    return new VdiDataFilterMFP(ordercode);
                case "KSF-2014":
                    return new VdiDataFilterKSF(ordercode);
                case "DCA-2014":
                    return new VdiDataFilterDCA(ordercode);
                case "TFP-2014":
                    return new VdiDataFilterTFP(ordercode);

                // The plain and TRANSFER variants of FK-EU share one class, and likewise those of
                // FKS-EU. The FK2 and FKS-style variants listed in the second switch fall back to
                // VdiDataBase instead.
                case "FK-EU-2014":
                    return new VdiDataFK_EU(ordercode);
                case "FK-EU-TRANSFER-2014":
                    return new VdiDataFK_EU(ordercode);
                case "FKS-EU-2014":
                    return new VdiDataFKS_EU(ordercode);
                case "FKS-EU-TRANSFER-2014":
                    return new VdiDataFKS_EU(ordercode);

                // Lab-control series map to dedicated control classes; TVA-VARI is the one case
                // whose class name does not repeat the series name.
                case "LVC-VARI-2014": 
                    return new VdiDataControlLVC(ordercode);
                case "TVA-VARI-2014":
                    return new VdiDataControlTVXK(ordercode);
                case "TZ-SILENZIO-2014":
                    return new VdiDataControlTZSilenzio(ordercode);
                case "TA-SILENZIO-2014":
                    return new VdiDataControlTASilenzio(ordercode);
                case "TVM-VARI-2014":
                    return new VdiDataControlTVM(ordercode);
                case "RN-2014":
                    return new VdiDataControlRN(ordercode);
                case "VFL-2014":
                    return new VdiDataControlVFL(ordercode);
                case "VFC-VARI-2014":
                    return new VdiDataControlVFC(ordercode);
                case "VFR-VARI-2014":
                    return new VdiDataControlVFR(ordercode);
                case "AKK-2014":
                    return new VdiDataControlAKK(ordercode);
                case "JZ-AL-2014":
                    return new VdiDataControlJZ_AL(ordercode);
                case "JZ-HL-2014":
                    return new VdiDataControlJZ_HL(ordercode);
                case "JZ-HL-AL-2014":
                    return new VdiDataControlJZ_HL_AL(ordercode);
                case "JZ-LL-2014":
                    return new VdiDataControlJZ_LL(ordercode);
                case "JZ-LL-AL-2014":
                    return new VdiDataControlJZ_LL_AL(ordercode);

                // CS and CAH map to the CF and CA silencer classes. CA-2014 and CF-2014 themselves
                // appear only in the second switch and get VdiDataBase.
                case "CS-2014":
                    return new VdiDataSilencerCF(ordercode);
                case "CAH-2014":
                    return new VdiDataSilencerCA(ordercode);
            }

            // This switch is reached only when the upper-cased series matched no label above. It
            // compares the original string, so the mixed case must match exactly: "Leo-2014" is
            // accepted, while "LEO-2014" falls through to the error path. A label here whose
            // upper-case form also appears above is always taken by the first switch and never
            // reaches this one.
            switch (ordercode.Serie)
            {
                case "ACF-2014":
                case "ACFC-2014":
                case "ACFI-2014":
                case "AGS-2014_UK":
                // AIRNAMIC-2014 is accepted as a synonym for the internally renamed series and is
                // handled like every other series in this list.
                case "AIRNAMIC-2014":  //Aufgrund interner Umbenennung des TXRT Umstellung, Synonym AIRNAMIC
                case "AK-2014":
                case "ARK-2014":
                case "ARK2-2014":
                case "AT-2014":
                case "BE-Lab":
                case "BID-2014":
                case "CA-2014":
                case "CA-2014_CZ":
                case "CAK-2014":
                case "CB-2014":
                case "CF-2014":
                case "CFE-2014":
                case "CFS-2014":
                case "CK-2014_CZ":
                case "DD-2014":
                case "DID-E2-2014":
                case "DID-F-2014":
                case "DID600B-L-2014":
                case "DID614-2014":
                case "DID632-2014":
                case "DID642":
                case "DLQL-2014":
                case "DR-2014":
                case "DUK-2014":
                case "DR30-2014":
                case "EK2-EU-2014":
                case "EK-JS-2014":
                case "EK-JZ-2014":
                case "EN-2014":
                case "EN-Ex-2014":
                case "FBA-2014":
                case "FBK-2014":
                case "FD-2014":
                case "FHD-2014":
                case "KA-EU-2014":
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
                case "IDH-2014":
                case "ISH-2014":
                case "JZ-2014":
                case "KSFS-2014":
                case "KSFSSP-2014":
                case "KUL-2014":
                case "LVC-Vari-2014":
                case "LVS-2014":
                case "MK-2014":
                case "MS-2014":
                case "NL-2014":
                case "Orion-LL-2014":
                case "Orion-PTVL-2014":
                case "Orion-LS-2014":
                case "Orion-OL-2014":
                case "Orion-OS-2014":
                case "PCD-2014":
                case "PL18-2014":
                case "PL35-2014":
                case "PL50-2014":
                case "PKV-2014":
                case "RK-2014":
                case "RM-O-M-2014":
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
                case "SCF-2014":
                case "SCHOOLAIR-B-2014":
                case "SCHOOLAIR-D-2014":
                case "SCHOOLAIR-S-2014":
                case "SCHOOLAIR-V-2014":
                case "SIF-2014":
                case "TDF-2014":
                case "TDV-2014":
                case "Tellus-LOEV-2014":
                case "Tellus-Opus-2014":
                case "TFC-2014":
                case "TFM-2014":
                case "TID-2014":
                case "TJN":
                case "TR-2014":
                case "TRS-2014":
                case "TRS-K-2014":
                case "TRS-R-2014":
                case "TS-2014":
                case "TVE-Vari-2014":
                case "TVE-Q-Vari-2014":
                case "TVJ-Lab-2014":
                case "TVJ-Vari-2014":
                case "TVLK-Lab-2014":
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
                case "UCA-2014":
                case "UL-2014":
                case "VAT-2014":
                case "VD-2014":
                case "VDR-2014":
                case "VDW-2014":
                case "VFR-Vari-2014":
                case "VME-Lab-2014":
                case "VME-Vari-2014":
                case "VMR-Lab-2014":
                case "VMR-Vari-2014":
                case "VMRK-Lab-2014":
                case "VMRK-Vari-2014":
                case "VSD35-2014_BR":
                case "VSD35-2014":
                case "WD-2014":
                case "WG-2014":
                case "WGF-2014":
                case "WGK-2014":
                case "XARTO-2014":
                case "XK-2014":
                case "XS-2014":
                case "X-AIR-CP":
                case "X-AIR-PCASE":
                case "X-AIR-ZMAS":
                case "X-AIR-ZMO":
                case "X-Grille-Modul-2014":
                case "Z-LVS-2014":
                case "ZL-2014":
                case "AGS-2014":
                case "AGW-2014":
                case "AK-Ex-2014":
                case "ASW-2014":
                case "CHM-2014":
                case "CHS-2014":
                case "CM-2014":
                case "CP-2014":
                case "DG2-2014":
                case "DG2MOVE-2014":
                case "DG2X-2014":
                case "DGW-2014":
                case "EKA2-EU-2014":
                case "EL-2014":
                case "FAM-2014":
                case "FAM-X-2014":
                case "FVZ-K30-2014":
                case "JZ-RS-2014":
                case "KA2-EU-2014":
                case "KS-2014":
                case "KU-K30-2014":
                case "Leo-2014":
                case "MD-2014":
                case "MFPCR-2014":
                case "NAK-2014":
                case "PL50-CS-2014":
                case "RFD-V-2014":
                case "RN-Ex-2014":
                case "RS-2014":
                case "SC-2014":
                case "SD-2014":
                case "SPL-2014":
                case "TA-Silenzio-Lab-2014":
                case "TAM-2014":
                case "TFC-NE-2014":
                case "TFEA-2014":
                case "TFW-2014":
                case "TR2-2014":
                case "TR2MOVE-2014":
                case "TR2X-2014":
                case "TVA-Lab-2014":
                case "TZ-Silenzio-Lab-2014":
                case "VMLK-Lab-2014":
                case "WG-JZ-2014":
                case "WG-KUL-2014":
                case "WT-2014":
                    // All series in the list share the generic VdiDataBase, which receives the
                    // order code unchanged. No option of the order code is checked for these
                    // series before construction.
                    return new VdiDataBase(ordercode);
            }

            // Debug.WriteLine is compiled only into builds that define DEBUG, so in release builds
            // an unknown series leaves no trace before the exception or the null return.
            System.Diagnostics.Debug.WriteLine($"Class: VdiDataFactory -- Error: Produktgruppe nicht gefunden! -- ordercode.Serie: {ordercode.Serie}");
            // The exception message carries only the series string, which lets the caller tell
            // which series was rejected.
            if (throwIfNotSupported)
                throw new NotSupportedException(ordercode.Serie);

            // With throwIfNotSupported set to false, an unknown series returns null. A caller
            // cannot tell this null apart from the null returned by the DCS, AH/SL or DLQ-AK
            // branches.
            return null;
        }
    }
}
