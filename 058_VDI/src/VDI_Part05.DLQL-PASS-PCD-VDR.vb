' Builds the variable dictionaries for the DLQL, PASS, PCD and VDR variants of VDI_Part05, mapping
' each variable name to its value as a string. Each builder starts from one index per Satzart.
' DLQL and VDR compute these indices from the order code, while PASS and PCD read them from the
' V800 row chosen by ordercode.VDI800. The 700 index then selects a V110 record whose first 730
' record supplies the dimensions; PCD is the exception and uses fixed numbers. Each builder passes
' its indices to CopyIndexToDic and then adds its own named values, so those names must not
' already be in that dictionary.
Imports CYSADEX.Core.Extensions
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode

Partial Public Class VDI_Part05
    Inherits VDI

#Region "    Variablenzuweisung in Array"

#Region "DLQL"
    ''' <summary>
    ''' Anhand variablen String ("DLQL-_-V/6-_-Z-M") alle Varuablen in Struktur schreiben
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Vars_DLQL(ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        ' All DLQL values are Integer, so fractional results are rounded by CInt; if the order
        ' code matches neither T nor P, Q stays 0.
        Dim Q, K, C, D, H, Fa1, Fa2, B3, W1, W2 As Integer
        ' zuerst alle Variablen in Dictionary aufführen

        Dim Ind160 As Integer = VDIINDEX_DLQL(ordercode, "160")
        ' VDIINDEX_DLQL leaves 160, 260, 460, 500, 550 and 560 at -1, fixes 400 at 1 and 450 at 2,
        ' and reads only 200 through 360, 700 and 710.01 from the order code.
        Dim Ind200 As Integer = VDIINDEX_DLQL(ordercode, "200")
        Dim Ind250 As Integer = VDIINDEX_DLQL(ordercode, "250")
        Dim Ind260 As Integer = VDIINDEX_DLQL(ordercode, "260")
        Dim Ind300 As Integer = VDIINDEX_DLQL(ordercode, "300")
        Dim Ind350 As Integer = VDIINDEX_DLQL(ordercode, "350")
        Dim Ind360 As Integer = VDIINDEX_DLQL(ordercode, "360")
        Dim Ind400 As Integer = VDIINDEX_DLQL(ordercode, "400")
        Dim Ind450 As Integer = VDIINDEX_DLQL(ordercode, "450")
        Dim Ind460 As Integer = VDIINDEX_DLQL(ordercode, "460")
        Dim Ind500 As Integer = VDIINDEX_DLQL(ordercode, "500")
        Dim Ind550 As Integer = VDIINDEX_DLQL(ordercode, "550")
        Dim Ind560 As Integer = VDIINDEX_DLQL(ordercode, "560")
        Dim Ind700 As Integer = VDIINDEX_DLQL(ordercode, "700")
        ' Ind71001 is used only to read Q for the P variant; it is not part of VDIIND or the
        ' CopyIndexToDic dictionary.
        Dim Ind71001 As Integer = VDIINDEX_DLQL(ordercode, "710.01")

        ' VDIIND and the dictionary are built from the same fourteen indices in the same order, so
        ' they describe the same selection.
        Dim VDIIND As String = CopyIndexToString(Ind160, Ind200, Ind250, Ind260, Ind300, Ind350, Ind360, Ind400, Ind450, Ind460, Ind500, Ind550, Ind560, Ind700)
        Dim vars = CopyIndexToDic(Ind160, Ind200, Ind250, Ind260, Ind300, Ind350, Ind360, Ind400, Ind450, Ind460, Ind500, Ind550, Ind560, Ind700)

        ' NewOrderCode is set only for new-style order codes; every later use sits behind the same
        ' IsNewOrderCode check, and legacy codes go through Query and Part instead.
        Dim NewOrderCode As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        If ordercode.IsNewOrderCode Then
            NewOrderCode = CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode
        End If

        ' Q 
        If ordercode.IsNewOrderCode Then
            ' For P, Q comes from field 2 of the selected 710.01 record; for T it is the fixed
            ' 593.
            Select Case NewOrderCode.GetPart("01").GetOption("01").CurrentPresentation
                Case "T" : Q = 593
                Case "P" : Q = CInt(V110(Ind700).V71001(Ind71001).sArray(2))
            End Select
        Else
            ' Select Case True runs the first Case whose Query is true, so T is tested before P.
            Select Case True
                Case ordercode.Query("T") : Q = 593
                Case ordercode.Query("P") : Q = CInt(V110(Ind700).V71001(Ind71001).sArray(2))
            End Select
        End If

        ' K, C, D and H are fields 3 to 6 of the first 730 record under the selected 700 record;
        ' CInt throws InvalidCastException on a non-numeric field.
        K = CInt(V110(Ind700).V730(1).sArray(3))
        C = CInt(V110(Ind700).V730(1).sArray(4))
        D = CInt(V110(Ind700).V730(1).sArray(5))
        H = CInt(V110(Ind700).V730(1).sArray(6))

        ' Worked example for Q = 593: Blindstopfen = 588, W1 = CInt(14.7) = 15, W2 = CInt(583 /
        ' 13.86 ≈ 42.06) = 42. With Q = 0, W1 = 0 and W2 = CInt(-0.72) = -1.
        Dim Blindstopfen As Integer = Q - 5
        W1 = CInt(Blindstopfen / 40)
        W2 = CInt((Blindstopfen - 5) / 13.86)
        B3 = Blindstopfen
        ' VDIINDEX_DLQL returns constants for 400 and 450, so FARBE1 is always 1 and FARBE2 always
        ' 2 here.
        Fa1 = Ind400
        Fa2 = Ind450
        ' Dictionary.Add throws ArgumentException for a key already present, so these names must
        ' differ from the keys CopyIndexToDic creates.
        vars.Add("Q", Q.ToString)
        vars.Add("K", K.ToString)
        vars.Add("C", C.ToString)
        vars.Add("D", D.ToString)
        vars.Add("H", H.ToString)
        vars.Add("W1", W1.ToString)
        vars.Add("W2", W2.ToString)
        vars.Add("B3", B3.ToString)
        vars.Add("FARBE1", Fa1.ToString)
        vars.Add("FARBE2", Fa2.ToString)
        vars.Add("VDIIND", VDIIND)
        Return vars
    End Function

#Region "VDIINDEX_DLQL"
    ''' <summary>
    ''' Funktion gibt VdIIndex für Vars-Zuordnung zurück
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function VDIINDEX_DLQL(ByVal ordercode As IOrdercodeBase, ByVal Satzart As String) As Integer
        ' Resolves the index for one Satzart; -1 means not resolved and is returned for any
        ' Satzart the Select does not set.
        Dim RetValue = -1
        Dim finished = False
        Dim Ver As Double
        Dim TempVDIIND As String

        Dim NewOrderCode As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        If ordercode.IsNewOrderCode Then
            NewOrderCode = CType(ordercode, Tools.OrderCode.OrdercodeAdapter).NewOrdercode
        End If


        Dim ordercodearray() = CStr(ordercode.Part(eOrderCodePart.FH)).Split("-"c)

        ' finished is never set to True, so the body runs exactly once.
        Do

            Select Case Satzart
                ' An empty Case ends the Select with RetValue still -1.
                Case "160"
                Case "200"

                    If ordercode.IsNewOrderCode Then
                        ' New-style codes read part 01 option 01: P gives 1 and T gives 2; any
                        ' other presentation leaves -1.
                        Select Case NewOrderCode.GetPart("01").GetOption("01").CurrentPresentation
                            Case "P" : RetValue = 1
                            Case "T" : RetValue = 2
                        End Select

                    Else
                        Select Case True
                            ' Legacy codes search the FH part as text, and the first matching Case
                            ' wins, so an FH containing both "-P" and "-T" yields 1.
                            Case CStr(ordercode.Part(eOrderCodePart.FH)).Contains("-P") : RetValue = 1
                            Case CStr(ordercode.Part(eOrderCodePart.FH)).Contains("-T") : RetValue = 2
                        End Select
                    End If
                Case "250"
                    If ordercode.IsNewOrderCode Then
                        ' Part 01 option 02 decides 250: Z gives 1 and A gives 2.
                        Select Case NewOrderCode.GetPart("01").GetOption("02").CurrentPresentation
                            Case "Z" : RetValue = 1
                            Case "A" : RetValue = 2
                        End Select
                    Else
                        Select Case True
                            Case CStr(ordercode.Part(eOrderCodePart.FH)).Contains("-Z") : RetValue = 1
                            Case CStr(ordercode.Part(eOrderCodePart.FH)).Contains("-A") : RetValue = 2
                        End Select
                    End If

                Case "260"
                Case "300"
                    If ordercode.IsNewOrderCode Then
                        ' Part 01 option 03 decides 300: V gives 1 and H gives 2. The 700 lookup
                        ' depends on this result.
                        Select Case NewOrderCode.GetPart("01").GetOption("03").CurrentPresentation
                            Case "V" : RetValue = 1
                            Case "H" : RetValue = 2
                        End Select
                    Else
                        Select Case True
                            Case CStr(ordercode.Part(eOrderCodePart.FH)).Contains("-V") : RetValue = 1
                            Case CStr(ordercode.Part(eOrderCodePart.FH)).Contains("-H") : RetValue = 2
                        End Select
                    End If
                Case "350"
                    If ordercode.IsNewOrderCode Then
                        ' Unlike 200 to 300, 350 never stays -1: M and MN give 2 and anything
                        ' else, even an empty option, gives 1.
                        Select Case NewOrderCode.GetPart("01").GetOption("04").CurrentPresentation

                            Case "M" : RetValue = 2
                            Case "MN" : RetValue = 2


                            Case Else : RetValue = 1
                        End Select
                    Else
                        Select Case True
                            ' The substring "-M" also matches an FH containing "-MN", which keeps
                            ' legacy and new codes consistent.
                            Case CStr(ordercode.Part(eOrderCodePart.FH)).Contains("-M") : RetValue = 2
                            Case Else : RetValue = 1
                        End Select
                    End If

                Case "360"
                    If ordercode.IsNewOrderCode Then
                        ' 360 works like 350: L gives 2 and every other presentation gives 1.
                        Select Case NewOrderCode.GetPart("01").GetOption("05").CurrentPresentation
                            Case "L" : RetValue = 2

                            Case Else : RetValue = 1
                        End Select
                    Else
                        Select Case True
                            Case CStr(ordercode.Part(eOrderCodePart.FH)).Contains("-L") : RetValue = 2
                            Case Else : RetValue = 1
                        End Select
                    End If
                Case "400"
                    ' 400 and 450 are fixed values and do not depend on the order code.
                    RetValue = 1
                Case "450"
                    RetValue = 2
                Case "460"
                Case "500"
                Case "550"
                Case "560"
                Case "700"

                    Dim VDI700 As VDI100.VDI700
                    TempVDIIND = String.Empty

                    If ordercode.IsNewOrderCode Then
                        ' Although named Ind250, this holds the 300 index (V/H), which picks the
                        ' name pattern for the 700 lookup.
                        Dim Ind250 As Integer = VDIINDEX_DLQL(ordercode, "300")
                        Dim Ind350 As Integer = VDIINDEX_DLQL(ordercode, "350")
                        If Ind250 = 1 Then
                            TempVDIIND = String.Format("DLQL-_-V/{0}", NewOrderCode.GetPart("02").GetOption("01").CurrentPresentation)
                        End If
                        If Ind250 = 2 Then
                            TempVDIIND = String.Format("DLQL-_-H/{0}", NewOrderCode.GetPart("02").GetOption("01").CurrentPresentation)
                        End If
                        ' H-M replaces the plain H name; V combined with M keeps the V pattern.
                        ' Example: H, M and size 6 give "DLQL-_-H-M/6". If 300 is -1, TempVDIIND
                        ' stays String.Empty.
                        If Ind250 = 2 And Ind350 = 2 Then
                            TempVDIIND = String.Format("DLQL-_-H-M/{0}", NewOrderCode.GetPart("02").GetOption("01").CurrentPresentation)
                        End If
                    Else
                        Dim Ind250 As Integer = VDIINDEX_DLQL(ordercode, "300")
                        Dim Ind350 As Integer = VDIINDEX_DLQL(ordercode, "350")
                        If Ind250 = 1 Then
                            ' Legacy codes append the whole DN part as the suffix, while new codes
                            ' use part 02 option 01's presentation.
                            TempVDIIND = String.Format("DLQL-_-V/{0}", ordercode.Part(eOrderCodePart.DN))
                        End If
                        If Ind250 = 2 Then
                            TempVDIIND = String.Format("DLQL-_-H/{0}", ordercode.Part(eOrderCodePart.DN))
                        End If
                        If Ind250 = 2 And Ind350 = 2 Then
                            TempVDIIND = String.Format("DLQL-_-H-M/{0}", ordercode.Part(eOrderCodePart.DN))
                        End If
                    End If

                    VDI700 = Nothing

                    ' The first 700 record whose name (field 3) equals the key wins. Without a match
                    ' RetValue stays -1.
                    If V110.V700.Any(Function(x) x?.Bezeichnung = TempVDIIND) Then
                        VDI700 = V110.V700.First(Function(x) x?.Bezeichnung = TempVDIIND)
                    End If
                    ' VDI700 is Nothing when no record name matched, so RetValue keeps -1.
                    If Not VBLang.IsNothing(VDI700) Then
                        RetValue = VDI700.Index
                    End If

                Case "710.01"

                    Dim VDI71001 As VDI100.VDI71001
                    ' Ver is the value that field 3 of a 710.01 record must equal; 0 means no
                    ' signature was given and triggers the fallback.
                    Ver = 0

                    If ordercode.IsNewOrderCode Then
                        Select Case NewOrderCode.GetPart("01").GetOption("01").CurrentPresentation
                            Case "P"
                                ' P reads part 02 option 02 and T reads option 03; any other
                                ' presentation leaves Ver at 0.
                                Ver = NewOrderCode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Integer)
                            Case "T"
                                Ver = NewOrderCode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Integer)
                        End Select
                        If Ver = 0 Then
                            ' Fallback: the part 02 option 01 signature minus 2, e.g. 8 gives Ver
                            ' = 6.
                            Ver = NewOrderCode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Integer) - 2
                        End If
                    Else
                        Ver = CDbl(ordercode.Part(eOrderCodePart.Signatpos3))
                        If Ver = 0 Then
                            ' Legacy fallback takes the number before the first "x" in DN, e.g. DN
                            ' "8x…" gives 8 − 2 = 6; CDbl throws if that piece is not numeric.
                            Ver = CDbl(ordercode.Part(eOrderCodePart.DN).Split("x"c)(0)) - 2
                        End If
                    End If

                    VDI71001 = Nothing

                    ' Recursing into "700" runs its own recursive calls for 300 and 350. None of
                    ' these calls leads back to 710.01, so the recursion ends.
                    Dim Idx = VDIINDEX_DLQL(ordercode, "700")

                    ' Field 3 is compared as Double with Ver, and the first matching record's
                    ' Index wins; with no match RetValue stays -1.
                    If V110(Idx).V71001.Any(Function(x) CDbl(x?.sArray(3)) = Ver) Then
                        VDI71001 = V110(Idx).V71001.First(Function(x) CDbl(x?.sArray(3)) = Ver)
                    End If
                    If Not VBLang.IsNothing(VDI71001) Then
                        RetValue = VDI71001.Index
                    End If

            End Select

        Loop While finished
        Return RetValue
    End Function
