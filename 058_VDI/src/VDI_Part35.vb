' Builds, for each product series, a dictionary of named string values (dimensions, index values
' and an index string) from an order code and, for some series, from records in the inherited V110
' object. TryGetVariables upper-cases the series name and passes control to one builder function,
' which fills it in through the ByRef argument. Each builder first sets a group of integer index
' values, either read from a V800 record or worked out from the order code's parts and options. It
' passes them to CopyIndexToString and CopyIndexToDic to get the VDIIND string and a starting
' dictionary. It then derives sizes from those indexes and adds them under fixed keys.
Imports CYSADEX.Core.CrossPlatform
Imports CYSADEX.Core.Session
Imports CYSADEX.Core.Log
Imports CYSADEX.Core.Config
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Extensions

Imports Tools.Math

Imports CYSADEX.Data
Imports CYSADEX.Business.Product

Imports VDI100

Partial Public Class VDI_Part35
    Inherits VDI

#Region "Vars Funktionen"

    ''' <summary>
    ''' Returns True when the series is recognised, and the dictionary is whatever the chosen
    ''' builder returns. An unknown series gives False and sets variables to Nothing, so callers
    ''' should test the result before using the dictionary.
    ''' </summary>
    Protected Function TryGetVariables(ordercode As IOrderCode, vdi800 As String, ByRef variables As Dictionary(Of String, String)) As Boolean

        Dim returnvalue As Boolean = True

        ' The upper-case conversion makes the series match case-insensitive, so "tvm-vari-2014"
        ' reaches the same builder as "TVM-VARI-2014".
        Select Case ordercode.Serie.ToUpperInvariant()
            ' Silenzio series take the D-variant builder only when the signature key of part 01,
            ' option 01 is exactly "D"; any other key takes the plain builder. Both variants are
            ' passed V110 as well as the order code.
            Case "TA-SILENZIO-2014", "TA-SILENZIO"	    : If (ordercode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey = "D") Then
													        variables = Vars_TASilenzio_D(V110, ordercode)
												        Else
													        variables = Vars_TASilenzio(V110, ordercode)
												        End If
            Case "TZ-SILENZIO-2014", "TZ-SILENZIO"	    : If (ordercode.GetPart("01").GetOption("01").CurrentSignature.SignaturKey = "D") Then
                                                            variables = Vars_TZSilenzio_D(V110, ordercode)
												        Else
													        variables = Vars_TZSilenzio(V110, ordercode)
												        End If
            ' Several series share one builder. For example, TVJ and TVT both go to Vars_TVJEasy,
            ' and RN and RN-EX both go to Vars_RN.
            Case "LVC-VARI-2014" 						: variables = Vars_LVC(ordercode)
            Case "TVJ-VARI-2014", "TVT-VARI-2014"       : variables = Vars_TVJEasy(ordercode)
            ' TVRK-LAB is handled by the same builder as TVRK-VARI, while TVLK-LAB gets its own
            ' builder, Vars_TVLKLab.
            Case "TVRK-VARI-2014", "TVRK-LAB-2014"	    : variables = Vars_TVRK(ordercode, vdi800)
            Case "TVLK-VARI-2014"				        : variables = Vars_TVLK(ordercode, vdi800)
            Case "TVLK-LAB-2014"			            : variables = Vars_TVLKLab(ordercode, vdi800)
            Case "TVM-VARI-2014"				        : variables = Vars_TVM(ordercode, vdi800)
            Case "TVE-VARI-2014"				        : variables = Vars_TVE(ordercode, vdi800)
            Case "RN-2014", "RN-EX-2014"				: variables = Vars_RN(ordercode)
            Case "VFL-2014"							    : variables = Vars_VFL(ordercode)
            Case "EN-2014"							    : variables = Vars_EN(ordercode, vdi800)
            Case "VFC-VARI-2014"						: variables = Vars_VFC(ordercode, vdi800)
            Case "VFR-VARI-2014"						: variables = Vars_VFR(ordercode, vdi800)
            Case "VME-VARI-2014"						: variables = Vars_VME(ordercode, vdi800)
            Case "VMR-VARI-2014"						: variables = Vars_VMR(ordercode, vdi800)
            Case "AK-2014"							    : variables = Vars_AK(ordercode, vdi800)
            Case "AKK-2014"							    : variables = Vars_AKK(ordercode, vdi800)
            Case "JZ-2014"							    : variables = Vars_JZ(ordercode, vdi800)
            Case "JZ-AL-2014"						    : variables = Vars_JZ_AL(ordercode, vdi800)
            Case "JZ-HL-2014"						    : variables = Vars_JZ_HL(ordercode, vdi800)
            Case "JZ-HL-AL-2014"				        : variables = Vars_JZ_HL_AL(ordercode, vdi800)
            Case "JZ-LL-2014"						    : variables = Vars_JZ_LL(ordercode, vdi800)
            Case "JZ-LL-AL-2014"				        : variables = Vars_JZ_LL_AL(ordercode, vdi800)
            Case Else
                returnvalue = False
                variables = Nothing
        End Select

        Return returnvalue

    End Function

    ''' <summary>
    ''' Looks up the V800 record whose S00 equals vdi800 and whose S28 compares greater than "00" as
    ''' a string. It returns Nothing when there is no such record, so callers must allow for a
    ''' missing dictionary.
    ''' </summary>
    Private Function Vars_TVRKLab(orderCode As IOrderCode, vdi800 As String) As Dictionary(Of String, String)

        ' p is fixed at 1, so the p > 1 block below never runs here. DG and MED therefore stay 0.
        Dim p As Integer = 1

        ' The local names do not all match the record types they are read from. For example, A310
        ' is read from SA300, A360 from SA350 and A710 from SA71001.
        Dim A200, A250, A260, A310, A360, A370, A400, A450, A461, A500, A551, A561, A700, A710, A760 As Integer

        Dim entry As VDI800 = Nothing

        ' S28 is compared as a string, so "01" passes and "00" does not. First takes the first
        ' matching record in collection order.
        If V110.V800.Any(Function(x) x.S00 = vdi800 AndAlso x.S28 > "00") Then
            entry = V110.V800.First(Function(x) x.S00 = vdi800 AndAlso x.S28 > "00")
        Else
            Return Nothing
        End If

        A200 = entry(eSatzart.SA200)
        A250 = entry(eSatzart.SA250)
        A260 = entry(eSatzart.SA260)
        A310 = entry(eSatzart.SA300)
        A360 = entry(eSatzart.SA350)
        A370 = entry(eSatzart.SA360)
        A400 = entry(eSatzart.SA400)
        A450 = entry(eSatzart.SA450)
        A461 = entry(eSatzart.SA460)
        A500 = entry(eSatzart.SA500)
        A551 = entry(eSatzart.SA550)
        A561 = entry(eSatzart.SA560)
        A700 = entry(eSatzart.SA700)
        A710 = entry(eSatzart.SA71001)
        A760 = entry(eSatzart.SA760)

        ' The index string and the starting dictionary are built from the same thirteen values in
        ' the same order.
        Dim VDIIND As String = CopyIndexToString(p, A200, A250, A260, A310, A360, A370, A400, A450, A461, A500, A551, A561, A700)

        Dim vars As Dictionary(Of String, String) = CopyIndexToDic(p, A200, A250, A260, A310, A360, A370, A400, A450, A461, A500, A551, A561, A700)

        Dim B As Double
        Dim DLS, RO, DF, S, MED, DG, LP As Double
        Dim N As Integer

        Dim Z5 As Integer = 1

        ' The nominal size B is the seventh field of the V110 record chosen by A700. CDbl throws
        ' if that text is not numeric.
        B = CDbl(V110(A700).sArray(6))

        DLS = 394

        MED = 0

        ' Only A310 = 2 raises DLS to 400 and reads RO, DF, S and N from the first V730 entry.
        ' With any other A310 these four values are written out as 0.
        If A310 = 2 Then
            DLS = 400
            RO = CDbl(V110(A700).V730(1).sArray(4))
            DF = CDbl(V110(A700).V730(1).sArray(5))
            S = CDbl(V110(A700).V730(1).sArray(6))
            N = CInt(V110(A700).V730(1).sArray(7))
        End If

        ' This check runs after the A310 step, so both add up. For example, A310 = 2 and B = 315
        ' give DLS = 600.
        If (B > 300) Then DLS = DLS + 200

        ' Z5 is 1, so LP is DLS + B. For example, the base 394 with B = 250 gives LP = 644.
        LP = DLS + B * Z5

        ' The count p selects the value of MED: 2 gives 500, 3 gives 1000 and 4 gives 1500.
        If p > 1 Then
            DG = CDbl(V110(A700).V730(1).sArray(3))
            MED = 500
            If p = 3 Then MED = 1000
            If p = 4 Then MED = 1500
        End If

        ' Dictionary.Add throws if CopyIndexToDic already placed one of these keys.
        ' Double.ToString uses the current culture, so a fractional value can appear with a comma
        ' as the decimal separator.
        vars.Add("DN", B.ToString())
        vars.Add("L", DLS.ToString())
        vars.Add("DLK", RO.ToString())
        vars.Add("DF", DF.ToString())
        vars.Add("S", S.ToString())
        vars.Add("N", N.ToString())
        vars.Add("LC", MED.ToString())
        vars.Add("DG", DG.ToString())
        vars.Add("LP", LP.ToString())
        vars.Add("VDIIND", VDIIND)

        Return vars
    End Function

    ''' <summary>
    ''' Unlike Vars_TVRKLab, this builder reads the record directly by key through
    ''' V110.V800(vdi800), with no S28 filter and no Nothing return. The lookup is repeated for each
    ''' index.
    ''' </summary>
    Private Function Vars_TVLKLab(orderCode As IOrderCode, vdi800 As String) As Dictionary(Of String, String)

        Dim p As Integer = 1

        Dim A200, A250, A260, A310, A360, A370, A400, A450, A461, A500, A551, A561, A700, A710, A760 As Integer


        A200 = V110.V800(vdi800)(eSatzart.SA200)
        A250 = V110.V800(vdi800)(eSatzart.SA250)
        A260 = V110.V800(vdi800)(eSatzart.SA260)
        A310 = V110.V800(vdi800)(eSatzart.SA300)
        A360 = V110.V800(vdi800)(eSatzart.SA350)
        A370 = V110.V800(vdi800)(eSatzart.SA360)
        A400 = V110.V800(vdi800)(eSatzart.SA400)
        A450 = V110.V800(vdi800)(eSatzart.SA450)
        A461 = V110.V800(vdi800)(eSatzart.SA460)

        A500 = V110.V800(vdi800)(eSatzart.SA500)
        A551 = V110.V800(vdi800)(eSatzart.SA550)

        A561 = V110.V800(vdi800)(eSatzart.SA560)
        A700 = V110.V800(vdi800)(eSatzart.SA700)
        A710 = V110.V800(vdi800)(eSatzart.SA71001)
        A760 = V110.V800(vdi800)(eSatzart.SA760)

        Dim VDIIND As String = CopyIndexToString(p, A200, A250, A260, A310, A360, A370, A400, A450, A461, A500, A551, A561, A700)

        Dim vars As Dictionary(Of String, String) = CopyIndexToDic(p, A200, A250, A260, A310, A360, A370, A400, A450, A461, A500, A551, A561, A700)

        Dim DN, L, STK, LK, DF, S, LC, DG, LP As Double
        Dim N As Integer

        Dim Z5 As Integer = 1

        DN = CDbl(V110(A700).sArray(6))

        ' The base length here is 392, compared with 394 in the TVRK builder.
        L = 392
        LC = 0
        STK = 0
        ' STK depends on A400: 2 or 4 give 100, 3 or 5 give 160, and any other value leaves 0.
        If A400 = 2 Or A400 = 4 Then
            STK = 100
        End If
        If A400 = 3 Or A400 = 5 Then
            STK = 160
        End If

        ' Same rule as the TVRK builder: only A310 = 2 sets L to 400 and reads the four V730
        ' values.
        If A310 = 2 Then
            L = 400
            LK = CDbl(V110(A700).V730(1).sArray(4))
            DF = CDbl(V110(A700).V730(1).sArray(5))
            S = CDbl(V110(A700).V730(1).sArray(6))
            N = CInt(V110(A700).V730(1).sArray(7))
        End If

        ' There is no B > 300 adjustment here. For example, A310 = 2 and DN = 200 give LP = 600.
        LP = L + DN * Z5


        If p > 1 Then
            DG = CDbl(V110(A700).V730(1).sArray(3))
            LC = 500
            If p = 3 Then LC = 1000
            If p = 4 Then LC = 1500
        End If

        ' The LK value is written under the key "DLK", the same key the TVRK builder uses for RO.
        vars.Add("DN", DN.ToString())
        vars.Add("L", L.ToString())
        vars.Add("STK", STK.ToString())
        vars.Add("DLK", LK.ToString())
        vars.Add("DF", DF.ToString())
        vars.Add("S", S.ToString())
        vars.Add("LC", LC.ToString())
        vars.Add("DG", DG.ToString())
        vars.Add("LP", LP.ToString())
        vars.Add("N", N.ToString())
        vars.Add("VDIIND", VDIIND)

        Return vars

    End Function

    ''' <summary>
    ''' All index values come from the order code here rather than from a V800 record. Indexes that
    ''' are never assigned, such as A160, are passed on as 0.
    ''' </summary>
    Private Function Vars_JZ(ordercode As IOrderCode, Vdi800 As String) As Dictionary(Of String, String)

        Dim RalFarbe As String = String.Empty

        Dim A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A550, A560, A700 As Integer
        Dim B, H, D As Double
        Dim C1 As Integer

        ' A200 is 2 when the presentation of part 01, option 02 equals "A2", and 1 otherwise.
        A200 = CInt(VBLang.IIf(ordercode.GetPart("01").GetOption("02").CurrentPresentation.Equals("A2"), 2, 1))

        A250 = 1

        ' VDIC1 and VDIC2 are the integer signature values of part 02, options 01 and 02. They
        ' only decide A400 and are not written to the dictionary.
        Dim VDIC1 As Integer = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Integer)()
        Dim VDIC2 As Integer = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Integer)()

        ' A400 records which sizes pass their limits. Width over 2000 with height 1999 or more
        ' gives 4, only height gives 3, only width gives 2, and neither gives 1. For example,
        ' VDIC1 = 2500 and VDIC2 = 1000 give 2.
        If (VDIC1 > 2000) And (VDIC2 >= 1999) Then
            A400 = 4
        ElseIf (VDIC2 >= 1999) Then
            A400 = 3
        ElseIf (VDIC1 > 2000) Then
            A400 = 2
        Else
            A400 = 1
        End If

        ' A700 copies A400 so that the size split below follows the same case, and it is also
        ' passed into the index.
        A700 = A400

        Dim VDIIND As String = CopyIndexToString(A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A550, A560, A700)

        Dim vars = CopyIndexToDic(A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A550, A560, A700)

        ' Width and height are the text before the first "x" in each presentation, or the whole
        ' text if there is no "x". CInt rounds a fractional value.
        B = CInt(ordercode.GetPart("02").GetOption("01").CurrentPresentation.Split(CType("x", Char))(0))
        H = CInt(ordercode.GetPart("02").GetOption("02").CurrentPresentation.Split(CType("x", Char))(0))

        ' For the width-split cases the width loses 150 and is halved. For example, 2400 becomes
        ' 1125.
        If (A700 = 2) Or (A700 = 4) Then
            B = (B - 150) / 2
        End If

        ' For the height-split cases the height loses 76 and is halved. For example, 2000 becomes
        ' 962.
        If (A700 = 3) Or (A700 = 4) Then
            H = (H - 76) / 2
        End If

        ' The checks run in rising order and each later match overwrites D, so X is the step for
        ' the largest threshold reached. For example, H = 962 gives 420.
        D = 90

        If (H >= 675) Then
        D = 255
        End If

        If (H >= 840) Then
        D = 420
        End If

        If (H >= 1170) Then
        D = 585
        End If

        If (H >= 1500) Then
        D = 750
        End If

        If (H >= 1830) Then
        D = 915
        End If


        ' A250 is always 1 here, so FARBE1 is always "31".
        C1 = A250 + 30

        vars.Add("B", B.ToString())
        vars.Add("H", H.ToString())
        vars.Add("X", D.ToString())
        vars.Add("FARBE1", C1.ToString())
        vars.Add("VDIIND", VDIIND)
        ' RALFarbe is never assigned in this builder, so the key always holds an empty string.
        vars.Add("RALFarbe", RalFarbe)

        Return vars

    End Function

    ''' <summary>
    ''' All index values are fixed, so VDIIND never depends on the order. Width and height come from
    ''' part 1 by option position 0 and 1 and are parsed whole with CDbl, with no "x" split.
    ''' </summary>
    Private Function Vars_JZ_AL(ordercode As IOrderCode, vdi800 As String) As Dictionary(Of String, String)

        Dim RalFarbe As String = String.Empty

        Dim A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A550, A560, A700 As Integer
        Dim B, H, D As Double
        Dim C1 As Integer

        A200 = 1
        A250 = 1
        A700 = 1

        Dim VDIIND As String = CopyIndexToString(A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A550, A560, A700)

        Dim vars As Dictionary(Of String, String) = CopyIndexToDic(A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A550, A560, A700)

        B = CDbl(ordercode.GetPart(1).GetOption(0).CurrentPresentation)
        H = CDbl(ordercode.GetPart(1).GetOption(1).CurrentPresentation)

        ' X is 50, or 250 when H is strictly greater than 375. For example, H = 375 still gives
        ' 50.
        D = 50

        If (H > 375) Then D = 250

        C1 = A250 + 30

        vars.Add("B", B.ToString())
        vars.Add("H", H.ToString())
        vars.Add("X", D.ToString())
        vars.Add("FARBE1", C1.ToString())
        vars.Add("VDIIND", VDIIND)
        vars.Add("RALFarbe", RalFarbe)

        Return vars
    End Function

    ''' <summary>
    ''' Uses the same A200 and A400 rules as Vars_JZ. Width and height are read by part and option
    ''' position and parsed whole with CDbl.
    ''' </summary>
    Private Function Vars_JZ_HL(ordercode As IOrderCode, vdi800 As String) As Dictionary(Of String, String)

        Dim RalFarbe As String = String.Empty

        Dim A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A550, A560, A700 As Integer
        Dim B, H, D As Double
        Dim C1 As Integer

        A200 = CInt(VBLang.IIf(ordercode.GetPart("01").GetOption("02").CurrentPresentation.Equals("A2"), 2, 1))

        A250 = 1

        Dim VDIC1 As Integer = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Integer)()
        Dim VDIC2 As Integer = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Integer)()

        If (VDIC1 > 2000) And (VDIC2 >= 1999) Then
            A400 = 4
        ElseIf (VDIC2 >= 1999) Then
            A400 = 3
        ElseIf (VDIC1 > 2000) Then
            A400 = 2
        Else
            A400 = 1
        End If

        A700 = A400

        Dim VDIIND As String = CopyIndexToString(A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A550, A560, A700)

        Dim vars As Dictionary(Of String, String) = CopyIndexToDic(A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A550, A560, A700)

        B = CDbl(ordercode.GetPart(1).GetOption(0).CurrentPresentation)
        H = CDbl(ordercode.GetPart(1).GetOption(1).CurrentPresentation)

        If (A700 = 2) Or (A700 = 4) Then
            B = (B - 150) / 2
        End If

        If (A700 = 3) Or (A700 = 4) Then
            H = (H - 76) / 2
        End If

        ' Same step table as Vars_JZ. Later matches overwrite D, so for example H = 1600 after any
        ' halving gives 750.
        D = 90

        If (H >= 675) Then D = 255
        If (H >= 840) Then D = 420
        If (H >= 1170) Then D = 585
        If (H >= 1500) Then D = 750
        If (H >= 1830) Then D = 915

        C1 = A250 + 30

        vars.Add("B", B.ToString())
        vars.Add("H", H.ToString())
        vars.Add("X", D.ToString())
        vars.Add("FARBE1", C1.ToString())
        vars.Add("VDIIND", VDIIND)
        vars.Add("RALFarbe", RalFarbe)

        Return vars
    End Function

    ''' <summary>
    ''' Same fixed indexes and X rule as Vars_JZ_AL: 50, or 250 above a height of 375.
    ''' </summary>
    Private Function Vars_JZ_HL_AL(ordercode As IOrderCode, vdi800 As String) As Dictionary(Of String, String)

        Dim RalFarbe As String = String.Empty

        Dim A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A550, A560, A700 As Integer
        Dim B, H, D As Double
        Dim C1 As Integer

        A200 = 1

        A250 = 1

        A700 = 1

        Dim VDIIND As String = CopyIndexToString(A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A550, A560, A700)

        Dim vars As Dictionary(Of String, String) = CopyIndexToDic(A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A550, A560, A700)
        A700 = 1

        B = CDbl(ordercode.GetPart(1).GetOption(0).CurrentPresentation)
        H = CDbl(ordercode.GetPart(1).GetOption(1).CurrentPresentation)

        D = 50
        If H > 375 Then D = 250

        C1 = A250 + 30

        vars.Add("B", B.ToString())
        vars.Add("H", H.ToString())
        vars.Add("X", D.ToString())
        vars.Add("FARBE1", C1.ToString())
        vars.Add("VDIIND", VDIIND)
        vars.Add("RALFarbe", RalFarbe)

        Return vars
    End Function

    ''' <summary>
    ''' Same index and halving rules as Vars_JZ_HL, but with a single X step.
    ''' </summary>
    Private Function Vars_JZ_LL(ordercode As IOrderCode, vdi800 As String) As Dictionary(Of String, String)

        Dim RalFarbe As String = String.Empty

        Dim A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A550, A560, A700 As Integer
        Dim B, H, D As Double
        Dim C1 As Integer

        A200 = CInt(VBLang.IIf(ordercode.GetPart("01").GetOption("02").CurrentPresentation.Equals("A2"), 2, 1))

        A250 = 1

        Dim VDIC1 As Integer = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Integer)()
        Dim VDIC2 As Integer = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Integer)()

        If (VDIC1 > 2000) And (VDIC2 >= 1999) Then
            A400 = 4
        ElseIf (VDIC2 >= 1999) Then
            A400 = 3
        ElseIf (VDIC1 > 2000) Then
            A400 = 2
        Else
            A400 = 1
        End If

        A700 = A400

        Dim VDIIND As String = CopyIndexToString(A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A550, A560, A700)

        Dim vars As Dictionary(Of String, String) = CopyIndexToDic(A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A550, A560, A700)

        B = CDbl(ordercode.GetPart(1).GetOption(0).CurrentPresentation)
        H = CDbl(ordercode.GetPart(1).GetOption(1).CurrentPresentation)

        If (A700 = 2) Or (A700 = 4) Then
            B = (B - 150) / 2
        End If

        If (A700 = 3) Or (A700 = 4) Then
            H = (H - 76) / 2
        End If

        ' X is 90, or 255 once H is 345 or more. This is tested after halving, so for example a
        ' height of 800 with A700 = 3 becomes 362 and gives 255.
        D = 90
        If (H >= 345) Then D = 255

        C1 = A250 + 30

        vars.Add("B", B.ToString())
        vars.Add("H", H.ToString())
        vars.Add("X", D.ToString())
        vars.Add("FARBE1", C1.ToString())
        vars.Add("VDIIND", VDIIND)
        vars.Add("RALFarbe", RalFarbe)

        Return vars
    End Function

    ''' <summary>
    ''' Like Vars_JZ_AL, but it also adds X1, which steps with the height.
    ''' </summary>
    Private Function Vars_JZ_LL_AL(ordercode As IOrderCode, vdi800 As String) As Dictionary(Of String, String)

        Dim RalFarbe As String = String.Empty

        Dim A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A550, A560, A700 As Integer
        Dim B, H, D, E As Double
        Dim C1 As Integer

        A200 = 1
        A250 = 1
        A700 = 1

        Dim VDIIND As String = CopyIndexToString(A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A550, A560, A700)

        Dim vars As Dictionary(Of String, String) = CopyIndexToDic(A160, A200, A250, A260, A300, A350, A360, A400, A450, A460, A500, A550, A560, A700)

        B = CDbl(ordercode.GetPart(1).GetOption(0).CurrentPresentation)
        H = CDbl(ordercode.GetPart(1).GetOption(1).CurrentPresentation)

        D = 50
        E = 0
        If (H > 375) Then D = 250
        ' X1 is 0 up to 575, 200 above 575 and 400 above 875. For example, H = 900 gives X = 250
        ' and X1 = 400.
        If (H > 575) Then E = 200
        If (H > 875) Then E = 400

        C1 = A250 + 30

        vars.Add("B", B.ToString())
        vars.Add("H", H.ToString())
        vars.Add("X", D.ToString())
        vars.Add("X1", E.ToString())
        vars.Add("FARBE1", C1.ToString())
        vars.Add("VDIIND", VDIIND)
        vars.Add("RALFarbe", RalFarbe)

        Return vars
    End Function

#End Region

#Region "Vars Funktionen Extern"

#End Region

End Class
