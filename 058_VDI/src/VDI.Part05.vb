' Maps an order code to one index per record-type code (Satzart) and then to a string dictionary
' of values. The VDIINDEX functions produce each index in one of three ways: a fixed number, a
' test on the order code's Part0, or a search of a V110 table with a matcher whose S field is set
' from the order code's Part1 text. -1 means no index. Each Vars function first resolves all
' nineteen indices through one index function. It passes the first fourteen to CopyIndexToString
' and CopyIndexToDic, then uses the 700 and 710.xx indices to read numbers from sArray(2) of V110
' entries and appends them, with derived values, under fixed keys.
Imports System.Collections.Generic
Imports System.Linq
Imports CYSADEX.Core.Extensions
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Partial Public Class VDI_Part05
    Inherits VDI

    ''' <summary>
    ''' Returns the index for one record-type code, or -1 when the code has no rule here or its
    ''' table search finds nothing.
    ''' </summary>
    Private Function VDIINDEX_QL_WFM_E(ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        Dim intReturnValue As Integer = -1



        Dim Part0A As String = ordercode.Part(eOrderCodePart.Part0)
        Dim Part0() = Part0A.Split("-")

        ' Part1 must hold a "-" or Part1(1) throws IndexOutOfRangeException, even for codes such
        ' as "400" that never use it. For example "10x20x30-40x50" gives Part1AA {"10","20","30"}
        ' and Part1BA {"40","50"}. Case 710.13 needs three x-parts before the dash and 710.15
        ' needs two after it.
        Dim Part1() = ordercode.Part(eOrderCodePart.Part1).Split("-")
        Dim Part1A = Part1(0)
        Dim Part1AA = Part1A.Split("x")
        Dim Part1B = Part1(1)
        Dim Part1BA = Part1B.Split("x")


        ' The loop body runs once. Exit Do inside a case skips to the return with -1 still set,
        ' and the Exit Do after the Select ends the single pass.
        Do While 1 = 1
            Select Case Satzart
                Case "160"
                    Dim VDI01 As New VDI_QL_WFM_V01
                    VDI01.S = String.Empty
                    ' A Part3 of "0" means no base. Otherwise leading 'S' characters are trimmed,
                    ' so "S120" becomes "Sockel mit 120 mm".
                    If ordercode.Part(eOrderCodePart.Part3) = "0" Then
                        VDI01.S = "ohne Sockel"
                    Else
                        VDI01.S = String.Format("Sockel mit {0} mm", ordercode.Part(eOrderCodePart.Part3).TrimStart("S"))
                    End If


                    Dim Key01 As VDI100.VDI060 = Nothing

                    ' Any tests with FindV060 but First selects with FindV010. If no element
                    ' satisfies FindV010, First throws InvalidOperationException instead of
                    ' leaving Key01 as Nothing.
                    If V110.V160.Any(AddressOf VDI01.FindV060) Then
                        Key01 = V110.V160.First(AddressOf VDI01.FindV010)
                    End If


                    ' Key01 is still Nothing only when Any found no match, and leaving here
                    ' returns -1.
                    If Key01.IsNothing Then
                        Exit Do
                    End If


                    intReturnValue = Key01.Index

                Case "200"
                    ' Select Case True takes the first Query that returns True, so "3" outranks
                    ' "2L" and "2R". Those give 4, 2 and 3, and no match gives 1.
                    Select Case True
                        Case ordercode.Query("3", eOrderCodePart.Part0)
                            intReturnValue = 4
                        Case ordercode.Query("2L", eOrderCodePart.Part0)
                            intReturnValue = 2
                        Case ordercode.Query("2R", eOrderCodePart.Part0)
                            intReturnValue = 3
                        Case Else
                            intReturnValue = 1
                    End Select

                ' Empty cases keep -1.
                Case "250"

                Case "260"

                Case "300"

                Case "350"

                Case "360"

                ' Fixed indices that do not depend on the order code.
                Case "400"
                    intReturnValue = 1

                Case "450"
                    intReturnValue = 2

                Case "460"

                Case "500"

                Case "550"

                Case "560"

                Case "700"
                    intReturnValue = 1

                ' Each 710.xx case searches the table in V110(1), whatever case 700 returns.
                ' Because 700 always gives 1 here, this is the same entry that V110(Index700)
                ' reads.
                Case "710.11"
                    Dim VDI04 As New VDI_QL_WFM_V04
                    VDI04.S = Part1AA(0)
                    Dim Key01 As VDI100.VDI71011 = Nothing
                    If V110(1).V71011.Any(AddressOf VDI04.FindV010) Then
                        Key01 = V110(1).V71011.First(AddressOf VDI04.FindV020)
                    End If
                    If Key01.IsNothing Then
                        Exit Do
                    End If
                    intReturnValue = Key01.Index

                ' Uses the second x-part before the dash.
                Case "710.12"
                    Dim VDI05 As New VDI_QL_WFM_V05
                    VDI05.S = Part1AA(1)
                    Dim Key01 As VDI100.VDI71012 = Nothing
                    If V110(1).V71012.Any(AddressOf VDI05.FindV010) Then
                        Key01 = V110(1).V71012.First(AddressOf VDI05.FindV020)
                    End If
                    If Key01.IsNothing Then
                        Exit Do
                    End If
                    intReturnValue = Key01.Index

                ' Uses the third x-part before the dash.
                Case "710.13"
                    Dim VDI06 As New VDI_QL_WFM_V06
                    VDI06.S = Part1AA(2)
                    Dim Key01 As VDI100.VDI71013 = Nothing
                    If V110(1).V71013.Any(AddressOf VDI06.FindV010) Then
                        Key01 = V110(1).V71013.First(AddressOf VDI06.FindV020)
                    End If
                    If Key01.IsNothing Then
                        Exit Do
                    End If
                    intReturnValue = Key01.Index

                ' Uses the first x-part after the dash.
                Case "710.14"
                    Dim VDI07 As New VDI_QL_WFM_V07
                    VDI07.S = Part1BA(0)
                    Dim Key01 As VDI100.VDI71014 = Nothing
                    If V110(1).V71014.Any(AddressOf VDI07.FindV010) Then
                        Key01 = V110(1).V71014.First(AddressOf VDI07.FindV020)
                    End If
                    If Key01.IsNothing Then
                        Exit Do
                    End If
                    intReturnValue = Key01.Index

                ' Uses the second x-part after the dash.
                Case "710.15"
                    Dim VDI08 As New VDI_QL_WFM_V08
                    VDI08.S = Part1BA(1)
                    Dim Key01 As VDI100.VDI71015 = Nothing
                    If V110(1).V71015.Any(AddressOf VDI08.FindV010) Then
                        Key01 = V110(1).V71015.First(AddressOf VDI08.FindV020)
                    End If
                    If Key01.IsNothing Then
                        Exit Do
                    End If
                    intReturnValue = Key01.Index

            End Select


            Exit Do
        Loop

        Return intReturnValue
    End Function


    ''' <summary>
    ''' Builds the value dictionary for QL_WFT_E order codes. Every index is resolved before any
    ''' table is read.
    ''' </summary>
    Private Function Vars_QL_WFT_E(ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        Dim Index160 As Integer = VDIINDEX_QL_WFT_E(ordercode, "160")
        Dim Index200 As Integer = VDIINDEX_QL_WFT_E(ordercode, "200")
        Dim Index250 As Integer = VDIINDEX_QL_WFT_E(ordercode, "250")
        Dim Index260 As Integer = VDIINDEX_QL_WFT_E(ordercode, "260")
        Dim Index300 As Integer = VDIINDEX_QL_WFT_E(ordercode, "300")
        Dim Index350 As Integer = VDIINDEX_QL_WFT_E(ordercode, "350")
        Dim Index360 As Integer = VDIINDEX_QL_WFT_E(ordercode, "360")
        Dim Index400 As Integer = VDIINDEX_QL_WFT_E(ordercode, "400")
        Dim Index450 As Integer = VDIINDEX_QL_WFT_E(ordercode, "450")
        Dim Index460 As Integer = VDIINDEX_QL_WFT_E(ordercode, "460")
        Dim Index500 As Integer = VDIINDEX_QL_WFT_E(ordercode, "500")
        Dim Index550 As Integer = VDIINDEX_QL_WFT_E(ordercode, "550")
        Dim Index560 As Integer = VDIINDEX_QL_WFT_E(ordercode, "560")
        Dim Index700 As Integer = VDIINDEX_QL_WFT_E(ordercode, "700")

        Dim Index710_11 As Integer = VDIINDEX_QL_WFT_E(ordercode, "710.11")
        Dim Index710_12 As Integer = VDIINDEX_QL_WFT_E(ordercode, "710.12")
        Dim Index710_13 As Integer = VDIINDEX_QL_WFT_E(ordercode, "710.13")
        Dim Index710_14 As Integer = VDIINDEX_QL_WFT_E(ordercode, "710.14")
        Dim Index710_15 As Integer = VDIINDEX_QL_WFT_E(ordercode, "710.15")
        ' Only the fourteen record-type indices go to the copy helpers. The 710.xx indices are
        ' used solely for the dimension lookups below.
        Dim VDIIND = CopyIndexToString(Index160, Index200, Index250, Index260, Index300, Index350, Index360, Index400, Index450, Index460, Index500, Index550, Index560, Index700)
        Dim ReturnValue As Dictionary(Of String, String) = CopyIndexToDic(Index160, Index200, Index250, Index260, Index300, Index350, Index360, Index400, Index450, Index460, Index500, Index550, Index560, Index700)

        ' VDIINDEX_QL_WFT_E always returns 1 for 700, so all reads come from V110(1), the entry
        ' its 710.xx searches scanned. sArray(2) must convert to Double under the current culture,
        ' or CType throws InvalidCastException.
        Dim BL As Double = CType(V110(Index700).V71011(Index710_11).sArray(2), Double)
        Dim BH As Double = CType(V110(Index700).V71012(Index710_12).sArray(2), Double)
        Dim BT As Double = CType(V110(Index700).V71013(Index710_13).sArray(2), Double)
        Dim B As Double = CType(V110(Index700).V71014(Index710_14).sArray(2), Double)
        Dim A As Double = CType(V110(Index700).V71015(Index710_15).sArray(2), Double)
        Dim H As Double = 100
        ' D is half of A, for example A 80 gives D 40.
        Dim D As Double = CDbl(A / 2)

        ' Index400 is always 1 from VDIINDEX_QL_WFT_E, so FARBE1 is "11" and FARBE2 is "21".
        Dim C1 As Integer = Index400 + 10
        Dim C2 As Integer = Index400 + 20


        ' Dictionary.Add throws ArgumentException on a key already present, so none of these keys
        ' may come back from CopyIndexToDic. Double.ToString uses the current culture, so 40.5 may
        ' be written "40,5".
        ReturnValue.Add("BL", BL.ToString)
        ReturnValue.Add("BH", BH.ToString)
        ReturnValue.Add("BT", BT.ToString)
        ReturnValue.Add("B", B.ToString)
        ReturnValue.Add("A", A.ToString)
        ReturnValue.Add("H", H.ToString)
        ReturnValue.Add("D", D.ToString)
        ReturnValue.Add("FARBE1", C1.ToString)
        ReturnValue.Add("FARBE2", C2.ToString)
        ReturnValue.Add("VDIIND", VDIIND)

        Return ReturnValue
    End Function
    ''' <summary>
    ''' Works like VDIINDEX_QL_WFM_E, except that 160 and 200 yield -1 and the 710.xx searches use
    ''' the VDI_QL_WFT_E matcher classes.
    ''' </summary>
    Private Function VDIINDEX_QL_WFT_E(ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        Dim intReturnValue As Integer = -1
        Dim Part0A As String = ordercode.Part(eOrderCodePart.Part0)
        Dim Part0() = Part0A.Split("-")
        Dim Part1A = ordercode.Part(eOrderCodePart.Part1)
        Dim Part1() = Part1A.Split("-")
        Dim Part1AX = Part1(0)
        Dim Part1AA = Part1AX.Split("x")
        Dim Part1BX = Part1(1)
        Dim Part1BA = Part1BX.Split("x")


        Do While 1 = 1
            Select Case Satzart
                ' Every empty case, including 160 and 200, leaves -1.
                Case "160"
                Case "200"
                Case "250"
                Case "260"
                Case "300"
                Case "350"
                Case "360"
                Case "400"
                    intReturnValue = 1
                Case "450"
                    intReturnValue = 2
                Case "460"
                Case "500"
                Case "550"
                Case "560"
                Case "700"
                    intReturnValue = 1
                ' Same pattern for each 710.xx case: set S from one x-part, check with FindV010,
                ' then take the first FindV020 match from V110(1).
                Case "710.11"
                    Dim VDI04 As New VDI_QL_WFT_E_V04
                    VDI04.S = Part1AA(0)
                    Dim Key01 As VDI100.VDI71011 = Nothing
                    If V110(1).V71011.Any(AddressOf VDI04.FindV010) Then
                        Key01 = V110(1).V71011.First(AddressOf VDI04.FindV020)
                    End If
                    If Key01.IsNothing Then
                        Exit Do
                    End If
                    intReturnValue = Key01.Index
                Case "710.12"
                    Dim VDI05 As New VDI_QL_WFT_E_V05
                    VDI05.S = Part1AA(1)
                    Dim Key01 As VDI100.VDI71012 = Nothing
                    If V110(1).V71012.Any(AddressOf VDI05.FindV010) Then
                        Key01 = V110(1).V71012.First(AddressOf VDI05.FindV020)
                    End If
                    If Key01.IsNothing Then
                        Exit Do
                    End If
                    intReturnValue = Key01.Index
                Case "710.13"
                    Dim VDI06 As New VDI_QL_WFT_E_V06
                    VDI06.S = Part1AA(2)
                    Dim Key01 As VDI100.VDI71013 = Nothing
                    If V110(1).V71013.Any(AddressOf VDI06.FindV010) Then
                        Key01 = V110(1).V71013.First(AddressOf VDI06.FindV020)
                    End If
                    If Key01.IsNothing Then
                        Exit Do
                    End If
                    intReturnValue = Key01.Index
                Case "710.14"
                    Dim VDI07 As New VDI_QL_WFT_E_V07
                    VDI07.S = Part1BA(0)
                    Dim Key01 As VDI100.VDI71014 = Nothing
                    If V110(1).V71014.Any(AddressOf VDI07.FindV010) Then
                        Key01 = V110(1).V71014.First(AddressOf VDI07.FindV020)
                    End If
                    If Key01.IsNothing Then
                        Exit Do
                    End If
                    intReturnValue = Key01.Index
                Case "710.15"
                    Dim VDI08 As New VDI_QL_WFT_E_V08
                    VDI08.S = Part1BA(1)
                    Dim Key01 As VDI100.VDI71015 = Nothing
                    If V110(1).V71015.Any(AddressOf VDI08.FindV010) Then
                        Key01 = V110(1).V71015.First(AddressOf VDI08.FindV020)
                    End If
                    If Key01.IsNothing Then
                        Exit Do
                    End If
                    intReturnValue = Key01.Index
            End Select
            ' Ends the single pass. A case that exited early has already skipped its assignment.
            Exit Do
        Loop
        Return intReturnValue
    End Function
    ''' <summary>
    ''' Builds the value dictionary for QL_WFT_RO order codes with the same indices and copy helpers
    ''' as Vars_QL_WFT_E. It reads only four of the 710 tables.
    ''' </summary>
    Private Function Vars_QL_WFT_RO(ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        Dim Index160 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "160")
        Dim Index200 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "200")
        Dim Index250 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "250")
        Dim Index260 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "260")
        Dim Index300 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "300")
        Dim Index350 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "350")
        Dim Index360 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "360")
        Dim Index400 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "400")
        Dim Index450 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "450")
        Dim Index460 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "460")
        Dim Index500 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "500")
        Dim Index550 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "550")
        Dim Index560 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "560")
        Dim Index700 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "700")
        Dim Index710_11 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "710.11")
        Dim Index710_12 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "710.12")
        Dim Index710_13 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "710.13")
        Dim Index710_14 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "710.14")
        Dim Index710_15 As Integer = VDIINDEX_QL_WFT_RO(ordercode, "710.15")
        Dim VDIIND = CopyIndexToString(Index160, Index200, Index250, Index260, Index300, Index350, Index360, Index400, Index450, Index460, Index500, Index550, Index560, Index700)
        Dim ReturnValue As Dictionary(Of String, String) = CopyIndexToDic(Index160, Index200, Index250, Index260, Index300, Index350, Index360, Index400, Index450, Index460, Index500, Index550, Index560, Index700)

        ' The V110 entry read here is whatever Index700 VDIINDEX_QL_WFT_RO returns.
        Dim BL As Double = CType(V110(Index700).V71011(Index710_11).sArray(2), Double)
        Dim BH As Double = CType(V110(Index700).V71012(Index710_12).sArray(2), Double)
        Dim BT As Double = CType(V110(Index700).V71013(Index710_13).sArray(2), Double)
        Dim BN As Double = CType(V110(Index700).V71014(Index710_14).sArray(2), Double)

        ' D is BN minus 2, for example BN 25 gives D 23.
        Dim D As Double = BN - 2
        Dim H As Double = 50

        ' H is 50 unless the matched 710.14 index is above 1. Index 1 gives 50 and index 2 gives
        ' 60.
        If Index710_14 > 1 Then
            H = 60
        End If

        ' Offsets from Index400, for example Index400 1 gives FARBE1 "11" and FARBE2 "21".
        Dim C1 As Integer = Index400 + 10
        Dim C2 As Integer = Index400 + 20

        ReturnValue.Add("BL", BL.ToString)

        ReturnValue.Add("BH", BH.ToString)
        ReturnValue.Add("BT", BT.ToString)
        ' BN is stored under the key "DN", not "BN".
        ReturnValue.Add("DN", BN.ToString)
        ReturnValue.Add("D", D.ToString)
        ReturnValue.Add("H", H.ToString)

        ReturnValue.Add("FARBE1", C1.ToString)
        ReturnValue.Add("FARBE2", C2.ToString)
        ReturnValue.Add("VDIIND", VDIIND)

        Return ReturnValue
    End Function
End Class