#End Region 'VDIINDEX_DLQL

#End Region 'DLQL

#Region "PASS"

    ''' <summary>
    ''' Anhand variablen String ("") alle variabeln in Struktur schreiben
    ''' </summary>
    ''' <param name="ordercode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Vars_PASS(ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        ' zuerst alle Variablen in Dictionary aufführen
        Dim Ind160 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA160)
        ' PASS does not work out indices from the order code; it reads them from the V800 row
        ' chosen by ordercode.VDI800, keyed by eSatzart.
        Dim Ind200 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA200)
        Dim Ind250 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA250)
        Dim Ind260 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA260)
        Dim Ind300 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA300)
        Dim Ind350 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA350)
        Dim Ind360 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA360)
        Dim Ind400 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA400)
        Dim Ind450 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA450)
        Dim Ind460 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA460)
        Dim Ind500 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA500)
        Dim Ind550 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA550)
        Dim Ind560 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA560)
        Dim Ind700 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA700)
        Dim Ind71001 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71001)
        Dim Ind71002 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71002)
        Dim vars = CopyIndexToDic(Ind160, Ind200, Ind250, Ind260, Ind300, Ind350, Ind360, Ind400, Ind450, Ind460, Ind500, Ind550, Ind560, Ind700)

        ' Apart from q, all values stay 0 unless Ind300 > 1, so an unselected variant exports
        ' zeros.
        Dim k, h, d, a, p, h1, h2 As Double
        ' q is field 8, rounded by CInt before it is widened to Double, so it never carries a
        ' fraction.
        Dim q As Double = CInt(V110(Ind700).V730(1).sArray(8))
        Dim zl, lip, [ME] As Integer

        If Ind300 > 1 Then
            ' Fields 3 to 7 of the first 730 record give k, h, d, a and p; CDbl keeps fractions
            ' here, unlike the CInt used for q.
            k = CDbl(V110(Ind700).V730(1).sArray(3))
            h = CDbl(V110(Ind700).V730(1).sArray(4))
            d = CDbl(V110(Ind700).V730(1).sArray(5))
            a = CDbl(V110(Ind700).V730(1).sArray(6))
            p = CDbl(V110(Ind700).V730(1).sArray(7))

            If Ind300 = 3 Then
                ' Only for Ind300 = 3 is a k of exactly 567 replaced by 590; every other k passes
                ' through unchanged.
                If k = 567 Then k = 590
            End If

            ' Example: d = 248 gives h2 = 124 + 65 = 189.
            h2 = d / 2 + 65

            h1 = 3
            ' h1 is 3 except when Ind200 = 3 and Ind300 = 2 together, which gives 8.
            If Ind200 = 3 AndAlso Ind300 = 2 Then h1 = 8
            ' For Ind200 = 1 the read value of p is discarded; k = 567 gives p = 568.414.
            If Ind200 = 1 Then p = k + 1.414
            zl = 0
            ' zl, lip and ME are 0/1 flags for Ind250 = 1, Ind360 = 2 and Ind350 = 2.
            If Ind250 = 1 Then zl = 1
            lip = 0
            If Ind360 = 2 Then lip = 1
            [ME] = 0
            If Ind350 = 2 Then [ME] = 1
        End If
        Dim Fa1 = Ind400
        Dim Fa2 = Ind450

        ' Double.ToString follows the current culture, so 568.414 may be written as "568,414";
        ' consumers must parse it with the same culture.
        vars.Add("K", k.ToString)
        vars.Add("H", h.ToString)
        vars.Add("D", d.ToString)
        vars.Add("A", a.ToString)
        vars.Add("P", p.ToString)
        vars.Add("Q", q.ToString)
        vars.Add("H1", h1.ToString)
        vars.Add("H2", h2.ToString)
        vars.Add("ZL", zl.ToString)
        vars.Add("LIP", lip.ToString)
        vars.Add("ME", [ME].ToString)
        vars.Add("FARBE1", Fa1.ToString)
        vars.Add("FARBE2", Fa2.ToString)
        Return vars
    End Function

