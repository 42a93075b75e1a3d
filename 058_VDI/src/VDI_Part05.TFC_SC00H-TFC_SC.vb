' Turns an order code into table indexes and a dictionary of named measurements.
' VDIINDEX_TFC_SC00H maps a record type string to an index by reading presentations of given parts
' and options of the order code, and returns -1 when nothing matches. Vars_TFC_SC first rejects a
' fixed list of part-1 dimension strings. It then collects indexes from VDIINDEX_TFC_SC for record
' types 200 to 710.01, reads values from the V110 tables at those indexes and derives further
' ones. Both functions cast the order code to OrdercodeAdapter to reach NewOrdercode, so any other
' implementation throws.
Imports CYSADEX.Core.Extensions
Imports Tools
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports Tools.OrderCode

Partial Public Class VDI_Part05
    Inherits VDI
    ''' <summary>
    ''' Record types without a branch, or whose branch is empty, return the default of -1.
    ''' </summary>
    Private Function VDIINDEX_TFC_SC00H(ordercode As IOrdercodeBase, Satzart As String) As Integer
        Dim out As Integer
        out = -1
        'Satzart 200
        Select Case Satzart
            Case "160"

            Case "200"

                ' Option 2 of part 0 chooses the index; empty cases such as TDF or PCD, and
                ' unlisted values, leave -1.
                Select Case CType(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(0).GetOption(2).CurrentPresentation
                    Case "ADLQ"
                        out = 1
                    Case "DLQ"
                        out = 2
                    Case "FD" 'LF
                        out = 3
                    Case "TDF" 'Punktstutzenfuße (nur Sonderlösung d19mm)
                    Case "FDF"
                    Case "DLQF"

                    Case "VDW"

                        ' For VDW the first option of part 1 decides: only 400x16, 625x48 and
                        ' 680x54 give 4, 5 and 6, and the other sizes leave -1.
                        Select Case CType(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(0).CurrentPresentation
                            Case "400x16"
                                out = 4
                            Case "500x24"

                            Case "600x24"

                            Case "625x24"

                            Case "625x48"
                                out = 5
                            Case "625x54"

                            Case "680x24"

                            Case "680x54"
                                out = 6
                        End Select
                    Case "DLQL"
                        out = 7
                    Case "PCD"

                End Select
            Case "250"

            Case "260"

            Case "300"

            Case "350"

            Case "360"
            ' Record types 400 and 450 return 2 whatever the order code holds.
            Case "400"

                out = 2
            Case "450"

                out = 2

            Case "460"

            Case "700"
                Dim sItem As String = "F654-{0}"
                Dim item As VDI100.VDI700
                ' The text before the first x of part 1 picks the letter, e.g. 625x24x313x414
                ' gives 625 and so F654-D. An unlisted width leaves the {0} placeholder in sItem.
                Select Case CType(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).CurrentPresentation.Split(CChar("x"))(0)
                    Case "400"
                        sItem = String.Format(sItem, "M")
                    Case "500"
                        sItem = String.Format(sItem, "P")
                    Case "600"
                        sItem = String.Format(sItem, "C")
                    Case "625"
                        sItem = String.Format(sItem, "D")
                    Case "680"
                        sItem = String.Format(sItem, "E")
                End Select
                item = Nothing
                ' The first V700 entry whose sArray contains the built item supplies the index;
                ' Any and First each scan the list.
                If V110.V700.Any(Function(x) x.sArray.Contains(sItem)) Then
                    item = V110.V700.First(Function(x) x.sArray.Contains(sItem))
                End If
                ' With no matching entry the -1 default is returned.
                If (VBLang.IsNothing(item)) Then Return out
                out = item.Index
            Case "710.01" 'Koffer X
                out = 1

        End Select
        Return out
    End Function
    Private Function Vars_TFC_SC(ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        ' Contains is a substring test on part 1, so any part holding one of these dimension
        ' strings yields Nothing before any table lookup.
        If ordercode.Part(1).Contains("400x16x158x371") Then
            Return Nothing 'F644
        End If
        If ordercode.Part(1).Contains("400x16x198x371") Then
            Return Nothing 'F645
        End If
        If ordercode.Part(1).Contains("500x24x158x366") Then
            Return Nothing 'F643
        End If
        If ordercode.Part(1).Contains("500x24x198x366") Then
            Return Nothing 'F667
        End If
        If ordercode.Part(1).Contains("600x24x313x409") Then
            Return Nothing 'F669
        End If
        If ordercode.Part(1).Contains("600x24x248x416") Then
            Return Nothing 'F668
        End If
        If ordercode.Part(1).Contains("600x24x313x481") Then
            Return Nothing 'F677
        End If
        If ordercode.Part(1).Contains("625x24x313x414") Then
            Return Nothing 'F666
        End If
        If ordercode.Part(1).Contains("625x48x313x414") Then
            Return Nothing 'F666NA
        End If
        If ordercode.Part(1).Contains("625x24x248x421") Then
            Return Nothing 'F665
        End If
        If ordercode.Part(1).Contains("625x24x313x486") Then
            Return Nothing 'F676
        End If
        If ordercode.Part(1).Contains("625x48x248x421") Then
            Return Nothing 'F665NA
        End If
        If ordercode.Part(1).Contains("625x48x313x486") Then
            Return Nothing 'F676NA
        End If
        If ordercode.Part(1).Contains("680x24x313x409") Then
            Return Nothing 'F678
        End If
        If ordercode.Part(1).Contains("680x54x313x409") Then
            Return Nothing 'F678NA
        End If
        If ordercode.Part(1).Contains("680x24x248x416") Then
            Return Nothing 'F679
        End If
        If ordercode.Part(1).Contains("680x24x313x481") Then
            Return Nothing '687
        End If
        If ordercode.Part(1).Contains("680x54x248x416") Then
            Return Nothing 'F679NA
        End If
        If ordercode.Part(1).Contains("680x54x313x481") Then
            Return Nothing 'F687NA
        End If

        Dim z2, A1idx, y1, y11, y2, y22 As Integer
        Dim z1 As String

        ' Each call gets the index for one record type; these indexes select rows of the V110
        ' tables and of A10 below.
        z2 = VDIINDEX_TFC_SC(ordercode, "200")           '... Tischausführung
        y11 = VDIINDEX_TFC_SC(ordercode, "300")           '
        y1 = VDIINDEX_TFC_SC(ordercode, "400")           '... Tisch (y1)
        A1idx = VDIINDEX_TFC_SC(ordercode, "450")           '... Tisch (y1)
        y2 = VDIINDEX_TFC_SC(ordercode, "700")           '... Motorbezeichnung
        y22 = VDIINDEX_TFC_SC(ordercode, "710.01")        '... Index letztes Level Motortyp oder Option Kofferfuehrung = 1 oder x
        z1 = CopyIndexToString(0, z2, 0, 0, y11, 0, 0, y1, A1idx, 0, 0, 0, 0, y2, 0) 'z2 = Lieferumfang & CINT


        'berechne
        Dim A10 As Double() = New Double() {0.0, 123.0, 148.0, 158.0, 198.0, 248.0, 298.0}
        'calc Format Index
        If y22 = -1 Then Return Nothing
        Dim formatD1E5 As Double
        Dim sqd1e5 As Boolean
        Dim FB1 As Double
        ' y2 picks the V110 row, and y22 the entry in its V71001 and V730 lists; CDbl and CInt
        ' parse the stored text by the current culture.
        FB1 = CDbl(V110(y2).V71001(y22).sArray(2))
        Dim a1 As Integer  'anzahl Schubladen
        ' Option 2 of part 1 must be numeric text, or CInt throws.
        a1 = CInt(CType(ordercode, OrdercodeAdapter).NewOrdercode.GetPart(1).GetOption(2).CurrentPresentation)
        Dim G1, G2, G3, G4, G44, G5, G6, G8, DN As Double
        Dim G7, G9, xy, xz As Integer
        G1 = CDbl(V110(y2).V730(y22).sArray(3))
        G2 = CDbl(V110(y2).V730(y22).sArray(4))
        G3 = CDbl(V110(y2).V730(y22).sArray(5))
        G4 = CDbl(V110(y2).V730(y22).sArray(6))
        G44 = CDbl(V110(y2).V730(y22).sArray(7))
        ' G6 is G1 minus 6, e.g. 406 gives 400; it becomes B and feeds the z2 = 7 formulas.
        G6 = G1 - 6
        G5 = CDbl(V110(y2).V730(y22).sArray(8))
        G7 = CInt(V110(y2).V730(y22).sArray(9))
        ' A10 is indexed by y11, so y11 must lie in 0 to 6; e.g. y11 = 3 gives G8 = 158 and DN =
        ' 160.
        G8 = A10(y11)
        DN = G8 + 2
        If sqd1e5 Then
            Dim arrD1E5 As Double() = New Double() {0, 26, 26, 25, 25, 25, 25, 28, 28, 30, 30}
            G7 = 0 'ABM HOHE #1
            G9 = 0 'ABM HOHE #2
            G5 = arrD1E5(y2)
            formatD1E5 = 0
        End If
        sqd1e5 = (z2 = 5)
        If sqd1e5 Then
            G7 = 100
            G9 = 100
            G5 = 32
            formatD1E5 = 16
        End If
        sqd1e5 = (z2 = 6)
        If sqd1e5 Then
            G7 = 100
            G9 = 100
            G5 = 36
            formatD1E5 = 18
        End If
        sqd1e5 = (z2 = 7)
        If sqd1e5 Then
            ' With G6 = 400, G7 = CInt(10) = 10 and G9 = CInt(395 / 13.86) = CInt(28.499) = 28.
            G7 = CInt((G6 / 40))
            G9 = CInt(((G6 - 5) / 13.86))
            G5 = 0
            formatD1E5 = 0
        End If
        xy = y1
        xz = A1idx

        ' CopyIndexToDic receives the same index arguments as z1; Add throws if it already holds
        ' any key added here. Doubles are written with ToString in the current culture.
        Dim res As Dictionary(Of String, String) = CopyIndexToDic(0, z2, 0, 0, y11, 0, 0, y1, A1idx, 0, 0, 0, 0, y2, 0)
        res.Add("M", G1.ToString)
        res.Add("J", FB1.ToString)
        res.Add("L", G2.ToString)
        res.Add("U", G3.ToString)
        res.Add("S", G4.ToString)
        res.Add("G", G44.ToString)
        res.Add("G1", a1.ToString)
        res.Add("D", G8.ToString)
        res.Add("DN", DN.ToString)
        res.Add("B", G6.ToString)
        res.Add("A", G5.ToString)
        res.Add("I", formatD1E5.ToString)
        res.Add("L1", G7.ToString)
        res.Add("L2", G9.ToString)
        ' FARBE1 and FARBE2 carry the indexes for record types 400 and 450.
        res.Add("FARBE1", xy.ToString)
        res.Add("FARBE2", xz.ToString)
        res.Add("VDIIND", z1)
        Return res
    End Function
End Class
