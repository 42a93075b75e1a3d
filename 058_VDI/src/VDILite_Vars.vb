' Picks, from an order code's series string, the routine that builds its VDI variable data, so
' callers have one entry point for every series. GeoMetrie reads only the Serie property, compares
' it with the listed keys, passes the whole order code unchanged to the chosen builder and returns
' that builder's result. Several series share one builder, and a group of series is routed to
' VARSLite_Empty. A series that matches no key gets the new VdiVariableData created before the
' Select Case. The method is Shared and keeps no state between calls; it uses only its argument
' and one local variable.
Imports CYSADEX.Core.Model.IOC

Partial Public Class VDILite_Vars

#Region "Geometrie"

    ''' <summary>
    ''' The argument must not be Nothing, because its Serie property is read before any branch runs,
    ''' and a Nothing order code raises a NullReferenceException. Only Serie decides which builder
    ''' runs, and the builder gets the full order code for everything else. For example, an order
    ''' code whose Serie is "XK-2014" reaches the XK case near the end and is handled by
    ''' VARSLite_MK_XK_RK, the same routine used for "MK-2014" and "RK-2014".
    ''' </summary>
    Public Shared Function GeoMetrie(ByVal ordercode As IOrderCode) As VdiVariableData
        ' This instance is the fallback result. The Select Case has no Case Else, so for an
        ' unknown series, such as a misspelt "TVR-Vari-2015", no branch runs and this object is
        ' returned instead of Nothing. When a branch does run, the builder's return value replaces
        ' it completely, so the result is whatever that builder returns.
        Dim vd As New VdiVariableData()

        ' Each key is compared with the whole Serie string, with no trimming or normalising.
        ' "ACF-2014 " with a trailing space, or "ACF" without the year, matches nothing. Case
        ' sensitivity follows the Option Compare setting for the file; under Visual Basic's
        ' default binary comparison, "Leo-2014" and "LEO-2014" are different keys. Cases are
        ' tested from top to bottom and the first match wins, so a key repeated further down would
        ' never be reached.
        Select Case ordercode.Serie
            Case "ACF-2014"
                vd = VARSLite_ACF(ordercode)
            Case "ACFC-2014"
                vd = VARSLite_ACFC(ordercode)
            Case "ACFI-2014"
                vd = VARSLite_ACFI(ordercode)
            ' "ADLQ-2014" and "DLQ-2014" (further down) go to the same shared builder, so a change
            ' inside VARSLite_ADLQ_DLQ affects both series at once.
            Case "ADLQ-2014"
                vd = VARSLite_ADLQ_DLQ(ordercode)
            Case "ADLR-2014"
                vd = VARSLite_ADLR(ordercode)
            Case "AF-2014"
                vd = VARSLite_AF(ordercode)
            Case "AGS-2014"
                vd = VARSLite_AGS(ordercode)
            ' Regional variants add a suffix after the year and get their own builder:
            ' "AGS-2014_UK" is handled apart from "AGS-2014". The same pattern is used for
            ' "CA-2014_CZ" and "VSD35-2014_BR". The suffix must be in Serie exactly as written
            ' here, underscore included.
            Case "AGS-2014_UK"
                vd = VARSLite_AGS_UK(ordercode)
            Case "AGW-2014"
                vd = VARSLite_AGW(ordercode)
            Case "AIRNAMIC-2014"
                vd = VARSLite_Airnamic(ordercode)
            Case "AK-2014"
                vd = VARSLite_AK(ordercode)
            Case "AK-Ex-2014"
                vd = VARSLite_AK_Ex(ordercode)
            Case "AKK-2014"
                vd = VARSLite_AKK(ordercode)
            Case "ARK-2014"
                vd = VARSLite_ARK(ordercode)
            Case "ARK2-2014"
                vd = VARSLite_ARK2(ordercode)
            Case "ASW-2014"
                vd = VARSLite_ASW(ordercode)
            Case "AT-2014"
                vd = VARSLite_AT(ordercode)
            Case "AWT-2014"
                vd = VARSLite_AWT(ordercode)
            ' Not every key ends in "-2014". "BE-Lab", "DID642" and the four X-AIR keys have no
            ' year part, so a new series must be entered exactly as its Serie value reads, not by
            ' following the usual naming pattern.
            Case "BE-Lab"
                vd = VARSLite_Empty(ordercode)
            Case "BID-2014"
                vd = VARSLite_BID(ordercode)
            Case "CA-2014"
                vd = VARSLite_CA(ordercode)
            Case "CA-2014_CZ"
                vd = VARSLite_CA_CZ(ordercode)
            Case "CAK-2014"
                vd = VARSLite_CAK(ordercode)
            Case "CB-2014"
                vd = VARSLite_CB(ordercode)
            Case "CF-2014"
                vd = VARSLite_CF(ordercode)
            Case "CFE-2014"
                vd = VARSLite_CFE(ordercode)
            Case "CFS-2014"
                vd = VARSLite_CFS(ordercode)
            Case "CHM-2014"
                vd = VARSLite_CHM(ordercode)
            Case "CHS-2014"
                vd = VARSLite_CHS(ordercode)
            ' The only CK key is the regional "CK-2014_CZ". An order code with a plain "CK-2014"
            ' matches no case and returns the default object from the start of the method.
            Case "CK-2014_CZ"
                vd = VARSLite_CK(ordercode)
            Case "CM-2014"
                vd = VARSLite_CM(ordercode)
            ' "CP-2014" is one of the series handled by VARSLite_Empty. The others are BE-Lab, FAM
            ' and FAM-X, the five FSL keys, MD, SPL, TAM, TVLK-Lab and the four X-AIR keys. All of
            ' these get the same result for the same order code, whatever that builder does.
            Case "CP-2014"
                vd = VARSLite_Empty(ordercode)
            Case "DD-2014"
                vd = VARSLite_DD(ordercode)
            Case "DG2-2014"
                vd = VARSLite_DG2(ordercode)
            Case "DG2MOVE-2014"
                vd = VARSLite_DG2MOVE(ordercode)
            Case "DG2X-2014"
                vd = VARSLite_DG2X(ordercode)
            Case "DGW-2014"
                vd = VARSLite_DGW(ordercode)
            Case "DID-E2-2014"
                vd = VARSLite_DID_E2(ordercode)
            Case "DID-F-2014"
                vd = VARSLite_DID_F(ordercode)
            Case "DID312-2014"
                vd = VARSLite_DID312(ordercode)
            Case "DID600B-L-2014"
                vd = VARSLite_DID600B_L(ordercode)
            Case "DID614-2014"
                vd = VARSLite_DID614(ordercode)
            Case "DID632-2014"
                vd = VARSLite_DID632(ordercode)
            Case "DID642"
                vd = VARSLite_DID642(ordercode)
            Case "DLQ-2014"
                vd = VARSLite_ADLQ_DLQ(ordercode)
            Case "DLQ-AK-2014"
                vd = VARSLite_DLQ_AK(ordercode)
            Case "DLQL-2014"
                vd = VARSLite_DLQL(ordercode)
            Case "DR-2014"
                vd = VARSLite_DR(ordercode)
            Case "DR30-2014"
                vd = VARSLite_DR30(ordercode)
            Case "DUK-2014"
                vd = VARSLite_DUK(ordercode)
            Case "EK2-EU-2014"
                vd = VARSLite_EK2_EU(ordercode)
            Case "EKA2-EU-2014"
                vd = VARSLite_EKA2_EU(ordercode)
            Case "EK-JS-2014"
                vd = VARSLite_EKJS(ordercode)
            Case "EK-JZ-2014"
                vd = VARSLite_EKJZ(ordercode)
            Case "EL-2014"
                vd = VARSLite_EL(ordercode)
            Case "EN-2014"
                vd = VARSLite_EN(ordercode)
            Case "EN-Ex-2014"
                vd = VARSLite_EN_Ex(ordercode)
            ' One Case can list several strings separated by commas, and matching any one of them
            ' selects the branch. The Silenzio and X-AIR cases further down use the same form.
            Case "FAM-2014", "FAM-X-2014"
                vd = VARSLite_Empty(ordercode)
            Case "FBA-2014"
                vd = VARSLite_FBA(ordercode)
            ' "FBK-2014" goes to VARSLite_FBA, not to a builder of its own name, so FBA and FBK
            ' order codes are processed by the same routine.
            Case "FBK-2014"
                vd = VARSLite_FBA(ordercode)
            Case "FD-2014"
                vd = VARSLite_FD(ordercode)
            Case "FHD-2014"
                vd = VARSLite_FHD(ordercode)
            Case "FK2-DV-2014"
                vd = VARSLite_FK2_DV(ordercode)
            Case "FK2-EU-2014"
                vd = VARSLite_FK2_EU(ordercode)
            Case "FKA2-EU-2014"
                vd = VARSLite_FKA2_EU(ordercode)
            ' The key says "Transfer" but the builder is named AirTran. Only the key has to match
            ' Serie, and the builder name does not affect matching.
            Case "FK2-EU-Transfer-2014"
                vd = VARSLite_FK2_EU_AirTran(ordercode)
            Case "FKR-EU-2014"
                vd = VARSLite_FKR_EU(ordercode)
            Case "FKRS-EU-2014"
                vd = VARSLite_FKRS_EU(ordercode)
            Case "FKRS-EU-AirTran-2014"
                vd = VARSLite_FKRS_EU_AirTran(ordercode)
            Case "FSG-2014"
                vd = VARSLite_FSG(ordercode)
            Case "FSL-ACC-A086157-2014"
                vd = VARSLite_Empty(ordercode)
            ' Keys can contain "/" and "+", which are ordinary characters in a string comparison.
            ' "FSL-B-ZAB/SEK-2014" and "FSL-B-ZAB+SEK-2014" are therefore separate keys, even
            ' though both lead to VARSLite_Empty.
            Case "FSL-B-ZAB/SEK-2014"
                vd = VARSLite_Empty(ordercode)
            Case "FSL-B-ZAB+SEK-2014"
                vd = VARSLite_Empty(ordercode)
            Case "FSL-U-ZAS-2014"
                vd = VARSLite_Empty(ordercode)
            Case "FSL-V-ZAB/SEK-2014"
                vd = VARSLite_Empty(ordercode)
            Case "FV-EU-2014"
                vd = VARSLite_FV_EU(ordercode)
            Case "FVZ-K30-2014"
                vd = VARSLite_FVZ_K30(ordercode)
            Case "IDH-2014"
                vd = VARSLite_IDH(ordercode)
            Case "ISH-2014"
                vd = VARSLite_ISH(ordercode)
            Case "JZ-2014"
                vd = VARSLite_JZ(ordercode)
            Case "JZ-AL-2014"
                vd = VARSLite_JZ_AL(ordercode)
            Case "JZ-HL-2014"
                vd = VARSLite_JZHL(ordercode)
            Case "JZ-HL-AL-2014"
                vd = VARSLite_JZ_HL_AL(ordercode)
            Case "JZ-LL-2014"
                vd = VARSLite_JZLL(ordercode)
            Case "JZ-LL-AL-2014"
                vd = VARSLite_JZ_LL_AL(ordercode)
            Case "JZ-RS-2014"
                vd = VARSLite_JZRS(ordercode)
            Case "KA-EU-2014"
                vd = VARSLite_KA_EU(ordercode)
            Case "KA2-EU-2014"
                vd = VARSLite_KA2_EU(ordercode)
            Case "KS-2014"
                vd = VARSLite_KS(ordercode)
            Case "KSF-2014"
                vd = VARSLite_KSF(ordercode)
            Case "KSFS-2014"
                vd = VARSLite_KSFS(ordercode)
            Case "KSFSSP-2014"
                vd = VARSLite_KSFSSP(ordercode)
            Case "KU-K30-2014"
                vd = VARSLite_KU_K30(ordercode)
            Case "KUL-2014"
                vd = VARSLite_KUL(ordercode)
            Case "Leo-2014"
                vd = VARSLite_Leo(ordercode)
            Case "LVC-Vari-2014"
                vd = VARSLite_LVC(ordercode)
            Case "LVS-2014"
                vd = VARSLite_LVS(ordercode)
            Case "MD-2014"
                vd = VARSLite_Empty(ordercode)
            Case "MF-2014"
                vd = VARSLite_MF(ordercode)
            Case "MFP-2014"
                vd = VARSLite_MFP(ordercode)
            Case "MFPCR-2014"
                vd = VARSLite_MFPCR(ordercode)
            ' MK, RK and XK share VARSLite_MK_XK_RK, and MS and XS share VARSLite_MS_XS. Their
            ' cases are spread through the list, so look them up by key string, not by position,
            ' when editing a shared builder.
            Case "MK-2014"
                vd = VARSLite_MK_XK_RK(ordercode)
            Case "MP-2014"
                vd = VARSLite_MP(ordercode)
            Case "MS-2014"
                vd = VARSLite_MS_XS(ordercode)
            Case "NAK-2014"
                vd = VARSLite_NAK(ordercode)
            Case "NL-2014"
                vd = VARSLite_NL(ordercode)
            Case "Orion-LL-2014"
                vd = VARSLite_Orion_LL(ordercode)
            Case "Orion-PTVL-2014"
                vd = VARSLite_Orion_PTVL(ordercode)
            Case "Orion-LS-2014"
                vd = VARSLite_Orion_LS(ordercode)
            Case "Orion-OL-2014"
                vd = VARSLite_Orion_OL(ordercode)
            Case "Orion-OS-2014"
                vd = VARSLite_Orion_OS(ordercode)
            Case "PCD-2014"
                vd = VARSLite_PCD(ordercode)
            Case "PL18-2014"
                vd = VARSLite_PL18(ordercode)
            ' The three CS series (PL18, PL35 and PL50) all use VARSLite_PL_CS, while PL18-2014,
            ' PL35-2014 and PL50-2014 each have their own builder. A change to PL_CS affects all
            ' three CS series together.
            Case "PL18-CS-2014"
                vd = VARSLite_PL_CS(ordercode)
            Case "PL35-2014"
                vd = VARSLite_PL35(ordercode)
            Case "PL35-CS-2014"
                vd = VARSLite_PL_CS(ordercode)
            Case "PL50-2014"
                vd = VARSLite_PL50(ordercode)
            Case "PL50-CS-2014"
                vd = VARSLite_PL_CS(ordercode)
            Case "PKV-2014"
                vd = VARSLite_PKV(ordercode)
            Case "RK-2014"
                vd = VARSLite_MK_XK_RK(ordercode)
            ' The keys are not kept in strict alphabetical order, since "RM-O-M-2014" comes before
            ' the QL keys. The order changes the result only if a key appears twice, so check the
            ' whole list before adding a key.
            Case "RM-O-M-2014"
                vd = VARSLite_RM_O_M(ordercode)
            Case "QL-BE-2014"
                vd = VARSLite_QL_BE(ordercode)
            Case "QL-WE-2014"
                vd = VARSLite_QL_WE(ordercode)
            Case "QL-WF-2014"
                vd = VARSLite_QL_WF(ordercode)
            Case "QL-WFM-2014"
                vd = VARSLite_QL_WFM(ordercode)
            Case "QL-WFT-2014"
                vd = VARSLite_QL_WFT(ordercode)
            Case "QL-WH-2014"
                vd = VARSLite_QL_WH(ordercode)
            Case "QL-WQT-2014"
                vd = VARSLite_QL_WQT(ordercode)
            Case "QL-WQT-4-2014"
                vd = VARSLite_QL_WQT_4(ordercode)
            Case "QL-WR-2014"
                vd = VARSLite_QL_WR(ordercode)
            Case "QL-WS-2014"
                vd = VARSLite_QL_WS(ordercode)
            Case "QL-WV-2014"
                vd = VARSLite_QL_WV(ordercode)
            Case "QLE-2014"
                vd = VARSLite_QLE(ordercode)
            Case "QLF-2014"
                vd = VARSLite_QLF(ordercode)
            Case "QLV-2014"
                vd = VARSLite_QLV(ordercode)
            Case "QLV-360-2014"
                vd = VARSLite_QLV_360(ordercode)
            Case "QSH-2014"
                vd = VARSLite_QSH(ordercode)
            Case "RA-2014"
                vd = VARSLite_RA(ordercode)
            Case "RFD-2014"
                vd = VARSLite_RFD(ordercode)
            Case "RFD-V-2014"
                vd = VARSLite_RFD_V(ordercode)
            Case "RN-2014"
                vd = VARSLite_RN(ordercode)
            Case "RN-Ex-2014"
                vd = VARSLite_RN_Ex(ordercode)
            Case "RS-2014"
                vd = VARSLite_RS(ordercode)
            Case "SC-2014"
                vd = VARSLite_SC(ordercode)
            Case "SCF-2014"
                vd = VARSLite_SCF(ordercode)
            Case "SCHOOLAIR-B-2014"
                vd = VARSLite_SCHOOLAIR_B(ordercode)
            Case "SCHOOLAIR-D-2014"
                vd = VARSLite_SCHOOLAIR_D(ordercode)
            Case "SCHOOLAIR-S-2014"
                vd = VARSLite_Schoolair_S(ordercode)
            Case "SCHOOLAIR-V-2014"
                vd = VARSLite_SCHOOLAIR_V(ordercode)
            Case "SD-2014"
                vd = VARSLite_SD(ordercode)
            Case "SIF-2014"
                vd = VARSLite_SIF(ordercode)
            Case "SPL-2014"
                vd = VARSLite_Empty(ordercode)
            ' TA and TZ Silenzio share one builder, and their Lab forms share a different one. An
            ' order code's Lab or non-Lab suffix therefore decides the builder, not the TA or TZ
            ' prefix.
            Case "TA-Silenzio-2014", "TZ-Silenzio-2014"
                vd = VARSLite_TA_TZ_Silenzio(ordercode)
            Case "TA-Silenzio-Lab-2014", "TZ-Silenzio-Lab-2014"
                vd = VARSLite_TA_TZ_Silenzio_Lab(ordercode)
            Case "TAM-2014"
                vd = VARSLite_Empty(ordercode)
            Case "TDF-2014"
                vd = VARSLite_TDF(ordercode)
            Case "TDV-2014"
                vd = VARSLite_TDV(ordercode)
            Case "Tellus-LOEV-2014"
                vd = VARSLite_LOEV(ordercode)
            Case "Tellus-Opus-2014"
                vd = VARSLite_Tellus_Opus(ordercode)
            Case "TFC-2014"
                vd = VARSLite_TFC(ordercode)
            Case "TFC-NE-2014"
                vd = VARSLite_TFC_NE(ordercode)
            Case "TFEA-2014"
                vd = VARSLite_TFEA(ordercode)
            Case "TFM-2014"
                vd = VARSLite_TFM(ordercode)
            Case "TFP-2014"
                vd = VARSLite_TFP(ordercode)
            Case "TFW-2014"
                vd = VARSLite_TFW(ordercode)
            Case "TID-2014"
                vd = VARSLite_TID(ordercode)
            Case "TJN-2014"
                vd = VARSLite_TJN(ordercode)
            Case "TR-2014"
                vd = VARSLite_TR(ordercode)
            Case "TR2-2014"
                vd = VARSLite_TR2(ordercode)
            Case "TR2MOVE-2014"
                vd = VARSLite_TR2MOVE(ordercode)
            Case "TR2X-2014"
                vd = VARSLite_TR2X(ordercode)
            Case "TRS-2014"
                vd = VARSLite_TRS(ordercode)
            Case "TRS-K-2014"
                vd = VARSLite_TRS_K(ordercode)
            Case "TRS-R-2014"
                vd = VARSLite_TRS_R(ordercode)
            Case "TS-2014"
                vd = VARSLite_TS(ordercode)
            Case "TVA-Lab-2014"
                vd = VARSLite_TVA_Lab(ordercode)
            Case "TVA-Vari-2014"
                vd = VARSLite_TVA_Vari(ordercode)
            ' Some Vari keys call builders whose names lack "Vari", such as TVE-Vari to
            ' VARSLite_TVE and TVM-Vari to VARSLite_TVM. Match on the key string, not on the
            ' builder name.
            Case "TVE-Vari-2014"
                vd = VARSLite_TVE(ordercode)
            Case "TVE-Q-Vari-2014"
                vd = VARSLite_TVEQ(ordercode)
            Case "TVJ-Lab-2014"
                vd = VARSLite_TVJ_Lab(ordercode)
            Case "TVJ-Vari-2014"
                vd = VARSLite_TVJ_Vari(ordercode)
            Case "TVLK-Lab-2014"
                vd = VARSLite_Empty(ordercode)
            Case "TVM-Vari-2014"
                vd = VARSLite_TVM(ordercode)
            Case "TVR-Ex-Vari-2014"
                vd = VARSLite_TVR_EX_Vari(ordercode)
            Case "TVR-Lab-2014"
                vd = VARSLite_TVR_LAB(ordercode)
            Case "TVR-Vari-2014"
                vd = VARSLite_TVR(ordercode)
            ' TVA, TVJ, TVR, TVRK, TVT and TVZ each have separate builders for their Lab and Vari
            ' keys, so a Lab order code and a Vari order code of the same family can give
            ' differently built data.
            Case "TVRK-Lab-2014"
                vd = VARSLite_TVRKL(ordercode)
            Case "TVRK-Vari-2014"
                vd = VARSLite_TVRKV(ordercode)
            Case "TVT-Lab-2014"
                vd = VARSLite_TVT_Lab(ordercode)
            Case "TVT-Vari-2014"
                vd = VARSLite_TVT_Vari(ordercode)
            Case "TVZ-Lab-2014"
                vd = VARSLite_TVZ_Lab(ordercode)
            Case "TVZ-Vari-2014"
                vd = VARSLite_TVZ_Vari(ordercode)
            Case "TX-2014"
                vd = VARSLite_TX(ordercode)
            Case "UCA-2014"
                vd = VARSLite_UCA(ordercode)
            Case "UL-2014"
                vd = VARSLite_UL(ordercode)
            Case "VAT-2014"
                vd = VARSLite_VAT(ordercode)
            Case "VD-2014"
                vd = VARSLite_VD(ordercode)
            Case "VDL-2014"
                vd = VARSLite_VDL(ordercode)
            Case "VDR-2014"
                vd = VARSLite_VDR(ordercode)
            Case "VDW-2014"
                vd = VARSLite_VDW(ordercode)
            Case "VFC-Vari-2014"
                vd = VARSLite_VFC(ordercode)
            Case "VFL-2014"
                vd = VARSLite_VFL(ordercode)
            Case "VFR-Vari-2014"
                vd = VARSLite_VFR(ordercode)
            ' VME Lab and Vari both use VARSLite_VME. The same holds for VMR with VARSLite_VMR and
            ' VMRK with VARSLite_VMRK_Lab_Vari. For these three families the Lab or Vari suffix
            ' does not change the builder.
            Case "VME-Lab-2014"
                vd = VARSLite_VME(ordercode)
            Case "VME-Vari-2014"
                vd = VARSLite_VME(ordercode)
            Case "VMLK-Lab-2014"
                vd = VARSLite_VMLK_LAB(ordercode)
            Case "VMR-Lab-2014"
                vd = VARSLite_VMR(ordercode)
            Case "VMR-Vari-2014"
                vd = VARSLite_VMR(ordercode)
            Case "VMRK-Lab-2014"
                vd = VARSLite_VMRK_Lab_Vari(ordercode)
            Case "VMRK-Vari-2014"
                vd = VARSLite_VMRK_Lab_Vari(ordercode)
            ' The "_BR" key is checked just before the plain "VSD35-2014". Because keys are
            ' compared whole, the order of these two cases does not matter: neither string is a
            ' prefix match of the other.
            Case "VSD35-2014_BR"
                vd = VARSLite_VSD35_BR(ordercode)
            Case "VSD35-2014"
                vd = VARSLite_VSD35(ordercode)
            Case "WD-2014"
                vd = VARSLite_WD(ordercode)
            Case "WG-2014"
                vd = VARSLite_WG(ordercode)
            Case "WG-JZ-2014"
                vd = VARSLite_WGJZ(ordercode)
            Case "WG-KUL-2014"
                vd = VARSLite_WG_KUL(ordercode)
            Case "WGF-2014"
                vd = VARSLite_WGF(ordercode)
            Case "WGK-2014"
                vd = VARSLite_WGK(ordercode)
            Case "WT-2014"
                vd = VARSLite_WT(ordercode)
            Case "XARTO-2014"
                vd = VARSLite_XARTO(ordercode)
            Case "XK-2014"
                vd = VARSLite_MK_XK_RK(ordercode)
            Case "XS-2014"
                vd = VARSLite_MS_XS(ordercode)
            Case "X-AIR-CP", "X-AIR-PCASE", "X-AIR-ZMAS", "X-AIR-ZMO"
                vd = VARSLite_Empty(ordercode)
            Case "X-GRILLE-Basic-2014"
                vd = VARSLite_X_GRILLE_Basic(ordercode)
            Case "X-GRILLE-Cover-2014"
                vd = VARSLite_X_GRILLE_Cover(ordercode)
            ' Letter case differs between keys, as in "X-Grille-Modul-2014" against
            ' "X-GRILLE-Basic-2014". Under binary comparison the Serie value must use exactly this
            ' mix of cases, or it falls through to the default object.
            Case "X-Grille-Modul-2014"
                vd = VARSLite_XGrilleModular(ordercode)
            Case "Z-LVS-2014"
                vd = VARSLite_Z_LVS(ordercode)
            Case "ZL-2014"
                vd = VARSLite_ZL(ordercode)
        End Select

        ' Either the chosen builder's result or the default instance is returned. Nothing here
        ' signals that no branch matched, so an unexpected series fails silently instead of
        ' raising an exception.
        Return vd
    End Function

#End Region

End Class