#End Region 'PASS

#Region "PCD"

    ''' <summary>
    ''' Anhand variablen String ("") alle variabeln in Struktur schreiben
    ''' </summary>
    ''' <param name="ordercode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Vars_PCD(ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)
        ' zuerst alle Variablen in Dictionary aufführen
        Dim Ind160 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA160)
        ' PCD uses the same V800 table lookup as PASS.
        Dim Ind200 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA200)
        Dim Ind250 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA250)
        Dim Ind260 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA260)
        Dim Ind300 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA300)
        Dim Ind350 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA350)
        Dim Ind360 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA360)
        Dim Ind400 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA400)
        Dim Ind450 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA450)
        Dim Ind460 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA460)
        Dim Ind500 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA500)
        Dim Ind550 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA550)
        Dim Ind560 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA560)
        Dim Ind700 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA700)
        Dim Ind71001 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71001)
        Dim Ind71002 As Integer = V110.V800(ordercode.VDI800)(VDI100.eSatzart.SA71002)

        Dim vars = CopyIndexToDic(Ind160, Ind200, Ind250, Ind260, Ind300, Ind350, Ind360, Ind400, Ind450, Ind460, Ind500, Ind550, Ind560, Ind700)


        ' PCD reads no record fields; every value below is a fixed number chosen by the indices.
        Dim K, H, H1, H2, D, DN, A, P, Q As Double
        Dim ZL, LIP, [ME] As Integer
        Q = 598
        D = 248
        DN = 250
        ' Q is 598 by default and 623 when Ind700 = 2.
        If Ind700 = 2 Then Q = 623

        If Ind300 > 1 Then
            K = 567
            H = 345
            A = 387
            ' P = 567 × 1.414 = 801.738 and H2 = 248 / 2 + 65 = 189.
            P = K * 1.414
            H2 = D / 2 + 65
            H1 = 3
            ZL = 1
            LIP = 0
            If Ind360 = 2 Then LIP = 1
            [ME] = 0
            If Ind350 = 2 Then [ME] = 1
        Else
            ' Both colon-separated assignments belong to the single-line If, so D and DN change
            ' together only when Ind700 = 4.
            If Ind700 = 4 Then D = 314 : DN = 315
        End If
        Dim Fa1 = Ind400
        Dim Fa2 = Ind450

        vars.Add("K", K.ToString)
        vars.Add("H", H.ToString)
        vars.Add("D", D.ToString)
        ' Of the builders shown, only PCD exports DN.
        vars.Add("DN", DN.ToString)
        vars.Add("A", A.ToString)
        vars.Add("P", P.ToString)
        vars.Add("Q", Q.ToString)
        vars.Add("H1", H1.ToString)
        vars.Add("H2", H2.ToString)
        vars.Add("ZL", ZL.ToString)
        vars.Add("LIP", LIP.ToString)
        vars.Add("ME", [ME].ToString)
        vars.Add("FARBE1", Fa1.ToString)
        vars.Add("FARBE2", Fa2.ToString)
        Return vars
    End Function

