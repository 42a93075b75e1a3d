' Turns an order code into per-record-type index numbers, keyed by Satzart strings such as "160",
' "700" or "710.11", for two variants, TJN and QL_WE_E. Both index functions start at -1 and set a
' value only for the record types and inputs they recognise, so -1 means no index. VDIINDEX_TJN
' reads option presentations through OrdercodeAdapter when IsNewOrderCode is set, and otherwise
' reads the dash-split text parts of the order code. VDIINDEX_QL_WE_E reads only the text of
' Part(1) and looks its values up in the V110(1) tables. Vars_QL_WE_E calls VDIINDEX_QL_WE_E once
' per record type, then reads dimension values from the rows found and returns them with the
' indices as a string dictionary.
Imports CYSADEX.Core.Extensions

Partial Public Class VDI_Part05
    Inherits VDI


#Region "VDIIndex"

    ''' <summary>
    ''' Returns the TJN index for one record type. New order codes throw NotSupportedException on
    ''' any option presentation not listed in a case. Legacy order codes fall back to a default
    ''' index instead of throwing. Record type "360" calls this method again for "300".
    ''' </summary>
    Private Function VDIINDEX_TJN(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, _
                                  ByVal Satzart As String) As Integer

        Dim _INDEX As Integer = -1

        ' Both splits run on every call, new order codes included. Level1 is searched for whole
        ' tokens, while only the first token of Level2 is ever tested.
        Dim Level1() As String = ordercode.Part(0).Split("-")
        Dim Level2() As String = ordercode.Part(2).Split("-")

        Dim Ordercode2 As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        ' Ordercode2 stays Nothing for legacy codes, so it may be used only inside the
        ' IsNewOrderCode branches.
        If ordercode.IsNewOrderCode Then
            Ordercode2 = CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode
        End If

        Select Case Satzart
            Case "160"
                If ordercode.IsNewOrderCode Then
                    ' An empty presentation maps to 1; E7 to E9 map to 2 to 4.
                    Dim Feature02 As String = Ordercode2.GetPart("01").GetOption("02").CurrentPresentation
                    Select Case Feature02
                        Case ""
                            _INDEX = 1
                        Case "E7"
                            _INDEX = 2
                        Case "E8"
                            _INDEX = 3
                        Case "E9"
                            _INDEX = 4
                        Case Else
                            Throw New NotSupportedException
                    End Select
                Else
                    ' Tokens are tested in the order E7, E8, E9. A Part(0) of "A-E8-E7" gives 2
                    ' because E7 is checked first, and no such token gives 1.
                    Select Case Array.IndexOf(Level1, "E7") > -1
                        Case True
                            _INDEX = 2
                        Case Else
                            Select Case Array.IndexOf(Level1, "E8") > -1
                                Case True
                                    _INDEX = 3
                                Case Else
                                    Select Case Array.IndexOf(Level1, "E9") > -1
                                        Case True
                                            _INDEX = 4
                                        Case Else
                                            _INDEX = 1
                                    End Select
                            End Select
                    End Select
                End If

            Case "200"
                _INDEX = 1
            Case "250"
                If ordercode.IsNewOrderCode Then
                    Dim Feature01 As String = Ordercode2.GetPart("03").GetOption("01").CurrentPresentation
                    Select Case Feature01
                        Case ""
                            _INDEX = 1
                        Case "C"
                            _INDEX = 2
                        Case Else
                            Throw New NotSupportedException
                    End Select
                Else
                    ' Only the first dash token of Part(2) counts: "C-X" gives 2, "X-C" gives 1.
                    Select Case Level2(0) = "C"
                        Case True
                            _INDEX = 2
                        Case Else
                            _INDEX = 1
                    End Select
                End If

            ' An empty Case matches and ends the Select. VB does not fall through into "300", so
            ' "260" returns -1, as do "350", "460", "500", "550" and "560".
            Case "260"
            Case "300"
                If ordercode.IsNewOrderCode Then
                    Dim Feature01 As String = Ordercode2.GetPart("01").GetOption("01").CurrentPresentation
                    Select Case Feature01
                        Case ""
                            _INDEX = 1
                        Case "K"
                            _INDEX = 2
                        Case "R"
                            _INDEX = 3
                        Case Else
                            Throw New NotSupportedException
                    End Select
                Else
                    ' K is checked before R, so a Part(0) holding both tokens gives 2.
                    Select Case Array.IndexOf(Level1, "K") > -1
                        Case True
                            _INDEX = 2
                        Case Else
                            Select Case Array.IndexOf(Level1, "R") > -1
                                Case True
                                    _INDEX = 3
                                Case Else
                                    _INDEX = 1
                            End Select
                    End Select
                End If

            Case "350"
            Case "360"
                If ordercode.IsNewOrderCode Then

                    ' A "300" index of 3 is the R case; any other value leaves "360" at -1 before
                    ' part 02 is read.
                    Dim index300 As Integer = VDIINDEX_TJN(ordercode, "300")

                    If index300 <> 3 Then Exit Select

                    Dim Feature As String = Ordercode2.GetPart("02").GetOption("02").CurrentPresentation

                    Select Case Feature
                        Case "315"
                            _INDEX = 1
                        Case "500"
                            _INDEX = 2
                        Case "630"
                            _INDEX = 3
                        Case "800"
                            _INDEX = 4
                        Case Else
                            Throw New NotSupportedException
                    End Select
                Else
                    ' The legacy path ignores "300" and uses the text after the first "x" of
                    ' Part(1). "120x630" gives "630" and index 3, while other text, or no "x",
                    ' leaves -1 without throwing.
                    Dim ordercode1 As String = ordercode.Part(1)

                    If ordercode1.Contains("x") Then
                        Dim ordercode11 As String = ordercode1.Split(CChar("x"))(1)

                        Select Case ordercode11
                            Case "315"
                                _INDEX = 1
                            Case "500"
                                _INDEX = 2
                            Case "630"
                                _INDEX = 3
                            Case "800"
                                _INDEX = 4
                        End Select
                    End If
                End If

            Case "400"
                _INDEX = 1
            Case "450"
                If ordercode.IsNewOrderCode Then
                    Dim Feature As String = Ordercode2.GetPart("05").GetOption("01").CurrentPresentation
                    Select Case Feature
                        Case ""
                            _INDEX = 2
                        Case "S1"
                            _INDEX = 3
                        Case Else
                            Throw New NotSupportedException
                    End Select
                Else
                    ' An empty Part(4) gives 2 and anything else 3, so "450" never yields 1.
                    If ordercode.Part(4) = "" Then
                        _INDEX = 2
                    Else
                        _INDEX = 3
                    End If
                End If

            Case "460"
            Case "500"
            Case "550"
            Case "560"
            Case "700"
                ' For a legacy code the key is the text of Part(1) before its first dash, so
                ' "S2-40" gives "S2".
                Dim Sequence As String
                If ordercode.IsNewOrderCode Then
                    Sequence = Ordercode2.GetPart("02").GetOption("01").CurrentPresentation
                Else
                    Sequence = ordercode.Part(1).Split("-")(0)
                End If

                ' The first V700 row with an equal Sequence supplies the index. The
                ' null-conditional keeps a Nothing row from throwing, and no match leaves -1.
                Dim v700 As VDI100.VDI700 = _
                    V110.V700.FirstOrDefault(Function(itm) itm?.Sequence = Sequence)

                If v700.IsNothing Then Exit Select
                _INDEX = v700.Index

            Case "760"
                If ordercode.IsNewOrderCode Then
                    Dim Feature As String = Ordercode2.GetPart("04").GetOption("01").CurrentPresentation
                    Select Case Feature
                        Case ""
                            _INDEX = 1
                        Case "D"
                            _INDEX = 2
                        Case Else
                            Throw New NotSupportedException
                    End Select
                Else
                    _INDEX = 1
                    ' Legacy codes find D by searching the whole order code text for "/D/", not
                    ' one part.
                    If ordercode.ToString.Contains("/D/") Then
                        _INDEX = 2
                    End If
                End If
        End Select

        Return _INDEX

    End Function

    ''' <summary>
    ''' Builds the QL_WE_E variables: the combined VDIIND string, the per-type indices from
    ''' CopyIndexToDic, five dimensions from the 710.x rows, a fixed H, and FARBE1 and FARBE2.
    ''' </summary>
    Private Function Vars_QL_WE_E(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase) _
        As Dictionary(Of String, String)

        ' The first call already throws if Part(1) has no dash, because VDIINDEX_QL_WE_E splits it
        ' on every call.
        Dim _INDEX160 As Integer = VDIINDEX_QL_WE_E(ordercode, "160")
        Dim _INDEX200 As Integer = VDIINDEX_QL_WE_E(ordercode, "200")
        Dim _INDEX250 As Integer = VDIINDEX_QL_WE_E(ordercode, "250")
        Dim _INDEX260 As Integer = VDIINDEX_QL_WE_E(ordercode, "260")
        Dim _INDEX300 As Integer = VDIINDEX_QL_WE_E(ordercode, "300")
        Dim _INDEX350 As Integer = VDIINDEX_QL_WE_E(ordercode, "350")
        Dim _INDEX360 As Integer = VDIINDEX_QL_WE_E(ordercode, "360")
        Dim _INDEX400 As Integer = VDIINDEX_QL_WE_E(ordercode, "400")
        Dim _INDEX450 As Integer = VDIINDEX_QL_WE_E(ordercode, "450")
        Dim _INDEX460 As Integer = VDIINDEX_QL_WE_E(ordercode, "460")
        Dim _INDEX500 As Integer = VDIINDEX_QL_WE_E(ordercode, "500")
        Dim _INDEX550 As Integer = VDIINDEX_QL_WE_E(ordercode, "550")
        Dim _INDEX560 As Integer = VDIINDEX_QL_WE_E(ordercode, "560")
        Dim _INDEX700 As Integer = VDIINDEX_QL_WE_E(ordercode, "700")
        Dim _INDEX71011 As Integer = VDIINDEX_QL_WE_E(ordercode, "710.11")
        Dim _INDEX71012 As Integer = VDIINDEX_QL_WE_E(ordercode, "710.12")
        Dim _INDEX71013 As Integer = VDIINDEX_QL_WE_E(ordercode, "710.13")
        Dim _INDEX71014 As Integer = VDIINDEX_QL_WE_E(ordercode, "710.14")
        Dim _INDEX71015 As Integer = VDIINDEX_QL_WE_E(ordercode, "710.15")

        ' Only the fourteen types from 160 to 700 go into VDIIND and the base dictionary. The
        ' 710.x indices serve only to read the dimensions below.
        Dim _VDIINDEX As String = CopyIndexToString(_INDEX160, _INDEX200, _INDEX250, _INDEX260, _INDEX300, _
                                   _INDEX350, _INDEX360, _INDEX400, _INDEX450, _INDEX460, _INDEX500, _
                                   _INDEX550, _INDEX560, _INDEX700)

        Dim _RESULT As Dictionary(Of String, String) = _
            CopyIndexToDic(_INDEX160, _INDEX200, _INDEX250, _INDEX260, _INDEX300, _
                               _INDEX350, _INDEX360, _INDEX400, _INDEX450, _INDEX460, _INDEX500, _
                               _INDEX550, _INDEX560, _INDEX700)

        ' When any 710.x lookup found no row, no variables can be built and Nothing is returned.
        If _INDEX71011 < 0 OrElse _INDEX71012 < 0 OrElse _INDEX71013 < 0 OrElse _INDEX71014 < 0 OrElse _INDEX71015 < 0 Then Return Nothing
        ' Rows are read from V110(_INDEX700), while the lookup searched V110(1). These agree
        ' because "700" always yields 1 here. sArray(2) is the same field that matched the order
        ' code text, now taken as Double.
        Dim BL As Double = V110(_INDEX700).V71011(_INDEX71011).sArray(2)
        Dim BH As Double = V110(_INDEX700).V71012(_INDEX71012).sArray(2)
        Dim BT As Double = V110(_INDEX700).V71013(_INDEX71013).sArray(2)
        Dim B As Double = V110(_INDEX700).V71014(_INDEX71014).sArray(2)
        Dim A As Double = V110(_INDEX700).V71015(_INDEX71015).sArray(2)
        ' H is fixed and does not come from the order code.
        Dim H As Double = 100
        ' These are the constants 11 and 21 that VDIINDEX_QL_WE_E returns for "400" and "450".
        Dim FARBE1 As Integer = _INDEX400
        Dim FARBE2 As Integer = _INDEX450

        ' Dictionary.Add throws ArgumentException on an existing key, so CopyIndexToDic must not
        ' produce any of these nine keys. Double.ToString uses the current culture, so 12.5 may
        ' become "12,5".
        _RESULT.Add("BL", BL.ToString())
        _RESULT.Add("BH", BH.ToString())
        _RESULT.Add("BT", BT.ToString())
        _RESULT.Add("B", B.ToString())
        _RESULT.Add("A", A.ToString())
        _RESULT.Add("H", H.ToString())
        _RESULT.Add("FARBE1", FARBE1.ToString())
        _RESULT.Add("FARBE2", FARBE2.ToString())
        _RESULT.Add("VDIIND", _VDIINDEX)

        Return _RESULT

    End Function

    ''' <summary>
    ''' Returns the QL_WE_E index for one record type. "400", "450" and "700" give constants. The
    ''' 710.x types return the Index of the V110(1) row whose sArray(2) equals a value from Part(1).
    ''' Every other listed type, and any unmatched value, gives -1.
    ''' </summary>
    Private Function VDIINDEX_QL_WE_E(ByVal ordercode As Tools.Interchange.OrderCode.IOrdercodeBase, _
                                  ByVal Satzart As String) As Integer

        Dim _INDEX As Integer = -1

        Dim Level1() As String = ordercode.Part(0).Split("-")
        ' Part(1) holds two dash groups of x-separated values: "100x200x300-40x50" gives Level1X
        ' {"100","200","300"} and Level2X {"40","50"}. Without a dash this throws
        ' IndexOutOfRangeException for every Satzart. Too few values throw only in the 710.x case
        ' that reads them.
        Dim Level1X() As String = ordercode.Part(1).Split("-")(0).Split("x")
        Dim Level2X() As String = ordercode.Part(1).Split("-")(1).Split("x")

        ' RepeatCheck is set True at the start of each pass, so the body runs exactly once.
        Dim RepeatCheck As Boolean
        Do
            RepeatCheck = True
            Select Case Satzart
                Case "160"
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                Case "350"
                Case "360"
                Case "400"
                    _INDEX = 11
                Case "450"
                    _INDEX = 21
                Case "460"
                Case "500"
                Case "550"
                Case "560"
                Case "700"
                    _INDEX = 1
                Case "710.11"
                    ' Any followed by First takes the first matching row and cannot throw on no
                    ' match, which leaves -1. 710.12 to 710.15 repeat this with the next values of
                    ' Level1X and Level2X.
                    Dim Value1 As String = Level1X(0)
                    Dim V71011 As VDI100.VDI71011 = Nothing
                    If V110(1).V71011.Any(Function(itm) itm.sArray(2) = Value1) Then
                        V71011 = V110(1).V71011.First(Function(itm) itm.sArray(2) = Value1)
                    End If
                    If V71011.IsNothing Then Exit Select
                    _INDEX = V71011.Index
                Case "710.12"
                    Dim Value2 As String = Level1X(1)
                    Dim V71012 As VDI100.VDI71012 = Nothing
                    If V110(1).V71012.Any(Function(itm) itm.sArray(2) = Value2) Then
                        V71012 = V110(1).V71012.First(Function(itm) itm.sArray(2) = Value2)
                    End If
                    If V71012.IsNothing Then Exit Select
                    _INDEX = V71012.Index
                Case "710.13"
                    Dim Value3 As String = Level1X(2)
                    Dim V71013 As VDI100.VDI71013 = Nothing
                    If V110(1).V71013.Any(Function(itm) itm.sArray(2) = Value3) Then
                        V71013 = V110(1).V71013.First(Function(itm) itm.sArray(2) = Value3)
                    End If
                    If V71013.IsNothing Then Exit Select
                    _INDEX = V71013.Index
                Case "710.14"
                    Dim Value4 As String = Level2X(0)
                    Dim V71014 As VDI100.VDI71014 = Nothing
                    If V110(1).V71014.Any(Function(itm) itm.sArray(2) = Value4) Then
                        V71014 = V110(1).V71014.First(Function(itm) itm.sArray(2) = Value4)
                    End If
                    If V71014.IsNothing Then Exit Select
                    _INDEX = V71014.Index
                Case "710.15"
                    Dim Value5 As String = Level2X(1)
                    Dim V71015 As VDI100.VDI71015 = Nothing
                    If V110(1).V71015.Any(Function(itm) itm.sArray(2) = Value5) Then
                        V71015 = V110(1).V71015.First(Function(itm) itm.sArray(2) = Value5)
                    End If
                    ' Same outcome as the other 710.x cases: with no match _INDEX stays -1.
                    If Not V71015.IsNothing Then _INDEX = V71015.Index
            End Select
        Loop Until RepeatCheck

        Return _INDEX

    End Function

#End Region

End Class
