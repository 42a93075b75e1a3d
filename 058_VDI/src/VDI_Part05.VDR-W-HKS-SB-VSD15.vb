' Builds dictionaries of named string values from an order code. Two index functions map one
' Satzart code to a numeric index, reading either the structured new-style order code or the
' legacy text parts. The W, HKS and SB value builders instead read a ready-made index row from
' V110.V800, keyed by ordercode.VDI800. Each builder passes its fourteen indexes to CopyIndexToDic
' and then appends values derived mostly from the V110 record chosen by the 700 index and that
' record's first V730 entry.
Imports CYSADEX.Business.Common
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.CrossPlatform
Imports CYSADEX.Core.Extensions
Imports VDI100.V100

Imports CYSADEX.Business.Common.IOC
Imports DRATAZO

Imports Tools.Interchange
Imports Tools.Interchange.OrderCode


Partial Public Class VDI_Part05
    Inherits VDI

    ''' <summary>
    ''' Returns the index for one Satzart of this order code, or -1 when the Satzart has no case
    ''' here or its lookup finds nothing.
    ''' </summary>
    Private Function VDIINDEX_VDR(ordercode As IOrdercodeBase, Satzart As String) As Integer

        ' The -1 default survives for every Continue Do case, and for a 700 value that matches no
        ' V700 entry.
        Dim intResult As Integer = -1
        ordercode.Part(eOrderCodePart._01).Split("-"c)
        Dim blnDo As Boolean
        Dim newOrderCode As IOrderCode = Nothing
        ' DirectCast requires a new-style order code to be a Tools.OrderCode.OrdercodeAdapter; any
        ' other type throws InvalidCastException here, before any Satzart is handled.
        If ordercode.IsNewOrderCode Then
            newOrderCode = DirectCast(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode
        End If
        ' blnDo is set True before the Select, so the body runs exactly once.
        Do
            blnDo = True
            Select Case Satzart

                ' Option 02 of part 01 picks the index: E1 gives 2, E2 gives 3, E3 gives 4, and
                ' any other presentation keeps the base value 1.
                Case "160"
                    intResult = 1
                    If ordercode.IsNewOrderCode Then
                        Select Case newOrderCode.GetPart("01").GetOption("02").CurrentSignature.Presentation
                            Case "E1"
                                intResult = 2
                            Case "E2"
                                intResult = 3
                            Case "E3"
                                intResult = 4
                        End Select
                    Else
                        ' The three legacy checks run in order, so the last matching one wins; a
                        ' part matching both E1 and E3 yields 4.
                        If ordercode.Query("E1", eOrderCodePart._01) Then intResult = 2
                        If ordercode.Query("E2", eOrderCodePart._01) Then intResult = 3
                        If ordercode.Query("E3", eOrderCodePart._01) Then intResult = 4
                    End If
                Case "200"
                    ' Continue Do jumps to the Loop Until test, which finds blnDo True and leaves
                    ' the loop, so this Satzart returns -1.
                    Continue Do
                Case "250"
                    Continue Do
                Case "260"
                    Continue Do
                Case "300"
                    intResult = 1
                    If ordercode.IsNewOrderCode Then
                        ' Option 01 of part 01 decides: V gives 2, H gives 3, and anything else
                        ' keeps 1.
                        Select Case newOrderCode.GetPart("01").GetOption("01").CurrentSignature.Presentation
                            Case "V"
                                intResult = 2
                            Case "H"
                                intResult = 3
                        End Select
                    Else
                        ' Select Case True takes the first true case, so a legacy part containing
                        ' both "-V" and "-H" gives 2.
                        Select Case True
                            Case ordercode.Part(eOrderCodePart._01).Contains("-V")
                                intResult = 2
                            Case ordercode.Part(eOrderCodePart._01).Contains("-H")
                                intResult = 3
                        End Select
                    End If
                Case "350"
                    Continue Do
                Case "360"
                    Continue Do
                ' 400 and 450 get fixed indexes (1 and 2) with no order code lookup.
                Case "400"
                    intResult = 1
                Case "450"
                    intResult = 2
                Case "460"
                    Continue Do
                Case "500"
                    Continue Do
                Case "550"
                    Continue Do
                Case "560"
                    Continue Do
                Case "700"
                    ' The V700 entry is matched by its Value against option 01 of part 02 (new
                    ' style) or the whole legacy part 02 text.
                    Dim strValue As String
                    If ordercode.IsNewOrderCode Then
                        strValue = newOrderCode.GetPart("02").GetOption("01").CurrentSignature.Presentation
                    Else
                        strValue = $"{ordercode.Part(eOrderCodePart._02)}"
                    End If
                    Dim V700 As VDI100.VDI700 = Nothing
                    ' Any and First each scan V110.V700; when several entries share the Value, the
                    ' first one's Index is used.
                    If V110.V700.Any(Function(x) x.Value = strValue) Then
                        V700 = V110.V700.First(Function(x) x.Value = strValue)
                    End If
                    If V700 IsNot Nothing Then
                        intResult = V700.Index
                    End If
                Case Else
                    Continue Do
            End Select
        Loop Until blnDo
        Return intResult

    End Function

    ''' <summary>
    ''' Values for W: index row from V800, dimensions from the first V730 entry of the 700 record,
    ''' and flags derived from the 250, 350 and 360 indexes.
    ''' </summary>
    Private Function Vars_W(ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        ' my_160, my_500, my_550 and my_560 are never assigned, so CopyIndexToDic receives 0 for
        ' them.
        Dim my_160 As Integer
        ' Unlike the HKS and SB builders, this lookup does not check V800(ordercode.VDI800) for
        ' Nothing first.
        Dim my_200 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA200)
        Dim my_250 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA250)
        Dim my_260 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA260)
        Dim my_300 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA300)
        Dim my_350 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA350)
        Dim my_360 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA360)
        Dim my_400 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA400)
        Dim my_450 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA450)
        Dim my_460 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA460)
        Dim my_500, my_550, my_560 As Integer
        Dim my_700 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA700)
        Dim my_71001 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71001)
        Dim my_71002 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71002)
        Dim dicResult = CopyIndexToDic(my_160, my_200, my_250, my_260, my_300, my_350, my_360, my_400, my_450, my_460, my_500, my_550, my_560, my_700, 0)

        Dim wertK, wertH, wertH1, wertH2, wertD, wertA, wertP As Double
        Dim intZL, intLIP, intME As Integer
        ' When my_300 is 1 or less, every dimension and flag stays 0, and K, H, D, A, P, H1, H2,
        ' ZL, LIP and ME are all written as "0".
        If my_300 > 1 Then
            wertK = CDbl(V110(my_700).V730(1).sArray(3))
            wertH = CDbl(V110(my_700).V730(1).sArray(4))
            wertD = CDbl(V110(my_700).V730(1).sArray(5))
            wertA = CDbl(V110(my_700).V730(1).sArray(6))
            ' P is K times 1.414; K = 100 gives P = 141.4.
            wertP = wertK * 1.414
            ' H2 is half of D plus 65; D = 200 gives H2 = 165.
            wertH2 = wertD / 2 + 65
            wertH1 = 3
            intZL = 0
            ' ZL is 1 only for 250 index 1, LIP only for 360 index 2, and ME only for 350 index 2.
            If my_250 = 1 Then intZL = 1
            intLIP = 0
            If my_360 = 2 Then intLIP = 1
            intME = 0
            If my_350 = 2 Then intME = 1
        End If
        Dim farbe1 As Integer = my_400
        Dim farbe2 As Integer = my_450

        ' Double.ToString uses the current culture, so 141.4 may be written as "141,4". Add throws
        ' if CopyIndexToDic already created the key.
        dicResult.Add("K", wertK.ToString)
        dicResult.Add("H", wertH.ToString)
        dicResult.Add("D", wertD.ToString)
        dicResult.Add("A", wertA.ToString)
        dicResult.Add("P", wertP.ToString)
        dicResult.Add("H1", wertH1.ToString)
        dicResult.Add("H2", wertH2.ToString)
        dicResult.Add("ZL", intZL.ToString)
        dicResult.Add("LIP", intLIP.ToString)
        dicResult.Add("ME", intME.ToString)
        dicResult.Add("FARBE1", farbe1.ToString)
        dicResult.Add("FARBE2", farbe2.ToString)

        Return dicResult
    End Function

    ''' <summary>
    ''' Values for HKS. Returns Nothing, not an empty dictionary, when no V800 row exists for
    ''' ordercode.VDI800.
    ''' </summary>
    Private Function Vars_HKS(ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        Dim my_160, my_200, my_250, my_260, my_300, my_350, my_360, my_400, my_450, my_460, my_500, my_550, my_560, my_700 As Integer
        Dim dicResult As Dictionary(Of String, String) = Nothing
        If V110.V800(ordercode.VDI800) IsNot Nothing Then
            my_160 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA160)
            my_200 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA200)
            my_250 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA250)
            my_260 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA260)
            my_300 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA300)
            my_350 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA350)
            my_360 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA360)
            my_400 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA400)
            my_450 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA450)
            my_460 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA460)
            my_500 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA500)
            my_550 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA550)
            my_560 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA560)
            my_700 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA700)
            Dim my_71001 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71001)
            Dim my_71002 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71002)
            dicResult = CopyIndexToDic(my_160, my_200, my_250, my_260, my_300, my_350, my_360, my_400, my_450, my_460, my_500, my_550, my_560, my_700, 0)

            ' B is taken from field 4 of the 700 record itself, not from its V730 entry. CInt
            ' rounds it to a whole number before it is stored as Double.
            Dim wertB As Double = CInt(V110(my_700).sArray(4))
            Dim wertD As Double = 0
            Dim wertL As Double = 0
            ' N is B divided by 33.3333, rounded by CInt. B = 500 gives 15.00002, so N = 15; B =
            ' 100 gives 3.
            Dim anzahl As Integer = CInt(wertB / 33.3333)
            ' For 300 index 2 or 3, L is 48 and D follows the 360 index in pairs, each pair using
            ' the same value. 360 indexes outside 1 to 8 leave D at 0.
            If my_300 > 1 Then
                wertL = 48
                ' Index 2 maps the pairs to 80, 100, 125 and 150. Only the first pair, with D =
                ' 80, also shortens L to 38.
                If my_300 = 2 Then
                    If my_360 = 1 OrElse my_360 = 2 Then
                        wertD = 80
                        wertL = 38
                    End If
                    If my_360 = 3 OrElse my_360 = 4 Then wertD = 100
                    If my_360 = 5 OrElse my_360 = 6 Then wertD = 125
                    If my_360 = 7 OrElse my_360 = 8 Then wertD = 150
                End If
                ' Index 3 maps the same pairs one size larger: 100, 125, 150 and 160. L stays at
                ' 48.
                If my_300 = 3 Then
                    If my_360 = 1 OrElse my_360 = 2 Then wertD = 100
                    If my_360 = 3 OrElse my_360 = 4 Then wertD = 125
                    If my_360 = 5 OrElse my_360 = 6 Then wertD = 150
                    If my_360 = 7 OrElse my_360 = 8 Then wertD = 160
                End If
            End If
            Dim intBQ As Integer = 0
            ' BQ is 1 for any 160 index above 1.
            If my_160 > 1 Then intBQ = 1
            ' Unlike the W and SB builders, HKS writes fixed colour values 1 and 2 instead of the
            ' 400 and 450 indexes.
            Dim farbe1 As Integer = 1
            Dim farbe2 As Integer = 2

            dicResult.Add("B", wertB.ToString)
            dicResult.Add("D", wertD.ToString)
            dicResult.Add("L", wertL.ToString)
            dicResult.Add("N", anzahl.ToString)
            dicResult.Add("BQ", intBQ.ToString)
            dicResult.Add("FARBE1", farbe1.ToString)
            dicResult.Add("FARBE2", farbe2.ToString)
        End If

        Return dicResult
    End Function

    ''' <summary>
    ''' Values for SB. The dictionary starts empty, so a missing V800 row returns an empty
    ''' dictionary rather than Nothing.
    ''' </summary>
    Private Function Vars_SB(ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        Dim my_160, my_200, my_250, my_260, my_300, my_350, my_360, my_400, my_450, my_460, my_500, my_550, my_560, my_700 As Integer
        ' This empty instance is replaced by the CopyIndexToDic result once the V800 row is found.
        Dim dicResult As New Dictionary(Of String, String)
        Dim wertB, wertD, wertKH As Double
        If V110.V800(ordercode.VDI800) IsNot Nothing Then
            my_160 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA160)
            my_200 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA200)
            my_250 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA250)
            my_260 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA260)
            my_300 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA300)
            my_350 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA350)
            my_360 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA360)
            my_400 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA400)
            my_450 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA450)
            my_460 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA460)
            my_700 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA700)
            Dim my_71001 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71001)
            Dim my_71002 = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71002)
            dicResult = CopyIndexToDic(my_160, my_200, my_250, my_260, my_300, my_350, my_360, my_400, my_450, my_460, my_500, my_550, my_560, my_700, 0)

            ' my_500, my_550 and my_560 are not read from V800 here and reach CopyIndexToDic as 0.
            wertB = CInt(V110(my_700).sArray(4))
            ' KH is 220 for 300 index 1, 270 for index 2, and 0 for any other index.
            If my_300 = 1 Then wertKH = 220
            If my_300 = 2 Then wertKH = 270
            ' D depends only on the 360 index, whatever the 300 index is: pairs 1-2, 3-4, 5-6 and
            ' 7-8 give 80, 100, 125 and 160.
            If my_360 = 1 OrElse my_360 = 2 Then wertD = 80
            If my_360 = 3 OrElse my_360 = 4 Then wertD = 100
            If my_360 = 5 OrElse my_360 = 6 Then wertD = 125
            If my_360 = 7 OrElse my_360 = 8 Then wertD = 160
            Dim intRQ As Integer = 0
            Dim intLQ As Integer = 0
            ' The 160 index sets the two flags: 2 sets both RQ and LQ, 3 sets only RQ, 4 sets only
            ' LQ, and any other index sets neither.
            If my_160 = 2 OrElse my_160 = 3 Then intRQ = 1
            If my_160 = 2 OrElse my_160 = 4 Then intLQ = 1
            ' FARBE1 and FARBE2 carry the 400 and 450 indexes unchanged.
            Dim farbe1 As Integer = my_400
            Dim farbe2 As Integer = my_450

            dicResult.Add("B", wertB.ToString)
            dicResult.Add("D", wertD.ToString)
            dicResult.Add("KH", wertKH.ToString)
            dicResult.Add("RQ", intRQ.ToString)
            dicResult.Add("LQ", intLQ.ToString)
            dicResult.Add("FARBE1", farbe1.ToString)
            dicResult.Add("FARBE2", farbe2.ToString)
        End If

        Return dicResult
    End Function

    ''' <summary>
    '''     VSD15 - Farbraumanzeige
    ''' </summary>
    ''' <param name="ordercode">Orderocode</param>
    ''' <remarks>Bearbeitung aller Farbraumanzeigen</remarks>
    Private Function Vars_VSD15(ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        ' The indexes here come from VDIINDEX_VSD15 rather than from a V800 row, so the Continue
        ' Do Satzarten arrive as -1.
        Dim farbe As Integer
        Dim my_160 = VDIINDEX_VSD15(ordercode, "160")
        Dim my_200 = VDIINDEX_VSD15(ordercode, "200")
        Dim my_250 = VDIINDEX_VSD15(ordercode, "250")
        Dim my_260 = VDIINDEX_VSD15(ordercode, "260")
        Dim my_300 = VDIINDEX_VSD15(ordercode, "300")
        Dim my_350 = VDIINDEX_VSD15(ordercode, "350")
        Dim my_360 = VDIINDEX_VSD15(ordercode, "360")
        Dim my_400 = VDIINDEX_VSD15(ordercode, "400")
        Dim my_450 = VDIINDEX_VSD15(ordercode, "450")
        Dim my_460 = VDIINDEX_VSD15(ordercode, "460")
        Dim my_500 = VDIINDEX_VSD15(ordercode, "500")
        Dim my_550 = VDIINDEX_VSD15(ordercode, "550")
        Dim my_560 = VDIINDEX_VSD15(ordercode, "560")
        Dim my_700 = VDIINDEX_VSD15(ordercode, "700")
        ' The same fourteen indexes go both into a single string, stored under VDIIND, and into
        ' the dictionary.
        Dim vdiIndex = CopyIndexToString(my_160, my_200, my_250, my_260, my_300, my_350, my_360, my_400, my_450, my_460, my_500, my_550, my_560, my_700, 0)
        Dim dicResult = CopyIndexToDic(my_160, my_200, my_250, my_260, my_300, my_350, my_360, my_400, my_450, my_460, my_500, my_550, my_560, my_700, 0)

        Dim wert As Double
        Dim wertK, wertH, wertHF, wertG, wertD, wertHK, wertT As Double
        ' L comes from field 8 of the 700 record. The other dimensions come from fields 3 to 7 of
        ' its first V730 entry, parsed by CDbl with the current culture.
        wert = CDbl(V110(my_700).sArray(8))
        wertK = CDbl(V110(my_700).V730(1).sArray(3))
        wertH = CDbl(V110(my_700).V730(1).sArray(4))
        wertHF = CDbl(V110(my_700).V730(1).sArray(5))
        wertG = CDbl(V110(my_700).V730(1).sArray(6))
        wertD = CDbl(V110(my_700).V730(1).sArray(7))
        ' HK is H minus HF, and T is half of what HK leaves after D; H = 300, HF = 20 and D = 200
        ' give HK = 280 and T = 40.
        wertHK = wertH - wertHF
        wertT = (wertHK - wertD) / 2
        ' FARBE copies the 450 index, which VDIINDEX_VSD15 always sets to 10.
        farbe = my_450

        dicResult.Add("L", wert.ToString)
        dicResult.Add("K", wertK.ToString)
        dicResult.Add("H", wertH.ToString)
        dicResult.Add("HF", wertHF.ToString)
        dicResult.Add("G", wertG.ToString)
        dicResult.Add("D", wertD.ToString)
        dicResult.Add("HK", wertHK.ToString)
        dicResult.Add("T", wertT.ToString)
        dicResult.Add("FARBE", farbe.ToString)
        dicResult.Add("VDIIND", vdiIndex)

        Return dicResult
    End Function

    ''' <summary>
    ''' Returns the VSD15 index for one Satzart, with -1 for Continue Do cases and for unmatched 700
    ''' values. Same single-pass loop as VDIINDEX_VDR.
    ''' </summary>
    Private Function VDIINDEX_VSD15(ordercode As IOrdercodeBase, Satzart As String) As Integer

        Dim intResult As Integer = -1
        Dim blnDo As Boolean
        Dim newOrderCode As IOrderCode = Nothing
        If ordercode.IsNewOrderCode Then
            newOrderCode = DirectCast(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode
        End If
        ' erst alle Textsatzarten sammeln, werden aber in der Oberklasse bearbeitet
        Do
            blnDo = True
            Select Case Satzart

                Case "160"
                    Dim m03 As Boolean
                    Dim m04 As Boolean
                    If ordercode.IsNewOrderCode Then
                        ' New-style codes compare SignaturKey here (D on option 01, Z0 on option
                        ' 03), whereas the other cases compare presentation text.
                        m03 = newOrderCode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey = "D"
                        m04 = newOrderCode.GetPart("01").GetOption("03").CurrentSignature.SignaturKey = "Z0"

                        ' The four combinations give 16, 17, 18 and 20, but the check after this
                        ' block then sets 16 whenever Z0 is present.
                        Select Case True
                            Case m04 AndAlso Not m03
                                intResult = 16
                            Case Not m04 AndAlso m03
                                intResult = 17
                            Case m04 AndAlso m03
                                intResult = 18
                            Case Not m04 AndAlso Not m03
                                intResult = 20
                        End Select

                        ' Net result for new-style codes: 16 with Z0, otherwise 17 with D,
                        ' otherwise 20.
                        If m04 Then intResult = 16
                    Else
                        Select Case True
                            ' Legacy codes test Z0 and D on part 01 with the same four-way table.
                            ' And evaluates both Query calls in every case.
                            Case ordercode.Query("Z0", eOrderCodePart._01) And Not ordercode.Query("D", eOrderCodePart._01)
                                intResult = 16
                            Case Not ordercode.Query("Z0", eOrderCodePart._01) And ordercode.Query("D", eOrderCodePart._01)
                                intResult = 17
                            Case ordercode.Query("Z0", eOrderCodePart._01) And ordercode.Query("D", eOrderCodePart._01)
                                intResult = 18
                            Case Not ordercode.Query("Z0", eOrderCodePart._01) And Not ordercode.Query("D", eOrderCodePart._01)
                                intResult = 20
                        End Select

                        ' Each following Z0 check sets 16 again, giving the same net result as the
                        ' new-style branch.
                        If ordercode.Query("Z0", eOrderCodePart._01) Then intResult = 16
                        If ordercode.Query("Z0", eOrderCodePart._01) Then intResult = 16
                        If ordercode.Query("Z0", eOrderCodePart._01) Then intResult = 16
                        If ordercode.Query("Z0", eOrderCodePart._01) Then intResult = 16
                    End If

                Case "200"
                    Continue Do
                Case "250"
                    Continue Do
                Case "260"
                    Continue Do
                Case "300"
                    '### Satzart 300 – Abmessungen
                    intResult = 1
                Case "350"
                    If ordercode.IsNewOrderCode Then
                        ' Option 02 of part 01 with presentation M gives 2; anything else,
                        ' including an empty presentation, gives 1.
                        Select Case newOrderCode.GetPart("01").GetOption("02").CurrentPresentation
                            Case "M"
                                intResult = 2
                            Case Else
                                intResult = 1
                        End Select
                    Else
                        ' The legacy text is searched for M anywhere in part 01, mapping to 2 or
                        ' else 1.
                        If ordercode.Query("M", eOrderCodePart._01) Then
                            intResult = 2
                        Else
                            intResult = 1
                        End If
                    End If
                Case "360"
                    Continue Do
                Case "400"
                    'Die 400 wird in 450 miterledigt, gibt es in der VSD15 nicht
                    intResult = 10 ' da Schnitzelnummer nur 10,15 und 20 haben können
                Case "450"
                    'Die 450 wird mit 400 miterledigt, gibt es in der VSD15 nicht
                    intResult = 10 ' da Schnitzelnummer nur 10,15 und 20 haben können
                Case "460"
                    Continue Do
                Case "500"
                    Continue Do
                Case "550"
                    Continue Do
                Case "560"
                    Continue Do
                Case "700"
                    Dim strValue As String
                    If ordercode.IsNewOrderCode Then
                        strValue = newOrderCode.GetPart("02").GetOption("01").CurrentSignature.Presentation
                    Else
                        strValue = $"{ordercode.Part(eOrderCodePart._02)}"
                    End If
                    ' FirstOrDefault returns Nothing when no Value matches, leaving the result at
                    ' -1. With duplicate Values, the first entry's Index wins.
                    Dim V700 As VDI100.VDI700 = V110.V700.FirstOrDefault(Function(x) x.Value = strValue)
                    If V700 IsNot Nothing Then
                        intResult = V700.Index
                    End If
                Case Else
                    Continue Do
            End Select
        Loop Until blnDo
        Return intResult

    End Function

End Class
