' Builds string-to-string variable tables for three product families from an order code. A
' per-family index function maps record codes such as "160", "400" or "710.11" to row indices. The
' matching Vars function turns those indices, plus the order code's Dimension and Specification
' parts, into named measurements. The two index functions shown here split Dimension on "-" and
' "x" and search the V71011, V71012 and V71013 lists of V110(1), returning -1 when nothing
' matches. Each Vars function collects all indices first, hands fourteen of them to
' CopyIndexToString and CopyIndexToDic, then adds its own keys to the returned dictionary.
Imports CYSADEX.Business.Product
Imports CYSADEX.Core.Extensions

Partial Public Class VDI_Part05
    Inherits VDI

    ''' <summary>
    ''' Resolves every record index for the order code, then reads BL, BH and BT as the third sArray
    ''' field of the matching V71011, V71012 and V71013 rows and derives the remaining sizes from
    ''' BT. Returns Nothing instead of a dictionary when any of the three size lookups failed.
    ''' </summary>
    Private Function Vars_QL_WV_RO(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim VDIInd160 As Integer = VDIINDEX_QL_WV_RO(ordercode, "160")
        Dim VDIInd200 As Integer = VDIINDEX_QL_WV_RO(ordercode, "200")
        Dim VDIInd250 As Integer = VDIINDEX_QL_WV_RO(ordercode, "250")
        Dim VDIInd260 As Integer = VDIINDEX_QL_WV_RO(ordercode, "260")
        Dim VDIInd300 As Integer = VDIINDEX_QL_WV_RO(ordercode, "300")
        Dim VDIInd350 As Integer = VDIINDEX_QL_WV_RO(ordercode, "350")
        Dim VDIInd360 As Integer = VDIINDEX_QL_WV_RO(ordercode, "360")
        Dim VDIInd400 As Integer = VDIINDEX_QL_WV_RO(ordercode, "400")
        Dim VDIInd450 As Integer = VDIINDEX_QL_WV_RO(ordercode, "450")
        Dim VDIInd460 As Integer = VDIINDEX_QL_WV_RO(ordercode, "460")
        Dim VDIInd500 As Integer = VDIINDEX_QL_WV_RO(ordercode, "500")
        Dim VDIInd550 As Integer = VDIINDEX_QL_WV_RO(ordercode, "550")
        Dim VDIInd560 As Integer = VDIINDEX_QL_WV_RO(ordercode, "560")
        Dim VDIInd700 As Integer = VDIINDEX_QL_WV_RO(ordercode, "700")
        Dim VDIInd711A As Integer = VDIINDEX_QL_WV_RO(ordercode, "710.11")
        Dim VDIInd711B As Integer = VDIINDEX_QL_WV_RO(ordercode, "710.12")
        Dim VDIInd711C As Integer = VDIINDEX_QL_WV_RO(ordercode, "710.13")
        Dim VDIInd711D As Integer = VDIINDEX_QL_WV_RO(ordercode, "710.14")
        Dim VDIInd711E As Integer = VDIINDEX_QL_WV_RO(ordercode, "710.15")
        ' Only the fourteen plain record indices go into VDIIND and the base dictionary; the
        ' 710.xx indices are used solely to read size rows below.
        Dim VDIIndString As String = CopyIndexToString(VDIInd160, VDIInd200, VDIInd250, VDIInd260, VDIInd300, VDIInd350, VDIInd360, VDIInd400, VDIInd450, VDIInd460, VDIInd500, VDIInd550, VDIInd560, VDIInd700)
        Dim Dicx As Dictionary(Of String, String) = CopyIndexToDic(VDIInd160, VDIInd200, VDIInd250, VDIInd260, VDIInd300, VDIInd350, VDIInd360, VDIInd400, VDIInd450, VDIInd460, VDIInd500, VDIInd550, VDIInd560, VDIInd700)

        ' Each of the three row reads below indexes its list with one of these values, so an
        ' unmatched series, width or diameter ends the method here before any list access.
        If VDIInd711A < 0 OrElse VDIInd711B < 0 OrElse VDIInd711C < 0 Then Return Nothing
        ' VDIInd700 is always 1 from the index function, so these reads use the same V110(1) lists
        ' that the 710.xx lookups searched.
        Dim BL As Double = CDbl(V110(VDIInd700).V71011(VDIInd711A).sArray(2))
        Dim BH As Double = CDbl(V110(VDIInd700).V71012(VDIInd711B).sArray(2))
        Dim BT As Double = CDbl(V110(VDIInd700).V71013(VDIInd711C).sArray(2))
        ' Worked example: BT = 200 gives DN = 198 and A = 200 / 2 + 20 = 120, and because 198 >
        ' 160, H becomes 60.
        Dim DN As Double = (BT - 2)
        Dim H As Double = 50
        Dim A As Double = (BT / 2) + 20

        If DN > 160 Then H = 60
        ' The index function always returns 1 for "400", so FARBE1 and FARBE2 come out as 11 and
        ' 21.
        Dim Farbe1 As Integer = VDIInd400 + 10
        Dim Farbe2 As Integer = VDIInd400 + 20
        ' "S250" becomes 250 after the leading S is trimmed, and "0" becomes 0; any other
        ' non-numeric remainder makes CDbl throw an InvalidCastException.
        Dim SX As Double = CDbl(ordercode.Part(Tools.Interchange.eOrderCodePart.Specification).ToString.TrimStart("S"c))

        ' Double.ToString uses the current culture, so a fractional value such as A = 127.5 is
        ' written with that culture's decimal separator.
        Dicx.Add("BL", BL.ToString)
        Dicx.Add("BH", BH.ToString)
        ' Under this key the dictionary stores BT itself, and under "D" it stores BT - 2, the
        ' value held in the local DN.
        Dicx.Add("DN", BT.ToString)
        Dicx.Add("D", DN.ToString)
        Dicx.Add("H", H.ToString)
        Dicx.Add("A", A.ToString)
        Dicx.Add("SX", SX.ToString)
        Dicx.Add("FARBE1", Farbe1.ToString)
        Dicx.Add("FARBE2", Farbe2.ToString)

        Dicx.Add("VDIIND", VDIIndString)
        Return Dicx
    End Function

    ''' <summary>
    ''' Returns the row index for one record code, or -1 when the code has no case or its lookup
    ''' finds nothing. The Dimension part must contain a "-", otherwise reading the second segment
    ''' throws.
    ''' </summary>
    Private Function VDIINDEX_QL_WV_RO(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, Satzart As String) As Integer


        Dim index As Integer = -1
        Dim ordco As String() = ordercode.Part(Tools.Interchange.eOrderCodePart.Ordercode).Split("-"c)
        ' For a Dimension of "12x400-30x80", mh_long is {"12","400"} and mh_short is {"30","80"}.
        Dim mh_long As String() = ordercode.Part(Tools.Interchange.eOrderCodePart.Dimension).Split("-"c)(0).Split("x"c)
        Dim mh_short As String() = ordercode.Part(Tools.Interchange.eOrderCodePart.Dimension).Split("-"c)(1).Split("x"c)
        Dim Exit1 As Boolean


        ' Exit1 is set to True on entry and never changes, so the body runs exactly once.
        Do
            Exit1 = True
            Select Case Satzart
                Case "160" :

                    Dim Art As String = String.Empty
                    ' A Specification of "0" selects the row without a plinth; any other value,
                    ' such as "S120", selects "Sockel mit 120 mm". Matching is exact string
                    ' equality on Art.
                    If ordercode.Part(Tools.Interchange.eOrderCodePart.Specification) = "0" Then
                        Art = "ohne Sockel"
                    Else
                        Art = String.Format("Sockel mit {0} mm", ordercode.Part(Tools.Interchange.eOrderCodePart.Specification).TrimStart("S"c))
                    End If

                    Dim ObjVDI100_160 As VDI100.VDI060 = Nothing
                    ' Any followed by First scans the list twice; when several rows share the same
                    ' Art, the first one wins.
                    If V110.V160.Any(Function(obj) obj.Art = Art) Then
                        ObjVDI100_160 = V110.V160.First(Function(obj) obj.Art = Art)
                    End If
                    If IsNothing(ObjVDI100_160) = False Then
                        index = ObjVDI100_160.Index
                    End If

                ' These record codes have no lookup, so they keep the initial -1.
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                Case "350"
                Case "360"

                ' Fixed indices. The value for "700" is what makes the Vars functions read from
                ' V110(1).
                Case "400" : index = 1
                Case "450" : index = 2
                Case "460"
                Case "500"
                Case "550"
                Case "560"
                Case "700" : index = 1


                Case "710.11"
                    ' The series is the first x-separated value before the "-".
                    Dim Baureihe As String = mh_long(0)
                    Dim ObjVDI71011 As VDI100.VDI71011 = Nothing
                    If V110(1).V71011.Any(Function(obj) obj.Baureihe = Baureihe) Then
                        ObjVDI71011 = V110(1).V71011.First(Function(obj) obj.Baureihe = Baureihe)
                    End If
                    If IsNothing(ObjVDI71011) = False Then
                        index = ObjVDI71011.Index
                    End If
                Case "710.12"
                    ' The sheet width is the second x-separated value before the "-"; a first
                    ' segment with only one value throws here.
                    Dim Blattgutbreite As String = mh_long(1)
                    Dim ObjVDI71012 As VDI100.VDI71012 = Nothing
                    If V110(1).V71012.Any(Function(obj) obj.Blattgutbreite = Blattgutbreite) Then
                        ObjVDI71012 = V110(1).V71012.First(Function(obj) obj.Blattgutbreite = Blattgutbreite)
                    End If
                    If IsNothing(ObjVDI71012) = False Then
                        index = ObjVDI71012.Index
                    End If
                Case "710.13"
                    ' The roller diameter is the second x-separated value after the "-" and is
                    ' compared as a string, so "80" does not match "080".
                    Dim Walzendurchmesser As String = mh_short(1)
                    Dim ObjVDI71013 As VDI100.VDI71013 = Nothing
                    If V110(1).V71013.Any(Function(obj) obj.Walzendurchmesser = Walzendurchmesser) Then
                        ObjVDI71013 = V110(1).V71013.First(Function(obj) obj.Walzendurchmesser = Walzendurchmesser)
                    End If
                    If IsNothing(ObjVDI71013) = False Then
                        index = ObjVDI71013.Index
                    End If


                ' These codes return -1; the Vars functions compute them but never read the
                ' results.
                Case "710.14"
                Case "710.15"

            End Select
        Loop While Exit1 = False
        Return index

    End Function
    ''' <summary>
    ''' Same index flow as the WV variant, but BH is a constant and BT and DN both come from table
    ''' rows. SX is derived from the plinth index rather than parsed from the Specification text.
    ''' </summary>
    Private Function Vars_QL_WS_RO(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim VDIInd160 As Integer = VDIINDEX_QL_WS_RO(ordercode, "160")
        Dim VDIInd200 As Integer = VDIINDEX_QL_WS_RO(ordercode, "200")
        Dim VDIInd250 As Integer = VDIINDEX_QL_WS_RO(ordercode, "250")
        Dim VDIInd260 As Integer = VDIINDEX_QL_WS_RO(ordercode, "260")
        Dim VDIInd300 As Integer = VDIINDEX_QL_WS_RO(ordercode, "300")
        Dim VDIInd350 As Integer = VDIINDEX_QL_WS_RO(ordercode, "350")
        Dim VDIInd360 As Integer = VDIINDEX_QL_WS_RO(ordercode, "360")
        Dim VDIInd400 As Integer = VDIINDEX_QL_WS_RO(ordercode, "400")
        Dim VDIInd450 As Integer = VDIINDEX_QL_WS_RO(ordercode, "450")
        Dim VDIInd460 As Integer = VDIINDEX_QL_WS_RO(ordercode, "460")
        Dim VDIInd500 As Integer = VDIINDEX_QL_WS_RO(ordercode, "500")
        Dim VDIInd550 As Integer = VDIINDEX_QL_WS_RO(ordercode, "550")
        Dim VDIInd560 As Integer = VDIINDEX_QL_WS_RO(ordercode, "560")
        Dim VDIInd700 As Integer = VDIINDEX_QL_WS_RO(ordercode, "700")
        Dim VDIInd711A As Integer = VDIINDEX_QL_WS_RO(ordercode, "710.11")
        Dim VDIInd711B As Integer = VDIINDEX_QL_WS_RO(ordercode, "710.12")
        Dim VDIInd711C As Integer = VDIINDEX_QL_WS_RO(ordercode, "710.13")
        Dim VDIInd711D As Integer = VDIINDEX_QL_WS_RO(ordercode, "710.14")
        Dim VDIInd711E As Integer = VDIINDEX_QL_WS_RO(ordercode, "710.15")
        Dim VDIIndString As String = CopyIndexToString(VDIInd160, VDIInd200, VDIInd250, VDIInd260, VDIInd300, VDIInd350, VDIInd360, VDIInd400, VDIInd450, VDIInd460, VDIInd500, VDIInd550, VDIInd560, VDIInd700)
        Dim Dicx As Dictionary(Of String, String) = CopyIndexToDic(VDIInd160, VDIInd200, VDIInd250, VDIInd260, VDIInd300, VDIInd350, VDIInd360, VDIInd400, VDIInd450, VDIInd460, VDIInd500, VDIInd550, VDIInd560, VDIInd700)

        Dim BL As Double = CDbl(V110(VDIInd700).V71011(VDIInd711A).sArray(2))
        ' The height is fixed at 1000 regardless of the order code.
        Dim BH As Double = 1000
        Dim BT As Double = CDbl(V110(VDIInd700).V71012(VDIInd711B).sArray(2))
        Dim DN As Double = CDbl(V110(VDIInd700).V71013(VDIInd711C).sArray(2))
        Dim D As Double = (DN - 2)
        Dim H As Double = 50
        ' For example, BT = 405 gives A = (405 - 5) / 2 = 200.
        Dim A As Double = (BT - 5) / 2
        ' The threshold compares the row position in the V71013 list, not the diameter value, so
        ' it depends on the list's order.
        If VDIInd711C > 3 Then H = 60
        Dim SX As Double = 0
        ' Index 1 or lower (including -1 when no row matched) leaves SX at 0; index 3 gives 3 * 10
        ' + 30 = 60.
        If VDIInd160 > 1 Then SX = (VDIInd160 * 10) + 30

        Dim Farbe1 As Integer = VDIInd400 + 10
        Dim Farbe2 As Integer = VDIInd400 + 20

        Dicx.Add("BL", BL.ToString)
        Dicx.Add("BH", BH.ToString)
        ' Unlike the WV variant, each key here holds the local value of the same name.
        Dicx.Add("BT", BT.ToString)
        Dicx.Add("DN", DN.ToString)
        Dicx.Add("D", D.ToString)
        Dicx.Add("H", H.ToString)
        Dicx.Add("A", A.ToString)
        Dicx.Add("SX", SX.ToString)
        Dicx.Add("FARBE1", Farbe1.ToString)
        Dicx.Add("FARBE2", Farbe2.ToString)

        Dicx.Add("VDIIND", VDIIndString)
        Return Dicx
    End Function
    ''' <summary>
    ''' Identical to VDIINDEX_QL_WV_RO, except that the sheet width is taken from the third
    ''' x-separated value before the "-".
    ''' </summary>
    Private Function VDIINDEX_QL_WS_RO(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, Satzart As String) As Integer


        Dim index As Integer = -1
        Dim ordco As String() = ordercode.Part(Tools.Interchange.eOrderCodePart.Ordercode).Split("-"c)
        Dim mh_long As String() = ordercode.Part(Tools.Interchange.eOrderCodePart.Dimension).Split("-"c)(0).Split("x"c)
        Dim mh_short As String() = ordercode.Part(Tools.Interchange.eOrderCodePart.Dimension).Split("-"c)(1).Split("x"c)
        Dim Exit1 As Boolean


        Do
            Exit1 = True
            Select Case Satzart
                Case "160" :

                    Dim Art As String = String.Empty
                    If ordercode.Part(Tools.Interchange.eOrderCodePart.Specification) = "0" Then
                        Art = "ohne Sockel"
                    Else
                        Art = String.Format("Sockel mit {0} mm", ordercode.Part(Tools.Interchange.eOrderCodePart.Specification).TrimStart("S"c))
                    End If

                    Dim ObjVDI100_160 As VDI100.VDI060 = Nothing
                    If V110.V160.Any(Function(obj) obj.Art = Art) Then
                        ObjVDI100_160 = V110.V160.First(Function(obj) obj.Art = Art)
                    End If
                    If IsNothing(ObjVDI100_160) = False Then
                        index = ObjVDI100_160.Index
                    End If

                Case "200"
                Case "250"
                Case "260"
                Case "300"
                Case "350"
                Case "360"

                Case "400" : index = 1
                Case "450" : index = 2
                Case "460"
                Case "500"
                Case "550"
                Case "560"
                Case "700" : index = 1


                Case "710.11"
                    Dim Baureihe As String = mh_long(0)
                    Dim ObjVDI71011 As VDI100.VDI71011 = Nothing
                    If V110(1).V71011.Any(Function(obj) obj.Baureihe = Baureihe) Then
                        ObjVDI71011 = V110(1).V71011.First(Function(obj) obj.Baureihe = Baureihe)
                    End If
                    If IsNothing(ObjVDI71011) = False Then
                        index = ObjVDI71011.Index
                    End If
                Case "710.12"
                    ' Requires at least three x-separated values in the first Dimension segment,
                    ' otherwise an IndexOutOfRangeException is raised.
                    Dim Blattgutbreite As String = mh_long(2)
                    Dim ObjVDI71012 As VDI100.VDI71012 = Nothing
                    If V110(1).V71012.Any(Function(obj) obj.Blattgutbreite = Blattgutbreite) Then
                        ObjVDI71012 = V110(1).V71012.First(Function(obj) obj.Blattgutbreite = Blattgutbreite)
                    End If
                    If IsNothing(ObjVDI71012) = False Then
                        index = ObjVDI71012.Index
                    End If
                Case "710.13"
                    Dim Walzendurchmesser As String = mh_short(1)
                    Dim ObjVDI71013 As VDI100.VDI71013 = Nothing
                    If V110(1).V71013.Any(Function(obj) obj.Walzendurchmesser = Walzendurchmesser) Then
                        ObjVDI71013 = V110(1).V71013.First(Function(obj) obj.Walzendurchmesser = Walzendurchmesser)
                    End If
                    If IsNothing(ObjVDI71013) = False Then
                        index = ObjVDI71013.Index
                    End If


                Case "710.14"
                Case "710.15"

            End Select
        Loop While Exit1 = False
        Return index

    End Function
    ''' <summary>
    ''' Takes BL and BH from the order code's width and height, and reads three further sizes
    ''' straight from the Dimension text instead of from table rows. Only the colour values depend
    ''' on the resolved indices.
    ''' </summary>
    Private Function Vars_QL_WFM_EO(ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) As Dictionary(Of String, String)
        Dim VDIInd160 As Integer = VDIINDEX_QL_WFM_E(ordercode, "160")
        Dim VDIInd200 As Integer = VDIINDEX_QL_WFM_E(ordercode, "200")
        Dim VDIInd250 As Integer = VDIINDEX_QL_WFM_E(ordercode, "250")
        Dim VDIInd260 As Integer = VDIINDEX_QL_WFM_E(ordercode, "260")
        Dim VDIInd300 As Integer = VDIINDEX_QL_WFM_E(ordercode, "300")
        Dim VDIInd350 As Integer = VDIINDEX_QL_WFM_E(ordercode, "350")
        Dim VDIInd360 As Integer = VDIINDEX_QL_WFM_E(ordercode, "360")
        Dim VDIInd400 As Integer = VDIINDEX_QL_WFM_E(ordercode, "400")   'Farbe
        Dim VDIInd450 As Integer = VDIINDEX_QL_WFM_E(ordercode, "450")
        Dim VDIInd460 As Integer = VDIINDEX_QL_WFM_E(ordercode, "460")
        Dim VDIInd500 As Integer = VDIINDEX_QL_WFM_E(ordercode, "500")
        Dim VDIInd550 As Integer = VDIINDEX_QL_WFM_E(ordercode, "550")
        Dim VDIInd560 As Integer = VDIINDEX_QL_WFM_E(ordercode, "560")
        Dim VDIInd700 As Integer = VDIINDEX_QL_WFM_E(ordercode, "700")
        Dim VDIInd711A As Integer = VDIINDEX_QL_WFM_E(ordercode, "710.11")
        Dim VDIInd711B As Integer = VDIINDEX_QL_WFM_E(ordercode, "710.12")
        Dim VDIInd711C As Integer = VDIINDEX_QL_WFM_E(ordercode, "710.13")
        Dim VDIInd711D As Integer = VDIINDEX_QL_WFM_E(ordercode, "710.14")
        Dim VDIInd711E As Integer = VDIINDEX_QL_WFM_E(ordercode, "710.15")
        Dim VDIIndString As String = CopyIndexToString(VDIInd160, VDIInd200, VDIInd250, VDIInd260, VDIInd300, VDIInd350, VDIInd360, VDIInd400, VDIInd450, VDIInd460, VDIInd500, VDIInd550, VDIInd560, VDIInd700)
        Dim Dicx As Dictionary(Of String, String) = CopyIndexToDic(VDIInd160, VDIInd200, VDIInd250, VDIInd260, VDIInd300, VDIInd350, VDIInd360, VDIInd400, VDIInd450, VDIInd460, VDIInd500, VDIInd550, VDIInd560, VDIInd700)

        Dim BL As Double = ordercode.Width
        Dim BH As Double = ordercode.Height

        ' The split strings are converted to Double implicitly. A Dimension of "a x b x 600-30x80"
        ' yields B = 600, A = 30 and H = 80, and a non-numeric part throws on conversion.
        Dim B As Double = ordercode.Part(Tools.Interchange.eOrderCodePart.Dimension).Split("-"c)(0).Split("x"c)(2)
        Dim A As Double = ordercode.Part(Tools.Interchange.eOrderCodePart.Dimension).Split("-"c)(1).Split("x"c)(0)
        Dim H As Double = ordercode.Part(Tools.Interchange.eOrderCodePart.Dimension).Split("-"c)(1).Split("x"c)(1)
        ' ST is half of H, so H = 80 gives ST = 40.
        Dim D As Double = 100
        Dim ST As Double = H / 2

        Dim Farbe1 As Integer = VDIInd400 + 10
        Dim Farbe2 As Integer = VDIInd400 + 20
        Dim SX As Double = CDbl(ordercode.Part(Tools.Interchange.eOrderCodePart.Specification).ToString.TrimStart("S"c))


        ' Keys and locals are offset from the "BT" key down to "D": "B" receives A, "A" receives
        ' H, "H" receives the constant 100 and "D" receives ST. With the example above, "B" = 30,
        ' "A" = 80, "H" = 100 and "D" = 40.
        Dicx.Add("BL", BL.ToString)
        Dicx.Add("BH", BH.ToString)
        Dicx.Add("BT", B.ToString)
        Dicx.Add("B", A.ToString)
        Dicx.Add("A", H.ToString)
        Dicx.Add("H", D.ToString)
        Dicx.Add("D", ST.ToString)

        ' Parsed from the Specification exactly as in the WV variant, so "0" gives 0 and "S250"
        ' gives 250.
        Dicx.Add("SX", SX.ToString)
        Dicx.Add("FARBE1", Farbe1.ToString)
        Dicx.Add("FARBE2", Farbe2.ToString)

        Dicx.Add("VDIIND", VDIIndString)
        Return Dicx
    End Function

End Class
