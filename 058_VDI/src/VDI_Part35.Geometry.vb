' Overrides three hooks of the VDI base for this part, and all of them read the V110 data
' inherited from it. Getfiles walks the records chosen by an index dictionary and builds a list of
' "{V110("00")}-900-{variant}" names without duplicates. It covers level 160, level 200 with 250
' and 260 under it, level 300 with 350, level 400, and level 500 with 550 and 560. CheckV720 takes
' the same kind of index dictionary and narrows the non-null V720 entries of the selected 700
' record to one, by comparing their Verweis slots with those indices. GeoMetrie turns an order
' code into a dictionary of geometry variables, first through TryGetVariables for new-style codes
' and otherwise by dispatching on the series name to one Vars_ helper.
Imports CYSADEX.Core.Core
Imports CYSADEX.Core.Model
Imports VDI100.cls
Imports CYSADEX.Business.Product.Maths
Imports VDILib.Util.Import

Partial Public Class VDI_Part35
    Inherits VDI

    ''' <summary>
    ''' Names are produced in a fixed order: 160, 200, 250, 260, 300, 350, 400, 500, 550, 560. An
    ''' index of zero or less means that level is not selected and is skipped. The Dictionary
    ''' indexer throws KeyNotFoundException if the key I160, I200, I300, I400 or I500 is missing. A
    ''' sub-level key such as I250 is only read when its parent index is positive.
    ''' </summary>
    Protected Overrides Function Getfiles(DicIndex As Dictionary(Of VDI.eVDIIndex, Integer)) As List(Of String)
        ' List keeps insertion order. The Contains check before each Add keeps a name only once
        ' when two levels yield it; for example, if the 200 and 250 records share a variant, the
        ' 250 string equals the 200 string and is skipped.
        Dim l_Files As New List(Of String)


        If Not DicIndex(eVDIIndex.I160) <= 0 AndAlso Not V110.V160(DicIndex(eVDIIndex.I160)) Is Nothing Then
            ' Element 1 is read, not 0, so the Length check requires at least two elements before
            ' the Nothing test on element 1.
            If Not V110.V160(DicIndex(eVDIIndex.I160)).V16001 Is Nothing AndAlso V110.V160(DicIndex(eVDIIndex.I160)).V16001.Length > 1 AndAlso Not V110.V160(DicIndex(eVDIIndex.I160)).V16001(1) Is Nothing Then
                ' Example: with V110("00") yielding A and the element's GetVariante yielding B,
                ' the entry is "A-900-B".
                Dim s As String = String.Format("{0}-900-{1}", V110("00"), V110.V160(DicIndex(eVDIIndex.I160)).V16001(1).GetVariante)
                If Not l_Files.Contains(s) Then l_Files.Add(s)
            End If
        End If
        ' The 250 and 260 records are reached through the V200 record picked by I200, so they are
        ' considered only while an I200 index is selected.
        If Not DicIndex(eVDIIndex.I200) <= 0 Then
            If Not V110.V200(DicIndex(eVDIIndex.I200)) Is Nothing Then
                If Not V110.V200(DicIndex(eVDIIndex.I200)).V20001 Is Nothing AndAlso V110.V200(DicIndex(eVDIIndex.I200)).V20001.Length > 1 AndAlso Not V110.V200(DicIndex(eVDIIndex.I200)).V20001(1) Is Nothing Then
                    Dim s As String = String.Format("{0}-900-{1}", V110("00"), V110.V200(DicIndex(eVDIIndex.I200)).V20001(1).GetVariante)
                    If Not l_Files.Contains(s) Then l_Files.Add(s)
                End If
            End If
            ' Both indices must be positive here: I200 picks the V200 record and I250 picks the
            ' V250 entry inside it.
            If Not DicIndex(eVDIIndex.I250) <= 0 Then
                If Not V110.V200(DicIndex(eVDIIndex.I200)).V250(DicIndex(eVDIIndex.I250)) Is Nothing Then
                    If Not V110.V200(DicIndex(eVDIIndex.I200)).V250(DicIndex(eVDIIndex.I250)).V25001 Is Nothing AndAlso V110.V200(DicIndex(eVDIIndex.I200)).V250(DicIndex(eVDIIndex.I250)).V25001.Length > 1 AndAlso Not V110.V200(DicIndex(eVDIIndex.I200)).V250(DicIndex(eVDIIndex.I250)).V25001(1) Is Nothing Then
                        Dim s As String = String.Format("{0}-900-{1}", V110("00"), V110.V200(DicIndex(eVDIIndex.I200)).V250(DicIndex(eVDIIndex.I250)).V25001(1).GetVariante)
                        If Not l_Files.Contains(s) Then l_Files.Add(s)
                    End If
                End If
            End If
            If Not DicIndex(eVDIIndex.I260) <= 0 Then
                If Not V110.V200(DicIndex(eVDIIndex.I200)).V260(DicIndex(eVDIIndex.I260)) Is Nothing Then
                    If Not V110.V200(DicIndex(eVDIIndex.I200)).V260(DicIndex(eVDIIndex.I260)).V26001 Is Nothing AndAlso V110.V200(DicIndex(eVDIIndex.I200)).V260(DicIndex(eVDIIndex.I260)).V26001.Length > 1 AndAlso Not V110.V200(DicIndex(eVDIIndex.I200)).V260(DicIndex(eVDIIndex.I260)).V26001(1) Is Nothing Then
                        Dim s As String = String.Format("{0}-900-{1}", V110("00"), V110.V200(DicIndex(eVDIIndex.I200)).V260(DicIndex(eVDIIndex.I260)).V26001(1).GetVariante)
                        If Not l_Files.Contains(s) Then l_Files.Add(s)
                    End If
                End If
            End If
        End If
        ' Same pattern as level 200: the V350 entry is read inside the V300 record picked by I300,
        ' so I350 matters only when I300 is positive.
        If Not DicIndex(eVDIIndex.I300) <= 0 Then
            If Not V110.V300(DicIndex(eVDIIndex.I300)) Is Nothing Then
                If Not V110.V300(DicIndex(eVDIIndex.I300)).V30001 Is Nothing AndAlso V110.V300(DicIndex(eVDIIndex.I300)).V30001.Length > 1 AndAlso Not V110.V300(DicIndex(eVDIIndex.I300)).V30001(1) Is Nothing Then
                    Dim s As String = String.Format("{0}-900-{1}", V110("00"), V110.V300(DicIndex(eVDIIndex.I300)).V30001(1).GetVariante)
                    If Not l_Files.Contains(s) Then l_Files.Add(s)
                End If
            End If
            If Not DicIndex(eVDIIndex.I350) <= 0 Then
                If Not V110.V300(DicIndex(eVDIIndex.I300)).V350(DicIndex(eVDIIndex.I350)) Is Nothing Then
                    If Not V110.V300(DicIndex(eVDIIndex.I300)).V350(DicIndex(eVDIIndex.I350)).V35001 Is Nothing AndAlso V110.V300(DicIndex(eVDIIndex.I300)).V350(DicIndex(eVDIIndex.I350)).V35001.Length > 1 AndAlso Not V110.V300(DicIndex(eVDIIndex.I300)).V350(DicIndex(eVDIIndex.I350)).V35001(1) Is Nothing Then
                        Dim s As String = String.Format("{0}-900-{1}", V110("00"), V110.V300(DicIndex(eVDIIndex.I300)).V350(DicIndex(eVDIIndex.I350)).V35001(1).GetVariante)
                        If Not l_Files.Contains(s) Then l_Files.Add(s)
                    End If
                End If
            End If
        End If
        ' Level 400 has no sub-level in this method, so only the V400 record's own V40001 element
        ' 1 can add a name.
        If Not DicIndex(eVDIIndex.I400) <= 0 Then
            If Not V110.V400(DicIndex(eVDIIndex.I400)) Is Nothing Then
                If Not V110.V400(DicIndex(eVDIIndex.I400)).V40001 Is Nothing AndAlso V110.V400(DicIndex(eVDIIndex.I400)).V40001.Length > 1 AndAlso Not V110.V400(DicIndex(eVDIIndex.I400)).V40001(1) Is Nothing Then
                    Dim s As String = String.Format("{0}-900-{1}", V110("00"), V110.V400(DicIndex(eVDIIndex.I400)).V40001(1).GetVariante)
                    If Not l_Files.Contains(s) Then l_Files.Add(s)
                End If
            End If
        End If

        ' Only for V500 is the collection itself tested for Nothing before indexing, so an absent
        ' V500 produces no names for levels 500, 550 or 560.
        If Not V110.V500 Is Nothing AndAlso Not DicIndex(eVDIIndex.I500) <= 0 Then
            If Not V110.V500(DicIndex(eVDIIndex.I500)) Is Nothing Then
                If Not V110.V500(DicIndex(eVDIIndex.I500)).V50001 Is Nothing AndAlso V110.V500(DicIndex(eVDIIndex.I500)).V50001.Length > 1 AndAlso Not V110.V500(DicIndex(eVDIIndex.I500)).V50001(1) Is Nothing Then
                    Dim s As String = String.Format("{0}-900-{1}", V110("00"), V110.V500(DicIndex(eVDIIndex.I500)).V50001(1).GetVariante)
                    If Not l_Files.Contains(s) Then l_Files.Add(s)
                End If
            End If
            If Not DicIndex(eVDIIndex.I550) <= 0 Then
                If Not V110.V500(DicIndex(eVDIIndex.I500)).V550(DicIndex(eVDIIndex.I550)) Is Nothing Then
                    If Not V110.V500(DicIndex(eVDIIndex.I500)).V550(DicIndex(eVDIIndex.I550)).V55001 Is Nothing AndAlso V110.V500(DicIndex(eVDIIndex.I500)).V550(DicIndex(eVDIIndex.I550)).V55001.Length > 1 AndAlso Not V110.V500(DicIndex(eVDIIndex.I500)).V550(DicIndex(eVDIIndex.I550)).V55001(1) Is Nothing Then
                        Dim s As String = String.Format("{0}-900-{1}", V110("00"), V110.V500(DicIndex(eVDIIndex.I500)).V550(DicIndex(eVDIIndex.I550)).V55001(1).GetVariante)
                        If Not l_Files.Contains(s) Then l_Files.Add(s)
                    End If
                End If
            End If
            If Not DicIndex(eVDIIndex.I560) <= 0 Then
                If Not V110.V500(DicIndex(eVDIIndex.I500)).V560(DicIndex(eVDIIndex.I560)) Is Nothing Then
                    If Not V110.V500(DicIndex(eVDIIndex.I500)).V560(DicIndex(eVDIIndex.I560)).V56001 Is Nothing AndAlso V110.V500(DicIndex(eVDIIndex.I500)).V560(DicIndex(eVDIIndex.I560)).V56001.Length > 1 AndAlso Not V110.V500(DicIndex(eVDIIndex.I500)).V560(DicIndex(eVDIIndex.I560)).V56001(1) Is Nothing Then
                        Dim s As String = String.Format("{0}-900-{1}", V110("00"), V110.V500(DicIndex(eVDIIndex.I500)).V560(DicIndex(eVDIIndex.I560)).V56001(1).GetVariante)
                        If Not l_Files.Contains(s) Then l_Files.Add(s)
                    End If
                End If
            End If
        End If
        ' Empty when no level is selected or no selected record has a non-null element 1.
        Return l_Files
    End Function

    ''' <summary>
    ''' Returns the Index of the chosen V720 entry, or -1 when the narrowing leaves no candidate.
    ''' </summary>
    Protected Overrides Function CheckV720(Index As Dictionary(Of VDI.eVDIIndex, Integer)) As Integer
        Dim i720 As Integer
        With Index
            Dim l_idx700 = .Item(VDI.eVDIIndex.I700)
            ' l_Buerste is a lazy LINQ query: each Count and each later Where re-enumerates the
            ' chain from V720, so the filters stack rather than copy. The l_120 to l_560 aliases
            ' point to the same query, so their Count test sees the candidates before that level's
            ' filter is added.
            Dim l_Buerste = V110(l_idx700).V720.Where(Function(p) p IsNot Nothing)

            ' Fast path for a single non-null entry with exactly two Felder; every other case goes
            ' through the level filters below.
            If l_Buerste.Count = 1 AndAlso l_Buerste(0).Felder.Length = 2 Then
                i720 = l_Buerste(0).Index
            Else
                ' A refinement runs only while more than one candidate remains and that level's
                ' index is positive. It applies only if at least one candidate has a nonzero
                ' reference in that level's Verweis slot, and then keeps exact matches only, so
                ' candidates with 0 drop out too. Example: Verweis(1) values 0, 3, 5 with I160 = 3
                ' leave only the second entry; if all three are 0, all three stay.
                If l_Buerste.Count > 1 AndAlso .Item(VDI.eVDIIndex.I160) > 0 Then
                    Dim l_120 = l_Buerste

                    If l_120.Count(Function(p) p.Verweis(1) > 0) >= 1 Then
                        l_Buerste = l_Buerste.Where(Function(p) p.Verweis(1) = .Item(VDI.eVDIIndex.I160))
                    End If
                End If

                ' Slot 2 holds the 200 reference. The 250 (slot 3) and 260 (slot 4) refinements
                ' are nested inside, so they run only after the 200 filter was actually applied.
                If l_Buerste.Count > 1 AndAlso .Item(VDI.eVDIIndex.I200) > 0 Then
                    Dim l_200 = l_Buerste

                    If l_200.Count(Function(p) p.Verweis(2) > 0) >= 1 Then
                        l_Buerste = l_Buerste.Where(Function(p) p.Verweis(2) = .Item(VDI.eVDIIndex.I200))

                        If l_Buerste.Count > 1 AndAlso .Item(VDI.eVDIIndex.I250) > 0 Then
                            Dim l_250 = l_Buerste

                            If l_250.Count(Function(p) p.Verweis(3) > 0) >= 1 Then
                                l_Buerste = l_Buerste.Where(Function(p) p.Verweis(3) = .Item(VDI.eVDIIndex.I250))
                            End If
                        End If

                        If l_Buerste.Count > 1 AndAlso .Item(VDI.eVDIIndex.I260) > 0 Then
                            Dim l_260 = l_Buerste

                            If l_260.Count(Function(p) p.Verweis(4) > 0) >= 1 Then
                                l_Buerste = l_Buerste.Where(Function(p) p.Verweis(4) = .Item(VDI.eVDIIndex.I260))
                            End If
                        End If
                    End If
                End If

                ' Slot 5 holds the 300 reference; the 350 refinement on slot 6 runs only once the
                ' 300 filter has been applied.
                If l_Buerste.Count > 1 AndAlso .Item(VDI.eVDIIndex.I300) > 0 Then
                    Dim l_300 = l_Buerste

                    If l_300.Count(Function(p) p.Verweis(5) > 0) >= 1 Then
                        l_Buerste = l_Buerste.Where(Function(p) p.Verweis(5) = .Item(VDI.eVDIIndex.I300))

                        If l_Buerste.Count > 1 AndAlso .Item(VDI.eVDIIndex.I350) > 0 Then
                            Dim l_350 = l_Buerste

                            If l_350.Count(Function(p) p.Verweis(6) > 0) >= 1 Then
                                l_Buerste = l_Buerste.Where(Function(p) p.Verweis(6) = .Item(VDI.eVDIIndex.I350))
                            End If
                        End If
                    End If
                End If

                ' Level 400 is compared against slot 8. Slots 7, 9 and 10 are not consulted by any
                ' level.
                If l_Buerste.Count > 1 AndAlso .Item(VDI.eVDIIndex.I400) > 0 Then
                    Dim l_400 = l_Buerste

                    If l_400.Count(Function(p) p.Verweis(8) > 0) >= 1 Then
                        l_Buerste = l_Buerste.Where(Function(p) p.Verweis(8) = .Item(VDI.eVDIIndex.I400))
                    End If
                End If

                ' Slot 11 holds the 500 reference; the 550 (slot 12) and 560 (slot 13) refinements
                ' run only after the 500 filter has been applied.
                If l_Buerste.Count > 1 AndAlso .Item(VDI.eVDIIndex.I500) > 0 Then
                    Dim l_500 = l_Buerste

                    If l_500.Count(Function(p) p.Verweis(11) > 0) >= 1 Then
                        l_Buerste = l_Buerste.Where(Function(p) p.Verweis(11) = .Item(VDI.eVDIIndex.I500))

                        If l_Buerste.Count > 1 AndAlso .Item(VDI.eVDIIndex.I550) > 0 Then
                            Dim l_550 = l_Buerste

                            If l_550.Count(Function(p) p.Verweis(12) > 0) >= 1 Then
                                l_Buerste = l_Buerste.Where(Function(p) p.Verweis(12) = .Item(VDI.eVDIIndex.I550))
                            End If
                        End If

                        If l_Buerste.Count > 1 AndAlso .Item(VDI.eVDIIndex.I560) > 0 Then
                            Dim l_560 = l_Buerste

                            If l_560.Count(Function(p) p.Verweis(13) > 0) >= 1 Then
                                l_Buerste = l_Buerste.Where(Function(p) p.Verweis(13) = .Item(VDI.eVDIIndex.I560))
                            End If
                        End If
                    End If
                End If

                ' A filter can leave zero candidates when no entry carries the selected index,
                ' which gives -1. With no non-null V720 entries at all, every filter is skipped
                ' and -1 is returned. If several candidates remain after all levels, the first in
                ' V720 order is taken.
                If l_Buerste Is Nothing OrElse l_Buerste.Count = 0 Then
                    i720 = -1
                Else
                    i720 = l_Buerste(0).Index
                End If
            End If
        End With
        Return i720
    End Function

    ''' <summary>
    ''' Returns Nothing when the series is blank or matches none of the cases below.
    ''' </summary>
    Protected Overrides Function GeoMetrie(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, vdi800 As String) As Dictionary(Of String, String)
        Dim GeoM As Dictionary(Of String, String) = Nothing
        Dim OC As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        ' For a new-style code, the adapter's NewOrdercode and vdi800 go to TryGetVariables first,
        ' and a True result returns GeoM at once. Otherwise OC holds the same object so the
        ' JZ-luftdicht cases can match below; for old-style codes OC stays Nothing and those cases
        ' never match. CType throws InvalidCastException if the object is not an OrdercodeAdapter.
        If ordercode.IsNewOrderCode Then
            Dim oc1 As CYSADEX.Core.Model.IOC.IOrderCode = CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode
            If TryGetVariables(oc1, vdi800, GeoM) Then Return GeoM
            OC = CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode
        End If
        ' Select Case True runs the first case whose condition is True, so the order of cases
        ' matters. The blank-series check comes first, so every later comparison sees a non-blank
        ' series.
        Select Case True
            Case String.IsNullOrWhiteSpace(ordercode.Serie)
                GeoM = Nothing
            Case Array.IndexOf({"TVR-Vari", "TVR-Easy", "TVR-Vari-2014"}, ordercode.Serie) > -1
                GeoM = Vars_TVREasy(V110, ordercode)
            Case Array.IndexOf({"TVJ-Vari", "TVJ-Easy", "TVT-Vari", "TVT-Easy"}, ordercode.Serie) > -1
                GeoM = Vars_TVJEasy(V110, ordercode)
            Case Array.IndexOf({"TVJ-D-Vari", "TVJ-D-Easy", "TVT-D-Vari", "TVT-D-Easy"}, ordercode.Serie) > -1
                GeoM = Vars_TVJDEasy(V110, ordercode)
            Case Array.IndexOf({"TVA-Vari", "TVA-Vari-2014", "TVA-Easy", "TVZ-Vari", "TVZ-Vari-2014", "TVZ-Easy"}, ordercode.Serie) > -1
                GeoM = Vars_TVZEasy(V110, ordercode)
            Case Array.IndexOf({"TVA-D-Vari", "TVA-D-Easy", "TVZ-D-Vari", "TVZ-D-Easy"}, ordercode.Serie) > -1
                GeoM = Vars_TVZDEasy(V110, ordercode)
            Case ordercode.Serie = "LVC-Vari"
                GeoM = Vars_LVC(V110, ordercode)
            Case Array.IndexOf({"TVRK-Vari", "TVRK-Lab"}, ordercode.Serie) > -1
                GeoM = Vars_TVRK(V110, ordercode)
            Case Array.IndexOf({"TVLK-Vari", "TVLK-Lab", "TVLK-Lab-2014"}, ordercode.Serie) > -1
                GeoM = Vars_TVLK(V110, ordercode)
            Case Array.IndexOf({"TVM-Vari"}, ordercode.Serie) > -1
                GeoM = Vars_TVM(V110, ordercode)
            ' This case tests the prefix of the whole order code text, not Serie, and it comes
            ' before the RN list. A code whose text starts with RNS and that no earlier case
            ' caught therefore goes to Vars_RNS.
            Case (ordercode.ToString.StartsWith("RNS"))
                GeoM = Vars_RNS(V110, ordercode)
            Case Array.IndexOf({"RN", "RN-Ex", "RND", "RND-Ex"}, ordercode.Serie) > -1
                GeoM = Vars_RN(V110, ordercode)
            Case ordercode.Serie = "EN"
                GeoM = Vars_EN(V110, ordercode)
            Case ordercode.Serie = "VFL"
                GeoM = Vars_VFL(V110, ordercode)
            Case ordercode.Serie = "VFC"
                GeoM = Vars_VFC(V110, ordercode)
            Case ordercode.Serie = "VFR-Vari"
                GeoM = Vars_VFR(V110, ordercode)
            Case ordercode.Serie = "VME-Vari"
                GeoM = Vars_VME(V110, ordercode)
            Case ordercode.Serie = "VMR-Vari"
                GeoM = Vars_VMR(V110, ordercode)
            Case ordercode.Serie = "AK-Vari"
                GeoM = Vars_AK(V110, ordercode)
            Case ordercode.Serie = "AKK-Vari"
                GeoM = Vars_AKK(V110, ordercode)
            Case ordercode.Serie = "JZ-ST"
                GeoM = Vars_JZST(V110, ordercode)
            Case ordercode.Serie = "JZ-AL"
                GeoM = Vars_JZAL(V110, ordercode)
            ' Matched on OC.Serie, which only new-style codes set. The helper is chosen by the
            ' signature key of option 01 in part 01: HL or LL. Any other key throws
            ' InvalidOperationException instead of returning Nothing.
            Case OC IsNot Nothing AndAlso OC.Serie = "JZ-luftdicht"
                Dim signature = OC.GetPart("01").GetOption("01").CurrentSignature
                Select Case signature.SignaturKey
                    Case "HL"
                        GeoM = Vars_JZ_ST_HL(V110, ordercode)
                    Case "LL"
                        GeoM = Vars_JZ_ST_LL(V110, ordercode)
                    Case Else
                        Throw New InvalidOperationException
                End Select
            ' Same HL/LL choice as the JZ-luftdicht case, for the alu series, with the same
            ' exception on any other key.
            Case OC IsNot Nothing AndAlso OC.Serie = "JZ-luftdicht-alu"
                Dim signature = OC.GetPart("01").GetOption("01").CurrentSignature
                Select Case signature.SignaturKey
                    Case "HL"
                        GeoM = Vars_JZ_ALU_HL(V110, ordercode)
                    Case "LL"
                        GeoM = Vars_JZ_ALU_LL(V110, ordercode)
                    Case Else
                        Throw New InvalidOperationException
                End Select
        End Select
        ' GeoM is still Nothing when no case matched or the matched helper returned Nothing.
        Return GeoM
    End Function

End Class
