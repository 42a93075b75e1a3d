' Maps the options of an order code to row indices in the VDI data tables and turns them into
' named variables. VDIINDEX_TFC_TC takes a record type (Satzart) and returns an index. Record
' types 200, 400 and 450 give fixed values. For 700 it looks up a ReifenTyp key in V110.V700. For
' 710.01 it looks in the V71001 list of the 700 row, which it first finds by calling itself.
' Vars_TFC_SC00H gets indices for 700, 710.01, 200, 400 and 450 through VDIINDEX_TFC_SC00H, reads
' table cells at the 700 and 710.01 positions, derives dimensions, and returns all of it as a
' string dictionary, or Nothing when the 200 lookup gives -1.
Imports CYSADEX.Core.Extensions.VBLang

Partial Public Class VDI_Part05
    Inherits VDI

    ''' <summary>
    ''' Sucht den Index im VDI-Datengerüst zu einem Ordercode - TFC/TC
    ''' </summary>
    Private Function VDIINDEX_TFC_TC(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, Satzart As String) As Integer

        Dim PASSUNG_IN_TRAVERSE As String = ""
        Dim BREITE As String = ""
        Dim PL_RAD As String = ""
        ' Result. It stays -1 for any record type or option value that no branch below maps,
        ' including record types with no assignment at all, such as 160 or 300.
        Dim UEBERHOEHUNG As Integer = -1
        Dim Fertig As Boolean

        ' The body runs once: Fertig is set True at the top and never cleared, so the Until test
        ' always ends the loop, even after Continue Do.
        Do
            Fertig = True

            Select Case Satzart
                Case "160"
                    'Abstützwinkel
                Case "200"
                    'Plattform -> Plattform Breite (8,9)
                    Select Case CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart(0).GetOption(2).CurrentPresentation
                        ' The value comes from part 0, option 2. 'TDF', 'FDF', 'DLQF' and 'PCD'
                        ' are matched but leave -1, as does any value not listed.
                        Case "ADLQ" : UEBERHOEHUNG = 1                  'Spurkegel über Auge
                        Case "DLQ" : UEBERHOEHUNG = 2                   'Spurkegel unter Auge (nur bei VDW)
                        Case "FD" : UEBERHOEHUNG = 3                    'Flachbaum (TC,VDW)
                        Case "TDF", "FDF" 'sonderausf. TC, Doppeltes flachbaum
                        Case "DLQF" 'Sonderausf. TC,..
                        Case "VDW"
                            ' For VDW the result depends on part 1, option 0. Only 400x16, 625x48
                            ' and 680x54 give 4, 5 and 6; the other listed sizes leave -1.
                            Select Case CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation
                                Case "400x16" : UEBERHOEHUNG = 4
                                Case "500x24"
                                Case "600x24"
                                Case "625x24"
                                Case "625x48" : UEBERHOEHUNG = 5
                                Case "625x54"
                                Case "680x24"
                                Case "680x54" : UEBERHOEHUNG = 6
                            End Select
                        Case "DLQL"                                 'Gabelprofil
                            UEBERHOEHUNG = 7
                        Case "PCD"      'Sonderausf. TC
                    End Select
                Case "250"
                Case "260"
                    'Zwischenbeleg
                Case "300"
                    'Nabe aufgepell
                Case "350"
                    'Zwischenscheibe
                Case "360"
                    'Abstandshülse 
                Case "400"
                    ' Record types 400 and 450 always give 2, whatever the order code holds.
                    UEBERHOEHUNG = 2
                Case "450"
                    UEBERHOEHUNG = 2
                Case "460"
                Case "700"

                    ' The letter put into {0} comes from PL_RAD (part 1, option 0) and BREITE
                    ' (part 1, option 2). If no combination matches, ReifenTyp stays 'F660-{0}'
                    ' unformatted and is searched for as it is.
                    Dim ReifenTyp As String = "F660-{0}"
                    PL_RAD = CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation
                    PASSUNG_IN_TRAVERSE = CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(1).CurrentPresentation
                    BREITE = CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(2).CurrentPresentation


                    Select Case CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart(0).GetOption(2).CurrentPresentation
                        Case "VDW"
                            ' For VDW this guard lets through the PL_RAD/BREITE pairs that the
                            ' inner Select handles. For example, PL_RAD '600x24' with BREITE '409'
                            ' passes and yields 'F660-C'. For the 625 and 680 sizes any BREITE
                            ' passes, and an unlisted width leaves the template unformatted.
                            Select Case (PL_RAD = "400x16" And BREITE = "299") Or
                        (PL_RAD = "400x16" And BREITE = "371") Or
                        (PL_RAD = "500x24" And BREITE = "294") Or
                        (PL_RAD = "500x24" And BREITE = "366") Or
                        (PL_RAD = "600x24" And (BREITE = "344" Or BREITE = "409")) Or
                        (PL_RAD = "600x24" And (BREITE = "416" Or BREITE = "481")) Or
                        (PL_RAD = "625x24" Or PL_RAD = "625x48") Or
                        (PL_RAD = "680x24" Or PL_RAD = "680x54")
                                Case True
                                    Select Case PL_RAD
                                        Case "400x16"
                                            Select Case BREITE
                                                Case "299" : ReifenTyp = String.Format(ReifenTyp, "M")
                                                Case "371" : ReifenTyp = String.Format(ReifenTyp, "N")
                                            End Select

                                        Case "500x24"
                                            Select Case BREITE
                                                Case "294" : ReifenTyp = String.Format(ReifenTyp, "P")
                                                Case "366" : ReifenTyp = String.Format(ReifenTyp, "Q")
                                            End Select

                                        Case "600x24"
                                            Select Case BREITE
                                                Case "344", "409" : ReifenTyp = String.Format(ReifenTyp, "C")
                                                Case "416", "481" : ReifenTyp = String.Format(ReifenTyp, "K")
                                            End Select

                                        Case "625x24", "625x48"
                                            ' CInt throws if BREITE is not numeric text. It is
                                            ' reached only for the 625 and 680 sizes.
                                            Select Case CInt(BREITE)
                                                Case 384, 449, 456, 521 : ReifenTyp = String.Format(ReifenTyp, "D")
                                                Case 349, 414, 421, 486 : ReifenTyp = String.Format(ReifenTyp, "L")
                                            End Select

                                        Case "680x24", "680x54"
                                            Select Case CInt(BREITE)
                                                Case 389, 454, 461, 526 : ReifenTyp = String.Format(ReifenTyp, "E")
                                                Case 344, 409, 416, 481 : ReifenTyp = String.Format(ReifenTyp, "F")
                                            End Select

                                    End Select
                            End Select

                        ' Without VDW, PL_RAD is matched without the x suffix ('400', '600'),
                        ' except that '625x48' is also accepted. Widths and letters are the same
                        ' as in the VDW branch.
                        Case Else

                            Select Case PL_RAD
                                Case "400"
                                    Select Case BREITE
                                        Case "299" : ReifenTyp = String.Format(ReifenTyp, "M")
                                        Case "371" : ReifenTyp = String.Format(ReifenTyp, "N")
                                    End Select

                                Case "500"
                                    Select Case BREITE
                                        Case "294" : ReifenTyp = String.Format(ReifenTyp, "P")
                                        Case "366" : ReifenTyp = String.Format(ReifenTyp, "Q")
                                    End Select

                                Case "600"
                                    Select Case BREITE
                                        Case "344", "409" : ReifenTyp = String.Format(ReifenTyp, "C")
                                        Case "416", "481" : ReifenTyp = String.Format(ReifenTyp, "K")
                                    End Select

                                Case "625", "625x48"
                                    Select Case CInt(BREITE)
                                        Case 384, 449, 456, 521 : ReifenTyp = String.Format(ReifenTyp, "D")
                                        Case 349, 414, 421, 486 : ReifenTyp = String.Format(ReifenTyp, "L")
                                    End Select

                                Case "680"
                                    Select Case CInt(BREITE)
                                        Case 389, 454, 461, 526 : ReifenTyp = String.Format(ReifenTyp, "E")
                                        Case 344, 409, 416, 481 : ReifenTyp = String.Format(ReifenTyp, "F")
                                    End Select
                            End Select
                    End Select


                    Dim vdi700_ As VDI100.VDI700 = Nothing
                    ' If several V700 rows share the ReifenTyp, the first one wins.
                    If V110.V700.Any(Function(an) an.ReifenTyp = ReifenTyp) Then
                        vdi700_ = V110.V700.First(Function(an) an.ReifenTyp = ReifenTyp)
                    End If
                    ' With no match, Continue Do goes to the Until test. Fertig is already True,
                    ' so the loop ends and -1 is returned.
                    If IsNothing(vdi700_) Then Continue Do

                    ' The result is the row's own Index property.
                    UEBERHOEHUNG = vdi700_.Index
                Case "710.01"

                    ' Resolves the 700 row first through a recursive call. V110 is then indexed by
                    ' that value.
                    Dim V700Index As Integer = VDIINDEX_TFC_TC(ordercode, "700")

                    ' Any index below 1, including -1 for no match, returns 0 here rather than -1.
                    If V700Index < 1 Then Return 0

                    PL_RAD = CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation
                    PASSUNG_IN_TRAVERSE = CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(1).CurrentPresentation
                    BREITE = CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(2).CurrentPresentation
                    Dim Item710 As VDI100.VDI71001 = Nothing
                    ' Takes the V71001 row whose Verzahnung equals PASSUNG_IN_TRAVERSE (part 1,
                    ' option 1). The first match wins.
                    If V110(V700Index).V71001.Any(Function(an) an.Verzahnung = PASSUNG_IN_TRAVERSE) Then
                        Item710 = V110(V700Index).V71001.First(Function(an) an.Verzahnung = PASSUNG_IN_TRAVERSE)
                    End If

                    ' If no row matches, the result stays -1.
                    If Not IsNothing(Item710) Then UEBERHOEHUNG = Item710.Index

            End Select

        Loop Until Fertig

        Return UEBERHOEHUNG

    End Function

    Private Function Vars_TFC_SC00H(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)

        ' Only U0200, U0400 and U0450 are assigned later. The rest pass 0 to the copy helpers.
        Dim U0160, U0200, U0250, U0260, U0300, U0350, U0360, U0400, U0450, U0460, U0500, U0550, U0560 As Integer
        Dim I0100 As Integer = VDIINDEX_TFC_SC00H(ordercode, "700")

        ' VDIIND is built before U0200, U0400 and U0450 are looked up, so it carries 0 for them.
        ' The dictionary built at the end carries their looked-up values.
        Dim VDIIND = CopyIndexToString(U0160, U0200, U0250, U0260, U0300, U0350, U0360, U0400, U0450, U0460, U0500, U0550, U0560, I0100)

        ' INDEX, the 710.01 result, is used as the position in both V71001 and V730 of the row at
        ' I0100.
        Dim INDEX As Integer = VDIINDEX_TFC_SC00H(ordercode, "710.01")

        ' The cells are strings converted with CDbl and CInt, which follow the current culture and
        ' throw on non-numeric text.
        Dim FS As Double = CDbl(V110(I0100).V71001(INDEX).sArray(2))
        ' G1 and D come from part 1, options 2 and 1. These are the options that VDIINDEX_TFC_TC
        ' reads as BREITE and PASSUNG_IN_TRAVERSE.
        Dim G1 As Integer = CInt(CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(2).CurrentPresentation)
        Dim D As Integer = CInt(CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(1).CurrentPresentation)
        Dim M As Double = CDbl(V110(I0100).V730(INDEX).sArray(3))
        Dim A As Double = CDbl(V110(I0100).V730(INDEX).sArray(4))
        Dim L1 As Integer = CInt(V110(I0100).V730(INDEX).sArray(5))
        Dim L2 As Integer


        ' Derived from M: with M = 100, L = 59 and B = 94. DN is D plus 2.
        Dim L As Double = M - 41
        Dim B As Double = M - 6
        Dim DN As Double = D + 2
        Dim I As Double
        U0200 = VDIINDEX_TFC_SC00H(ordercode, "200")
        ' A -1 from the 200 lookup ends the method before 400 and 450 are looked up.
        If U0200 = -1 Then Return Nothing


        If U0200 = 1 Or U0200 = 2 Then
            Dim AWerte As Double() = {0, 26, 25, 25, 28, 30}
            L1 = 0
            L2 = 0
            A = AWerte(I0100)
            I = 0
        End If

        ' Cases 5 and 6 replace the V730 values with fixed ones.
        If U0200 = 5 Then
            L1 = 100
            L2 = 100
            A = 32
            I = 16
        End If

        If U0200 = 6 Then
            L1 = 100
            L2 = 100
            A = 36
            I = 18
        End If

        ' L1 and L2 scale with B, and CInt rounds half to even. With B = 94, 94/40 = 2.35 gives L1
        ' = 2, and 89/13.86 ≈ 6.42 gives L2 = 6.
        If U0200 = 7 Then
            L1 = CInt(B / 40)
            L2 = CInt((B - 5) / 13.86)
            A = 0
            I = 0
        End If


        U0400 = VDIINDEX_TFC_SC00H(ordercode, "400")
        U0450 = VDIINDEX_TFC_SC00H(ordercode, "450")


        Dim Vars = CopyIndexToDic(U0160, U0200, U0250, U0260, U0300, U0350, U0360, U0400, U0450, U0460, U0500, U0550, U0560, I0100)
        ' Dictionary.Add throws if a key is already present, so these names must differ from the
        ' keys CopyIndexToDic adds. Doubles are formatted with the current culture.
        Vars.Add("M", M.ToString)
        ' FS, the V71001 cell, is stored under the key 'J'.
        Vars.Add("J", FS.ToString)
        Vars.Add("L", L.ToString)
        Vars.Add("G1", G1.ToString)
        Vars.Add("D", D.ToString)
        Vars.Add("DN", DN.ToString)
        Vars.Add("B", B.ToString)
        Vars.Add("A", A.ToString)
        Vars.Add("I", I.ToString)
        Vars.Add("L1", L1.ToString)
        Vars.Add("L2", L2.ToString)
        ' The 400 and 450 indices are stored as FARBE1 and FARBE2.
        Vars.Add("FARBE1", U0400.ToString)
        Vars.Add("FARBE2", U0450.ToString)
        Vars.Add("VDIIND", VDIIND)

        Return Vars

    End Function

End Class