#End Region 'PCD

#Region "VDR"

#Region "Variables"

    ''' <summary>
    ''' Reads twelve integer dimensions for the selected VDR 700 record and adds them with the
    ''' colour indices and the VDIIND text to the index dictionary.
    ''' </summary>
    Private Function Vars_VDR(ByVal ordercode As IOrdercodeBase) As Dictionary(Of String, String)

        Dim Signat1, Signat3 As Integer
        ' zuerst alle Variablen in Dictionary aufführen

        Dim Ind160 As Integer = VDIINDEX_VDR(ordercode, "160")
        ' These indices come from VDIINDEX_VDR. As in DLQL, they feed both VDIIND and the
        ' dictionary.
        Dim Ind200 As Integer = VDIINDEX_VDR(ordercode, "200")
        Dim Ind250 As Integer = VDIINDEX_VDR(ordercode, "250")
        Dim Ind260 As Integer = VDIINDEX_VDR(ordercode, "260")
        Dim Ind300 As Integer = VDIINDEX_VDR(ordercode, "300")
        Dim Ind350 As Integer = VDIINDEX_VDR(ordercode, "350")
        Dim Ind360 As Integer = VDIINDEX_VDR(ordercode, "360")
        Dim Ind400 As Integer = VDIINDEX_VDR(ordercode, "400")
        Dim Ind450 As Integer = VDIINDEX_VDR(ordercode, "450")
        Dim Ind460 As Integer = VDIINDEX_VDR(ordercode, "460")
        Dim Ind500 As Integer = VDIINDEX_VDR(ordercode, "500")
        Dim Ind550 As Integer = VDIINDEX_VDR(ordercode, "550")
        Dim Ind560 As Integer = VDIINDEX_VDR(ordercode, "560")
        Dim Ind700 As Integer = VDIINDEX_VDR(ordercode, "700")
        Dim VDIIND As String = CopyIndexToString(Ind160, Ind200, Ind250, Ind260, Ind300, Ind350, Ind360, Ind400, Ind450, Ind460, Ind500, Ind550, Ind560, Ind700)

        Dim vars = CopyIndexToDic(Ind160, Ind200, Ind250, Ind260, Ind300, Ind350, Ind360, Ind400, Ind450, Ind460, Ind500, Ind550, Ind560, Ind700)

        ' B, D, H1 to H8, K and R are fields 3 to 14 of the first 730 record, in that order; CInt
        ' throws on a non-numeric field and rounds fractions.
        Dim B As Integer = CInt(V110(Ind700).V730(1).sArray(3))
        Dim D As Integer = CInt(V110(Ind700).V730(1).sArray(4))
        Dim H1 As Integer = CInt(V110(Ind700).V730(1).sArray(5))
        Dim H2 As Integer = CInt(V110(Ind700).V730(1).sArray(6))
        Dim H3 As Integer = CInt(V110(Ind700).V730(1).sArray(7))
        Dim H4 As Integer = CInt(V110(Ind700).V730(1).sArray(8))
        Dim H5 As Integer = CInt(V110(Ind700).V730(1).sArray(9))
        Dim H6 As Integer = CInt(V110(Ind700).V730(1).sArray(10))
        Dim H7 As Integer = CInt(V110(Ind700).V730(1).sArray(11))
        Dim H8 As Integer = CInt(V110(Ind700).V730(1).sArray(12))
        Dim K As Integer = CInt(V110(Ind700).V730(1).sArray(13))
        Dim R As Integer = CInt(V110(Ind700).V730(1).sArray(14))

        ' Although named Signat1 and Signat3, these hold the 400 and 450 indices and are exported
        ' as FARBE1 and FARBE2.
        Signat1 = Ind400
        Signat3 = Ind450
        vars.Add("B", B.ToString)
        vars.Add("D", D.ToString)
        vars.Add("H1", H1.ToString)
        vars.Add("H2", H2.ToString)
        vars.Add("H3", H3.ToString)
        vars.Add("H4", H4.ToString)
        vars.Add("H5", H5.ToString)
        vars.Add("H6", H6.ToString)
        vars.Add("H7", H7.ToString)
        vars.Add("H8", H8.ToString)
        vars.Add("K", K.ToString)
        vars.Add("R", R.ToString)
        vars.Add("FARBE1", Signat1.ToString)
        vars.Add("FARBE2", Signat3.ToString)
        ' As in DLQL, VDIIND carries the text form of the fourteen indices alongside the
        ' individual entries.
        vars.Add("VDIIND", VDIIND)
        Return vars

    End Function

#End Region 'Variables

#End Region 'VDR

#End Region 'Variablenzuweisung
End Class
