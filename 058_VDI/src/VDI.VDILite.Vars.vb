' Picks how to build the variable data for an order code by reading its Serie string and passing
' the whole order code to the one VARSLite_ builder assigned to that series. GeoMetrie keeps no
' state and calls at most one builder per call. It returns that builder's VdiVariableData as is.
' Several series share a builder, and a group of series is sent to VARSLite_Empty. A series with
' no Case gets a freshly constructed VdiVariableData and no builder runs at all.
Imports CYSADEX.Core.Model.IOC

Partial Public Class VDILite_Vars
    ''' <summary>
    ''' The caller must pass an order code that is not Nothing, because reading Serie on Nothing
    ''' raises a NullReferenceException before any Case is tested. The result is whatever object the
    ''' matched builder returns, or the default instance created below when nothing matches.
    ''' </summary>
    Public Shared Function GeoMetrie(ordercode As IOrderCode) As VdiVariableData

        ' This default survives only when no Case matches; on any match it is replaced and
        ' discarded. For example, a Serie of "ZZ-2014" matches no label, falls past End Select,
        ' and the caller receives this new, untouched instance.
        Dim _vars As New VdiVariableData

        ' Matching is whole-string equality under the project's Option Compare setting, with no
        ' trimming, prefix or wildcard handling, so " ACF-2014" or "ACF-2014 " reaches no builder.
        ' Each label appears once, so Case order does not change the result; if a label were ever
        ' added twice, only its first Case could be reached.
        Select Case ordercode.Serie

            Case "ACF-2014"
                _vars = VARSLite_ACF(ordercode)                                                 ' 1023 ACF-2014

            ' ACF, ACFC and ACFI each have their own builder even though they share a prefix; a
            ' string such as "ACFX-2014" matches none of them and gets the default.
            Case "ACFC-2014"
                _vars = VARSLite_ACFC(ordercode)                                                ' 1028 ACFC-2014

            Case "ACFI-2014"
                _vars = VARSLite_ACFI(ordercode)                                                ' 1132 ACFI-2014

            ' The "_UK" suffix is part of the key, so only the exact string "AGS-2014_UK" reaches
            ' this builder; "AGS-2014" has no Case here.
            Case "AGS-2014_UK"
                _vars = VARSLite_AGS_UK(ordercode)                                              ' 1000 AGS-2014_UK


            Case "AIRNAMIC-2014"
                _vars = VARSLite_Airnamic(ordercode)                                            ' 1030 Airnamic-2014


            Case "AK-2014"
                _vars = VARSLite_AK(ordercode)                                                  ' 1025 AK-2014

            Case "ARK-2014"
                _vars = VARSLite_ARK(ordercode)                                                 ' 1057 ARK-2014

            Case "ARK2-2014"
                ' ARK2 is a separate label with its own builder, so "ARK2-2014" never falls into
                ' the ARK branch above.
                _vars = VARSLite_ARK2(ordercode)                                                ' ARK2-2014

            Case "AT-2014"
                _vars = VARSLite_AT(ordercode)                                                  ' 1016 AT-2014


            Case "BE-Lab"
                ' Unlike an unknown series, BE-Lab still goes through a builder call, and the
                ' return value is whatever VARSLite_Empty produces for this order code.
                _vars = VARSLite_Empty(ordercode)                                               ' XXXX BE-Lab

            Case "BID-2014"
                _vars = VARSLite_BID(ordercode)                                                 ' 1056 BID-2014

            Case "CA-2014"
                _vars = VARSLite_CA(ordercode)                                                  ' 1106 CA-2014
            ' "CA-2014" and "CA-2014_CZ" are distinct labels sent to distinct builders; the
            ' regional suffix decides which one runs.
            Case "CA-2014_CZ"
                _vars = VARSLite_CA_CZ(ordercode)                                               ' 1100 CA-2014_CZ

            Case "CAK-2014"
                _vars = VARSLite_CAK(ordercode)                                                 ' 1029 CAK-2014

            Case "CB-2014"
                _vars = VARSLite_CB(ordercode)                                                  ' 1050 CB-2014

            Case "CF-2014"
                _vars = VARSLite_CF(ordercode)                                                  ' 1026 CF-2014

            Case "CFE-2014"
                _vars = VARSLite_CFE(ordercode)                                                 ' 1026 CFE-2014

            Case "CFS-2014"
                _vars = VARSLite_CFS(ordercode)                                                 ' 1026 CFS-2014

            ' The label carries the "_CZ" suffix while the builder is VARSLite_CK; a plain
            ' "CK-2014" has no Case and returns the default.
            Case "CK-2014_CZ"
                _vars = VARSLite_CK(ordercode)                                                  ' 1043 CK-2014

            Case "DD-2014"
                _vars = VARSLite_DD(ordercode)                                                  ' 1019 DD-2014
            Case "DID-E2-2014"
                _vars = VARSLite_DID_E2(ordercode)                                              ' 1052 DID-E2-2014
            Case "DID-F-2014"
                _vars = VARSLite_DID_F(ordercode)                                               ' 1110 DID-F-2014

            Case "DID600B-L-2014"
                _vars = VARSLite_DID600B_L(ordercode)                                           ' 1007 DID600B-L-2014
            Case "DID614-2014"
                _vars = VARSLite_DID614(ordercode)                                              '   DID614-2014
            Case "DID632-2014"
                _vars = VARSLite_DID632(ordercode)
            ' This label has no "-2014" suffix, unlike its neighbours, so the incoming Serie must
            ' be exactly "DID642"; "DID642-2014" would get the default.
            Case "DID642"
                _vars = VARSLite_DID642(ordercode)
            Case "DLQL-2014"
                _vars = VARSLite_DLQL(ordercode)
            Case "DR-2014"
                _vars = VARSLite_DR(ordercode)
            Case "DR30-2014"
                _vars = VARSLite_DR30(ordercode)
            Case "DUK-2014"
                _vars = VARSLite_DUK(ordercode)

            Case "EK2-EU-2014"
                _vars = VARSLite_EK2_EU(ordercode)
            Case "EK-JS-2014"
                _vars = VARSLite_EKJS(ordercode)
            Case "EK-JZ-2014"
                _vars = VARSLite_EKJZ(ordercode)

            Case "EN-2014"
                _vars = VARSLite_EN(ordercode)
            Case "EN-Ex-2014"
                _vars = VARSLite_EN_Ex(ordercode)

            Case "FBA-2014"
                _vars = VARSLite_FBA(ordercode)
            ' FBK-2014 reuses VARSLite_FBA, so both series get their result from the same builder,
            ' each given its own order code.
            Case "FBK-2014"
                _vars = VARSLite_FBA(ordercode)
            Case "FD-2014"
                _vars = VARSLite_FD(ordercode)
            Case "FHD-2014"
                _vars = VARSLite_FHD(ordercode)

            Case "FK2-DV-2014"
                _vars = VARSLite_FK2_DV(ordercode)
            ' A comma list in one Case matches any of its strings, so these three series all run
            ' VARSLite_FK2_EU.
            Case "FK2-EU-2014",
             "FKA2-EU-2014",
             "FK2-EU-Transfer-2014"
                _vars = VARSLite_FK2_EU(ordercode)
            Case "FKR-EU-2014"
                _vars = VARSLite_FKR_EU(ordercode)

            Case "FKRS-EU-2014"
                _vars = VARSLite_FKRS_EU(ordercode)
            Case "FKRS-EU-AirTran-2014"
                _vars = VARSLite_FKRS_EU_AirTran(ordercode)

            Case "FSG-2014"
                _vars = VARSLite_FSG(ordercode)

            ' These five FSL series all go to VARSLite_Empty. The "/" and "+" are ordinary
            ' characters in the label, so "FSL-B-ZAB/SEK-2014" and "FSL-B-ZAB+SEK-2014" are two
            ' different keys that happen to share a target.
            Case "FSL-ACC-A086157-2014"
                _vars = VARSLite_Empty(ordercode)

            Case "FSL-B-ZAB/SEK-2014"
                _vars = VARSLite_Empty(ordercode)

            Case "FSL-B-ZAB+SEK-2014"
                _vars = VARSLite_Empty(ordercode)

            Case "FSL-U-ZAS-2014"
                _vars = VARSLite_Empty(ordercode)
            Case "FSL-V-ZAB/SEK-2014"
                _vars = VARSLite_Empty(ordercode)

            Case "FV-EU-2014"
                _vars = VARSLite_FV_EU(ordercode)

            Case "IDH-2014"
                _vars = VARSLite_IDH(ordercode)

            Case "ISH-2014"
                _vars = VARSLite_ISH(ordercode)

            Case "JZ-2014"
                _vars = VARSLite_JZ(ordercode)

            Case "KA-EU-2014"
                _vars = VARSLite_KA_EU(ordercode)

            Case "KSFS-2014"
                _vars = VARSLite_KSFS(ordercode)

            Case "KSFSSP-2014"
                _vars = VARSLite_KSFSSP(ordercode)

            Case "KUL-2014"
                _vars = VARSLite_KUL(ordercode)

            Case "LVC-Vari-2014"
                _vars = VARSLite_LVC(ordercode)
            Case "LVS-2014"
                _vars = VARSLite_LVS(ordercode)

            Case "MK-2014"
                ' MK-2014, RK-2014 and XK-2014 all run VARSLite_MK_XK_RK; their Cases are spread
                ' across the list but lead to the same call.
                _vars = VARSLite_MK_XK_RK(ordercode)
            Case "MS-2014"
                ' MS-2014 here and XS-2014 further down both run VARSLite_MS_XS.
                _vars = VARSLite_MS_XS(ordercode)

            Case "NL-2014"
                _vars = VARSLite_NL(ordercode)

            Case "Orion-LL-2014"
                _vars = VARSLite_Orion_LL(ordercode)

            Case "Orion-PTVL-2014"
                _vars = VARSLite_Orion_PTVL(ordercode)

            Case "Orion-LS-2014"
                _vars = VARSLite_Orion_LS(ordercode)

            Case "Orion-OL-2014"
                _vars = VARSLite_Orion_OL(ordercode)

            Case "Orion-OS-2014"
                _vars = VARSLite_Orion_OS(ordercode)

            Case "PCD-2014"
                _vars = VARSLite_PCD(ordercode)

            Case "PL18-2014"
                _vars = VARSLite_PL18(ordercode)

            Case "PL35-2014"
                _vars = VARSLite_PL35(ordercode)

            Case "PL50-2014"
                _vars = VARSLite_PL50(ordercode)

            Case "PKV-2014"
                _vars = VARSLite_PKV(ordercode)

            Case "RK-2014"
                ' RK-2014 sits apart from the other R labels, which has no effect because every
                ' label is distinct and only exact matches count.
                _vars = VARSLite_MK_XK_RK(ordercode)
            Case "RM-O-M-2014"
                _vars = VARSLite_RM_O_M(ordercode)

            Case "QL-BE-2014"
                _vars = VARSLite_QL_BE(ordercode)
            Case "QL-WE-2014"
                _vars = VARSLite_QL_WE(ordercode)
            Case "QL-WF-2014"
                _vars = VARSLite_QL_WF(ordercode)
            Case "QL-WFM-2014"
                _vars = VARSLite_QL_WFM(ordercode)
            Case "QL-WFT-2014"
                _vars = VARSLite_QL_WFT(ordercode)
            Case "QL-WH-2014"
                _vars = VARSLite_QL_WH(ordercode)
            Case "QL-WQT-2014"
                _vars = VARSLite_QL_WQT(ordercode)
            Case "QL-WQT-4-2014"
                _vars = VARSLite_QL_WQT_4(ordercode)
            Case "QL-WR-2014"
                _vars = VARSLite_QL_WR(ordercode)
            Case "QL-WS-2014"
                _vars = VARSLite_QL_WS(ordercode)
            Case "QL-WV-2014"
                _vars = VARSLite_QL_WV(ordercode)


            Case "QLE-2014"
                _vars = VARSLite_QLE(ordercode)

            Case "QLF-2014"
                _vars = VARSLite_QLF(ordercode)

            Case "QLV-2014"
                _vars = VARSLite_QLV(ordercode)

            Case "QLV-360-2014"
                _vars = VARSLite_QLV_360(ordercode)

            Case "QSH-2014"
                _vars = VARSLite_QSH(ordercode)

            Case "RA-2014"
                _vars = VARSLite_RA(ordercode)

            Case "RFD-2014"
                _vars = VARSLite_RFD(ordercode)

            Case "SCF-2014"
                _vars = VARSLite_SCF(ordercode)

            ' Among the SCHOOLAIR series, B and D go to VARSLite_Empty while S and V have their
            ' own builders.
            Case "SCHOOLAIR-B-2014"
                _vars = VARSLite_Empty(ordercode)

            Case "SCHOOLAIR-D-2014"
                _vars = VARSLite_Empty(ordercode)
            Case "SCHOOLAIR-S-2014"
                _vars = VARSLite_Schoolair_S(ordercode)
            Case "SCHOOLAIR-V-2014"
                _vars = VARSLite_SCHOOLAIR_V(ordercode)

            Case "SIF-2014"
                _vars = VARSLite_SIF(ordercode)

            Case "TDF-2014"
                _vars = VARSLite_TDF(ordercode)

            Case "TDV-2014"
                _vars = VARSLite_TDV(ordercode)

            Case "Tellus-LOEV-2014"
                ' The series "Tellus-LOEV-2014" maps to VARSLite_LOEV, while "Tellus-Opus-2014"
                ' maps to VARSLite_Tellus_Opus, so the builder name does not always follow the
                ' series name.
                _vars = VARSLite_LOEV(ordercode)
            Case "Tellus-Opus-2014"
                _vars = VARSLite_Tellus_Opus(ordercode)
            Case "TFC-2014"
                _vars = VARSLite_TFC(ordercode)

            Case "TFM-2014"
                _vars = VARSLite_TFM(ordercode)

            Case "TID-2014"
                _vars = VARSLite_TID(ordercode)

            Case "TJN-2014"
                _vars = VARSLite_TJN(ordercode)

            Case "TR-2014"
                _vars = VARSLite_TR(ordercode)

            Case "TRS-2014"
                _vars = VARSLite_TRS(ordercode)
            Case "TRS-K-2014"
                _vars = VARSLite_TRS_K(ordercode)
            Case "TRS-R-2014"
                _vars = VARSLite_TRS_R(ordercode)


            Case "TS-2014"
                _vars = VARSLite_TS(ordercode)

            Case "TVE-Vari-2014"
                _vars = VARSLite_TVE(ordercode)

            Case "TVE-Q-Vari-2014"
                _vars = VARSLite_TVEQ(ordercode)

            Case "TVJ-Lab-2014"
                _vars = VARSLite_TVJ_Lab(ordercode)
            Case "TVJ-Vari-2014"
                _vars = VARSLite_TVJ_Vari(ordercode)

            Case "TVLK-Lab-2014"
                ' TVLK-Lab-2014 is routed to VARSLite_Empty, while the other TV Lab series below
                ' have dedicated builders.
                _vars = VARSLite_Empty(ordercode)

            Case "TVR-Ex-Vari-2014"
                _vars = VARSLite_TVR_EX_Vari(ordercode)
            Case "TVR-Lab-2014"
                _vars = VARSLite_TVR_LAB(ordercode)

            Case "TVR-Vari-2014"
                _vars = VARSLite_TVR(ordercode)

            Case "TVRK-Lab-2014"
                _vars = VARSLite_TVRKL(ordercode)
            Case "TVRK-Vari-2014"
                _vars = VARSLite_TVRKV(ordercode)

            Case "TVT-Lab-2014"
                _vars = VARSLite_TVT_Lab(ordercode)
            Case "TVT-Vari-2014"
                _vars = VARSLite_TVT_Vari(ordercode)

            Case "TVZ-Lab-2014"
                _vars = VARSLite_TVZ_Lab(ordercode)
            Case "TVZ-Vari-2014"
                _vars = VARSLite_TVZ_Vari(ordercode)

            Case "TX-2014"
                _vars = VARSLite_TX(ordercode)

            Case "UCA-2014"
                _vars = VARSLite_UCA(ordercode)

            Case "UL-2014"
                _vars = VARSLite_UL(ordercode)

            Case "VAT-2014"
                _vars = VARSLite_VAT(ordercode)

            Case "VD-2014"
                _vars = VARSLite_VD(ordercode)

            Case "VDR-2014"
                _vars = VARSLite_VDR(ordercode)

            Case "VDW-2014"
                _vars = VARSLite_VDW(ordercode)

            Case "VFR-Vari-2014"
                _vars = VARSLite_VFR(ordercode)

            ' The Lab and Vari variants of VME share VARSLite_VME through two separate Cases,
            ' which gives the same result as one Case with both strings.
            Case "VME-Lab-2014"
                _vars = VARSLite_VME(ordercode)
            Case "VME-Vari-2014"
                _vars = VARSLite_VME(ordercode)

            ' VMR Lab and Vari likewise both run VARSLite_VMR.
            Case "VMR-Lab-2014"
                _vars = VARSLite_VMR(ordercode)
            Case "VMR-Vari-2014"
                _vars = VARSLite_VMR(ordercode)

            ' The VMRK pair uses a single comma-list Case for the same shared-builder effect.
            Case "VMRK-Lab-2014",
                "VMRK-Vari-2014"
                _vars = VARSLite_VMRK_Lab_Vari(ordercode)

            ' The "_BR" variant is tested before the plain label, but since matching is exact,
            ' "VSD35-2014" can never land in this branch and order makes no difference.
            Case "VSD35-2014_BR"
                _vars = VARSLite_VSD35_BR(ordercode)
            Case "VSD35-2014"
                _vars = VARSLite_VSD35(ordercode)

            Case "WD-2014"
                _vars = VARSLite_WD(ordercode)

            Case "WG-2014"
                _vars = VARSLite_WG(ordercode)
            Case "WGF-2014"
                _vars = VARSLite_WGF(ordercode)
            Case "WGK-2014"
                _vars = VARSLite_WGK(ordercode)

            Case "XARTO-2014"
                _vars = VARSLite_XARTO(ordercode)
            Case "XK-2014"
                _vars = VARSLite_MK_XK_RK(ordercode)
            Case "XS-2014"
                _vars = VARSLite_MS_XS(ordercode)


            ' These four X-AIR labels carry no year suffix and all go to VARSLite_Empty, so the
            ' incoming Serie must match them exactly as written.
            Case "X-AIR-CP", "X-AIR-PCASE", "X-AIR-ZMAS", "X-AIR-ZMO"
                _vars = VARSLite_Empty(ordercode)

            ' The label reads "X-Grille-Modul-2014" while the builder is VARSLite_XGrillModular;
            ' only the label string affects matching.
            Case "X-Grille-Modul-2014"
                _vars = VARSLite_XGrillModular(ordercode)

            Case "Z-LVS-2014"
                _vars = VARSLite_Z_LVS(ordercode)

            Case "ZL-2014"
                _vars = VARSLite_ZL(ordercode)

        End Select

        ' The method does no validation or post-processing. It hands back either the matched
        ' builder's object or the default instance from the start of the method.
        Return _vars


    End Function

End Class
