' Turns a product order code into named numeric variables and color entries for five product
' families, with one shared function per family that returns a new VdiVariableData. Each function
' follows the same path: it starts from hard-coded defaults, reads option signatures from the
' order code's parts by two-digit keys, picks dimensions through If/ElseIf tables keyed on a type
' code or nominal size, and then adds every value under a short name to the result. The functions
' share no state and build their own data object on every call, so they can be called in any
' order. Any value the order does not select keeps its default.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Business.Product.Calculation.ProductCalculation

Partial Public Class VDILite_Vars

#Region "Terrassen UCA"
    ''' <summary>
    ''' The type code sets T, L1, S2 and PL, the finish picks the color, the width sets the X1 to X3
    ''' flags, and the height sets the Y flags together with TH and D_KNOB. Every value goes into
    ''' one fresh data object.
    ''' </summary>
    Protected Friend Shared Function VARSLite_UCA(ordercode As IOrderCode) As VdiVariableData
        Dim data As New VdiVariableData
        ' The 0/1 flags are held as Double like the dimensions, so every value is added through
        ' the same AddVariable call.
        Dim _B, _H, _T, _L1, _L3, _L4, _S2, _PL, _R, _TH, _X1, _X2, _X3, _Y1, _Y2, _Y3, _Y15, _Y25, _D_KNOB As Double, sFarbe1, sFarbe2, sTyp As String
        sFarbe1 = String.Empty
        sFarbe2 = String.Empty
        ' The height-dependent defaults are the 710 row (TH 618, D_KNOB 378). _L3 and _L4 are
        ' never reassigned, so they always reach the result as 46 and 50.
        _B = 405 ': ComboBox = 405, 710, 1015, 1325
        _H = 710 ': ComboBox = 710, 1015, 1325, 1630, 1940
        _T = 650
        _L1 = 400 ' Comboboxfeld 300 mit integer = L1
        _L3 = 46  'default
        _L4 = 50  'default
        _S2 = 0   'Inputbox boolean
        _PL = 0   'Inputbox boolean
        _R = 1    'Inputbox boolean
        _TH = 618
        _X1 = 0
        _X2 = 0
        _X3 = 0
        _Y1 = 0
        _Y2 = 0
        _Y3 = 0
        _Y15 = 0
        _Y25 = 0
        _D_KNOB = 378

        ' This one type string feeds two separate checks: the first sets depth, L1 and S2, and the
        ' second sets PL.
        sTyp = ordercode.GetPart("01").GetOption("01").CurrentSignature.GetValue(Of String)

        ' Only "1SPF" and "1SAF" get T 650, L1 400 and S2 0. Any other string, including an
        ' unexpected one, gets T 1000, L1 500 and S2 1.
        If sTyp = "1SPF" Or sTyp = "1SAF" Then
            _T = 650
            _L1 = 400
            _S2 = 0
        Else
            _T = 1000
            _L1 = 500
            _S2 = 1
        End If

        ' PL is 0 only for the two "SPF" codes. For example, "1SAF" takes the first branch above
        ' (S2 0) but still gets PL 1.
        If sTyp = "1SPF" Or sTyp = "2SPF" Then
            _PL = 0
        Else
            _PL = 1
        End If

        ' Only the finish "GAL" selects ZINKMATT. Every other finish, including an empty one,
        ' falls to ALUMINIUMPOLIERT.
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.GetValue(Of String) = "GAL" Then
            sFarbe2 = "ZINKMATT"
        Else
            sFarbe2 = "ALUMINIUMPOLIERT"
        End If

        _B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        ' Widths are compared as exact Doubles and come in pairs per flag level. 405/710 set no X
        ' flag, 1015/1325 set X1, and 1630/1940 set X1 and X2. Any other width, larger or
        ' unlisted, sets all three.
        If _B = 405 Or _B = 710 Then
            _X1 = 0
            _X2 = 0
            _X3 = 0
        ElseIf _B = 1015 Or _B = 1325 Then
            _X1 = 1
            _X2 = 0
            _X3 = 0
        ElseIf _B = 1630 Or _B = 1940 Then
            _X1 = 1
            _X2 = 1
            _X3 = 0
        Else
            _X1 = 1
            _X2 = 1
            _X3 = 1
        End If

        _H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        ' Each height row sets the Y flags and the TH/D_KNOB pair together. For example, 1325 sets
        ' Y1 and Y15 with TH 1233 and D_KNOB 331. Any unlisted height reuses the 1940 TH and
        ' D_KNOB but also sets Y3.
        If _H = 710 Then
            _Y1 = 0 : _Y2 = 0 : _Y3 = 0 : _Y15 = 0 : _Y25 = 0 : _TH = 618 : _D_KNOB = 378
        ElseIf _H = 1015 Then
            _Y1 = 1 : _Y2 = 0 : _Y3 = 0 : _Y15 = 0 : _Y25 = 0 : _TH = 923 : _D_KNOB = 341.5
        ElseIf _H = 1325 Then
            _Y1 = 1 : _Y2 = 0 : _Y3 = 0 : _Y15 = 1 : _Y25 = 0 : _TH = 1233 : _D_KNOB = 331
        ElseIf _H = 1630 Then
            _Y1 = 1 : _Y2 = 1 : _Y3 = 0 : _Y15 = 1 : _Y25 = 0 : _TH = 1538 : _D_KNOB = 324.5
        ElseIf _H = 1940 Then
            _Y1 = 1 : _Y2 = 1 : _Y3 = 0 : _Y15 = 1 : _Y25 = 1 : _TH = 1848 : _D_KNOB = 322
        Else
            _Y1 = 1 : _Y2 = 1 : _Y3 = 1 : _Y15 = 1 : _Y25 = 1 : _TH = 1848 : _D_KNOB = 322
        End If

        If ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of String) = "R" Then
            _R = 1
        Else
            _R = 0
        End If

        ' Every local except the color strings and sTyp is added under its own name without the
        ' leading underscore.
        data.AddVariable("B", _B)
        data.AddVariable("H", _H)
        data.AddVariable("T", _T)
        data.AddVariable("L1", _L1)
        data.AddVariable("L3", _L3)
        data.AddVariable("L4", _L4)
        data.AddVariable("S2", _S2)
        data.AddVariable("PL", _PL)
        data.AddVariable("R", _R)
        data.AddVariable("TH", _TH)
        data.AddVariable("X1", _X1)
        data.AddVariable("X2", _X2)
        data.AddVariable("X3", _X3)
        data.AddVariable("Y1", _Y1)
        data.AddVariable("Y2", _Y2)
        data.AddVariable("Y3", _Y3)
        data.AddVariable("Y15", _Y15)
        data.AddVariable("Y25", _Y25)
        data.AddVariable("D_KNOB", _D_KNOB)
        data.AddColor("FARBE1", sFarbe2.ToString)
        data.AddColorShaded("FARBE2", sFarbe2.ToString)
        Return data
    End Function
#End Region

#Region "Treppenläufe CAK"
    ''' <summary>
    ''' Works out radii from the nominal size DN. RD is half of DN, RDA, RD2 and RD1 each add a
    ''' size-dependent offset to RD, and N steps up as DN grows.
    ''' </summary>
    Protected Friend Shared Function VARSLite_CAK(ordercode As IOrderCode) As VdiVariableData
        Dim data As New VdiVariableData
        Dim _B, _H, _WS As Double
        ' DN, L, RD, RDA, RD1, RD2 and N are all overwritten below. Only RB 5 and S 12 reach the
        ' result exactly as initialized here.
        Dim _DN As Double = 200, _L As Double = 500, _RD As Double = 100, _RDA As Double = 140, _N As Double = 8, _RB As Double = 5, _RD1 As Double = 130, _RD2 As Double = 117.5, _S As Double = 12

        ' DN and L come from part 02, options 01 and 03. Every value after this point is derived
        ' from DN.
        _DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        _L = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)

        ' RD is computed before the offset tables because all three of them add to it. For
        ' example, DN 250 gives RD 125.
        _RD = _DN / 2

        ' DN 160 gives 80 + 45 = 125, and DN 250 gives 125 + 52.5 = 177.5. Any DN not listed, such
        ' as 315, adds 50.
        If _DN = 160 Then
            _RDA = _RD + 45
        ElseIf _DN = 200 Then
            _RDA = _RD + 40
        ElseIf _DN = 250 Then
            _RDA = _RD + 52.5
        Else
            _RDA = _RD + 50
        End If

        ' Only 315 (+15) and 400 (+20) get their own offsets. Every other DN adds 17.5, so DN 200
        ' gives 117.5, the same as the initial value.
        If _DN = 315 Then
            _RD2 = _RD + 15
        ElseIf _DN = 400 Then
            _RD2 = _RD + 20
        Else
            _RD2 = _RD + 17.5
        End If

        ' The branches are tested in order. Below 160 adds 27.5, above 315 adds 35, above 250 adds
        ' 37.5, and 160 to 250 adds 32.5, so DN 200 gives 132.5.
        If _DN < 160 Then
            _RD1 = _RD + 27.5
        ElseIf _DN > 315 Then
            _RD1 = _RD + 35
        ElseIf _DN > 250 Then
            _RD1 = _RD + 37.5
        Else
            _RD1 = _RD + 32.5
        End If

        ' Below 250 gives 8, 250 up to but not including 400 gives 12, and 400 or more gives 16.
        ' So DN 250 already gives 12.
        If _DN < 250 Then
            _N = 8
        ElseIf _DN < 400 Then
            _N = 12
        Else
            _N = 16
        End If

        data.AddVariable("DN", _DN)
        data.AddVariable("L", _L)
        data.AddVariable("RD", _RD)
        data.AddVariable("RDA", _RDA)
        data.AddVariable("N", _N)
        data.AddVariable("RB", _RB)
        data.AddVariable("RD1", _RD1)
        data.AddVariable("RD2", _RD2)
        data.AddVariable("S", _S)
        data.AddVariable("B", _B)
        data.AddVariable("WS", _WS)
        data.AddVariable("H", _H)

        Return data
    End Function
#End Region

#Region "Viertel Drehwendetüren VDW"
    Protected Friend Shared Function VARSLite_VDW(ordercode As IOrderCode) As VdiVariableData
        Dim data As New VdiVariableData
        Dim sGroesse, sFarbe2, sFarbe3 As String
        sFarbe2 = String.Empty
        sFarbe3 = String.Empty

        sGroesse = "300x8"

        Dim _Q3 As Double = 290 ': ComboBox = 300, 400, 500, 600, 625; Q3 muss um 20 mm kleiner als B sein => B = 320, 420, 520, 620, 645
        Dim _H3 As Double = 250
        Dim _D As Double = 158
        Dim _A As Double = 139
        Dim _C As Double = 50
        Dim _V As Double = 1 ': Combobox Check Boxes B option
        Dim _L As Double = 1 ': 2. Combobox Check Boxes B option
        Dim _R As Double = 300
        Dim _Q As Double = 298
        Dim _D2 As Double = 250
        Dim _M As Double = 1
        Dim _N As Double = 8
        Dim _I As Double = 0
        Dim _L1 As Double = 0
        Dim _L2 As Double = 0
        Dim _LLE As Double = 1
        Dim _D3 As Double = 275

        Dim sTyp As String = "Z"

        ' A value of "H" clears V. V then chooses between the two tables in the "R" branch and
        ' forces H3 in the other branch.
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "H" Then
            _V = 0
        End If

        ' Options 04 and 05 act as presence flags. An empty presentation clears M or L, and any
        ' non-empty text leaves them at 1.
        If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "" Then
            _M = 0
        End If

        If ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "" Then
            _L = 0
        End If

        sGroesse = ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation

        ' The "R" branch sets R and its related dimensions but never touches Q or Q3. Those stay
        ' at 298 and 290 unless option 02-02 overrides Q further down.
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
            If _V = 1 Then
                If sGroesse = "300x8" Then
                    ' The V=1 rows never assign _A, so A stays 139 for every size here. Any size
                    ' not listed, such as "625x54", falls into the last row with R 625.
                    _R = 300 : _H3 = 200 : _N = 8 : _I = 0 : _L1 = 101.7 : _L2 = 0 : _D3 = 275 : _D = 158 : _D2 = 269 : _C = 50
                ElseIf sGroesse = "400x16" Then
                    _R = 400 : _H3 = 200 : _N = 16 : _I = 0 : _L1 = 101.7 : _L2 = 0 : _D3 = 364 : _D = 198 : _D2 = 352 : _C = 50
                ElseIf sGroesse = "500x24" Then
                    _R = 500 : _H3 = 200 : _N = 24 : _I = 0 : _L1 = 101.7 : _L2 = 0 : _D3 = 462 : _D = 198 : _D2 = 440 : _C = 50
                ElseIf sGroesse = "600x24" Then
                    _R = 600 : _H3 = 200 : _N = 24 : _I = 0 : _L1 = 156.4 : _L2 = 0 : _D3 = 559 : _D = 248 : _D2 = 546 : _C = 48
                ElseIf sGroesse = "600x48" Then
                    _R = 600 : _H3 = 300 : _N = 48 : _I = 16 : _L1 = 101.7 : _L2 = 101.7 : _D3 = 575 : _D = 248 : _D2 = 568 : _C = 48
                Else
                    _R = 625 : _H3 = 200 : _N = 24 : _I = 0 : _L1 = 156.4 : _L2 = 0 : _D3 = 559 : _D = 248 : _D2 = 546 : _C = 48
                End If
            Else
                ' The V=0 rows use C 60 and also set A per size, from 139 at "300x8" up to 195 for
                ' the 600 and larger sizes.
                If sGroesse = "300x8" Then
                    _R = 300 : _H3 = 243 : _N = 8 : _I = 0 : _L1 = 101.7 : _L2 = 0 : _D3 = 273 : _D = 158 : _D2 = 269 : _C = 60 : _A = 139
                ElseIf sGroesse = "400x16" Then
                    _R = 400 : _H3 = 273 : _N = 16 : _I = 0 : _L1 = 101.7 : _L2 = 0 : _D3 = 362 : _D = 198 : _D2 = 352 : _C = 60 : _A = 149
                ElseIf sGroesse = "500x24" Then
                    _R = 500 : _H3 = 273 : _N = 24 : _I = 0 : _L1 = 101.7 : _L2 = 0 : _D3 = 460 : _D = 198 : _D2 = 440 : _C = 60 : _A = 149
                ElseIf sGroesse = "600x24" Then
                    _R = 600 : _H3 = 344 : _N = 24 : _I = 0 : _L1 = 156.4 : _L2 = 0 : _D3 = 573 : _D = 248 : _D2 = 546 : _C = 60 : _A = 195
                ElseIf sGroesse = "600x48" Then
                    _R = 600 : _H3 = 344 : _N = 48 : _I = 16 : _L1 = 101.7 : _L2 = 101.7 : _D3 = 573 : _D = 248 : _D2 = 568 : _C = 60 : _A = 195
                Else
                    _R = 625 : _H3 = 344 : _N = 24 : _I = 0 : _L1 = 156.4 : _L2 = 0 : _D3 = 573 : _D = 248 : _D2 = 546 : _C = 60 : _A = 195
                End If
            End If
        Else
            ' Outside "R", the size must match one of the eight strings exactly. An unmatched size
            ' keeps every default, and R stays 300 in this branch whatever the size.
            If sGroesse = "300x8" Then
                _Q = 298 : _Q3 = 290 : _H3 = 250 : _D = 158 : _A = 139 : _C = 50 : _D3 = 275 : _D2 = 269 : _N = 8 : _I = 0 : _L1 = 101.7 : _L2 = 0
            ElseIf sGroesse = "400x16" Then
                _Q = 398 : _Q3 = 372 : _H3 = 295 : _D = 198 : _A = 164 : _C = 50 : _D3 = 364 : _D2 = 352 : _N = 16 : _I = 0 : _L1 = 101.7 : _L2 = 0
            ElseIf sGroesse = "500x24" Then
                _Q = 498 : _Q3 = 476 : _H3 = 295 : _D = 198 : _A = 164 : _C = 50 : _D3 = 462 : _D2 = 440 : _N = 24 : _I = 0 : _L1 = 101.7 : _L2 = 0
            ElseIf sGroesse = "600x24" Then
                _Q = 598 : _Q3 = 567 : _H3 = 345 : _D = 248 : _A = 199 : _C = 48 : _D3 = 559 : _D2 = 546 : _N = 24 : _I = 0 : _L1 = 101.7 : _L2 = 0
            ElseIf sGroesse = "600x48" Then
                _Q = 598 : _Q3 = 590 : _H3 = 345 : _D = 248 : _A = 189 : _C = 48 : _D3 = 575 : _D2 = 568 : _N = 48 : _I = 16 : _L1 = 101.7 : _L2 = 101.7
            ElseIf sGroesse = "625x24" Then
                _Q = 623 : _Q3 = 567 : _H3 = 345 : _D = 248 : _A = 199 : _C = 48 : _D3 = 559 : _D2 = 546 : _N = 24 : _I = 0 : _L1 = 156.4 : _L2 = 0
            ElseIf sGroesse = "625x54" Then
                _Q = 623 : _Q3 = 615 : _H3 = 345 : _D = 248 : _A = 189 : _C = 48 : _D3 = 600 : _D2 = 594 : _N = 54 : _I = 18 : _L1 = 101.7 : _L2 = 101.7
            ElseIf sGroesse = "825x72" Then
                _Q = 825 : _Q3 = 806 : _H3 = 410 : _D = 313 : _A = 222 : _C = 50 : _D3 = 796 : _D2 = 773 : _N = 72 : _I = 24 : _L1 = 101.7 : _L2 = 156.4
            End If

            ' V=1 replaces the table H3 after the lookup: 300 for "600x48", "625x54" and "825x72",
            ' and 200 for every other size.
            If _V = 1 Then
                If sGroesse = "600x48" Or sGroesse = "625x54" Or sGroesse = "825x72" Then
                    _H3 = 300
                Else
                    _H3 = 200
                End If
            End If
        End If

        ' These two checks apply in both branches and run after the tables, so "598" or "623" wins
        ' over any table Q. Any other presentation leaves Q as set above.
        If ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation = "598" Then
            _Q = 598
        End If

        If ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation = "623" Then
            _Q = 623
        End If

        ' This must run after every table assignment and before N is added. For example, "600x48"
        ' gives 48 − 16 = 32 and "825x72" gives 72 − 24 = 48, while sizes with I 0 keep N
        ' unchanged.
        _N = _N - _I

        sTyp = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation

        ' An empty part-04 option makes FARBE3 follow the type: "Z" keeps LLE 1 with RAL 9011, and
        ' any other type clears LLE and uses RAL 9010. "Q11" gives RAL 9011, and any other value
        ' gives RAL 9010, both keeping LLE 1.
        If ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation = "" Then
            If sTyp = "Z" Then
                sFarbe3 = "RAL 9011"
            Else
                _LLE = 0
                sFarbe3 = "RAL 9010"
            End If
        ElseIf ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation = "Q11" Then
            sFarbe3 = "RAL 9011"
        Else
            sFarbe3 = "RAL 9010"
        End If

        ' "P1" copies the color text from part 05 option 02 as it stands. Every other value gives
        ' RAL 9010.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            sFarbe2 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            sFarbe2 = "RAL 9010"
        End If


        data.AddVariable("Q3", _Q3)
        data.AddVariable("H3", _H3)
        data.AddVariable("D", _D)
        data.AddVariable("A", _A)
        data.AddVariable("C", _C)
        data.AddVariable("V", _V)
        data.AddVariable("L", _L)
        data.AddVariable("R", _R)
        data.AddVariable("Q", _Q)
        data.AddVariable("D2", _D2)
        data.AddVariable("D3", _D3)
        data.AddVariable("M", _M)
        data.AddVariable("N", _N)
        data.AddVariable("I", _I)
        data.AddVariable("L1", _L1)
        data.AddVariable("L2", _L2)
        data.AddVariable("LLE", _LLE)
        data.AddColor("FARBE2", sFarbe2.ToString)
        data.AddColor("FARBE3", sFarbe3.ToString)

        Return data
    End Function
#End Region

#Region "Flügeldrehtüren FD"
    ''' <summary>
    ''' Uses the same option flags as VARSLite_VDW but is driven by a numeric nominal size. R, Q and
    ''' D2 start out derived from that size, and the branches then replace only some of the
    ''' dimensions.
    ''' </summary>
    Protected Friend Shared Function VARSLite_FD(ordercode As IOrderCode) As VdiVariableData
        Dim data As New VdiVariableData
        Dim sFarbe2 As String = String.Empty
        Dim dNennweite = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim _Q3 As Double = 290 'combobox ComboBox = 300, 400, 500, 600, 625; Q3 muss um 20 mm kleiner als B sein => B = 320, 420, 520, 620, 645
        Dim _H3 As Double = 250
        Dim _D As Double = 198
        Dim _A As Double = 139
        Dim _C As Double = 50
        Dim _V As Double = 1 'Combobox Check Boxes B option
        Dim _L As Double = 1 '2. Combobox Check Boxes B option
        ' For nominal size 400 this gives R 400, Q 398 and D2 350. Branches that go through the
        ' 600/other rows below replace D2 with 538.
        Dim _R As Double = dNennweite
        Dim _Q As Double = dNennweite - 2
        Dim _D2 As Double = dNennweite - 50
        Dim _D3 As Double = 275
        Dim _M As Double = 1

        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "H" Then
            _V = 0
        End If

        If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "" Then
            _M = 0
        End If
        If ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "" Then
            _L = 0
        End If

        ' In the "R" branch, V=1 always sets H3 to 200, and C becomes 50 below 600 and 48 from 600
        ' up. Only 300, 400 and 500 match exactly, so 600, 625 or any other size take the last row
        ' with D2 538.
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
            If _V = 1 Then
                _H3 = 200
                If dNennweite < 600 Then
                    _C = 50
                Else
                    _C = 48
                End If
                If dNennweite = 300 Then
                    _D3 = 275 : _D = 158
                ElseIf dNennweite = 400 Then
                    _D3 = 364 : _D = 198
                ElseIf dNennweite = 500 Then
                    _D3 = 462 : _D = 198
                Else
                    _D3 = 559 : _D = 248 : _D2 = 538
                End If
            Else
                ' With V=0, sizes 400 and 500 keep the default D of 198. The 600 row and the
                ' fallback row set identical values.
                _C = 60
                If dNennweite = 300 Then
                    _H3 = 250 : _D3 = 273 : _D = 158 : _A = 139
                ElseIf dNennweite = 400 Then
                    _H3 = 295 : _D3 = 362 : _A = 149
                ElseIf dNennweite = 500 Then
                    _H3 = 295 : _D3 = 460 : _A = 149
                ElseIf dNennweite = 600 Then
                    _H3 = 345 : _D3 = 573 : _D = 248 : _D2 = 538 : _A = 195
                Else
                    _H3 = 345 : _D3 = 573 : _D = 248 : _D2 = 538 : _A = 195
                End If
            End If
        Else
            ' Outside "R", size 300 sets D to 158, while 400 and 500 keep D 198 and C 50. Every
            ' other size takes the Q3 567 row, and V=1 then forces H3 to 200 whatever the size.
            If dNennweite = 300 Then
                _Q3 = 290 : _H3 = 250 : _D = 158 : _A = 139 : _D3 = 275
            ElseIf dNennweite = 400 Then
                _Q3 = 372 : _H3 = 295 : _A = 164 : _D3 = 364
            ElseIf dNennweite = 500 Then
                _Q3 = 476 : _H3 = 295 : _A = 164 : _D3 = 462
            Else
                _Q3 = 567 : _H3 = 345 : _D = 248 : _D2 = 538 : _A = 199 : _C = 48 : _D3 = 559
            End If
            If _V = 1 Then
                _H3 = 200
            End If
        End If

        ' Only "598" or "623" replace Q. Otherwise Q stays at the nominal size minus 2.
        If ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation = "598" Then
            _Q = 598
        End If
        If ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation = "623" Then
            _Q = 623
        End If

        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            sFarbe2 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            sFarbe2 = "RAL 9010"
        End If

        ' The nominal size itself is added as NS, next to the dimensions derived from it.
        data.AddVariable("NS", dNennweite)
        data.AddVariable("Q3", _Q3)
        data.AddVariable("H3", _H3)
        data.AddVariable("D", _D)
        data.AddVariable("D3", _D3)
        data.AddVariable("A", _A)
        data.AddVariable("C", _C)
        data.AddVariable("V", _V)
        data.AddVariable("L", _L)
        data.AddVariable("R", _R)
        data.AddVariable("Q", _Q)
        data.AddVariable("D2", _D2)
        data.AddVariable("M", _M)
        data.AddColor("FARBE2", sFarbe2)

        Return data
    End Function
#End Region

#Region "Teleskop Drehflügeltüren TDF"
    ''' <summary>
    ''' Has the same structure as VARSLite_FD, except that R follows the nominal size only in the
    ''' "R" branch, and Q comes from a size table only outside it.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TDF(ordercode As IOrderCode) As VdiVariableData
        Dim data As New VdiVariableData
        Dim sFarbe2 As String = String.Empty
        Dim dNennweite = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim _Q3 As Double = 290 'combobox ComboBox = 300, 400, 500, 600, 625; Q3 muss um 20 mm kleiner als B sein => B = 320, 420, 520, 620, 645
        Dim _H3 As Double = 250
        Dim _D As Double = 158
        Dim _A As Double = 139
        Dim _C As Double = 50
        ' Outside the "R" branch R is never reassigned, so it stays 300 for every size. Inside
        ' that branch Q is never reassigned, so it stays 298.
        Dim _R As Double = 300
        Dim _Q As Double = 298
        Dim _D2 As Double = 250
        Dim _D3 As Double = 462
        Dim _L As Double = 1 '2. Combobox Check Boxes B option
        Dim _V As Double = 1 'Combobox Check Boxes B option
        Dim _M As Double = 1

        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "H" Then
            _V = 0
        End If
        If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "" Then
            _M = 0
        End If
        If ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "" Then
            _L = 0
        End If

        ' R is copied from the nominal size here, so only this branch makes R follow the ordered
        ' size.
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
            _R = dNennweite
            If _V = 1 Then
                ' With V=1, H3 is always 200. The 600 row and the fallback row are identical, so
                ' 625 or an unlisted size gives the same values as 600.
                _H3 = 200
                If dNennweite = 300 Then
                    _D3 = 275 : _D = 158 : _D2 = 254 : _C = 50
                ElseIf dNennweite = 400 Then
                    _D3 = 364 : _D = 198 : _D2 = 336 : _C = 50
                ElseIf dNennweite = 500 Then
                    _D3 = 462 : _D = 198 : _D2 = 440 : _C = 50
                ElseIf dNennweite = 600 Then
                    _D3 = 559 : _D = 248 : _D2 = 530 : _C = 48
                Else
                    _D3 = 559 : _D = 248 : _D2 = 530 : _C = 48
                End If
            Else
                ' With V=0, C is 60 at every size, and the 600 row and the fallback row again set
                ' the same values.
                If dNennweite = 300 Then
                    _H3 = 243 : _D3 = 273 : _D = 158 : _D2 = 254 : _C = 60 : _A = 139
                ElseIf dNennweite = 400 Then
                    _H3 = 290 : _D3 = 362 : _D = 198 : _D2 = 336 : _C = 60 : _A = 149
                ElseIf dNennweite = 500 Then
                    _H3 = 290 : _D3 = 460 : _D = 198 : _D2 = 440 : _C = 60 : _A = 149
                ElseIf dNennweite = 600 Then
                    _H3 = 344 : _D3 = 573 : _D = 248 : _D2 = 530 : _C = 60 : _A = 195
                Else
                    _H3 = 344 : _D3 = 573 : _D = 248 : _D2 = 530 : _C = 60 : _A = 195
                End If
            End If
        Else
            ' Q follows the size table here: 400 gives 398, 600 gives 598, and any size other than
            ' 300/400/500/600 takes the 623 row.
            If dNennweite = 300 Then
                _Q = 298 : _Q3 = 290 : _H3 = 250 : _D = 158 : _A = 139 : _C = 50 : _D3 = 275 : _D2 = 254
            ElseIf dNennweite = 400 Then
                _Q = 398 : _Q3 = 372 : _H3 = 295 : _D = 198 : _A = 164 : _C = 50 : _D3 = 364 : _D2 = 336
            ElseIf dNennweite = 500 Then
                _Q = 498 : _Q3 = 476 : _H3 = 295 : _D = 198 : _A = 164 : _C = 50 : _D3 = 462 : _D2 = 440
            ElseIf dNennweite = 600 Then
                _Q = 598 : _Q3 = 567 : _H3 = 345 : _D = 248 : _A = 199 : _C = 48 : _D3 = 559 : _D2 = 530
            Else
                _Q = 623 : _Q3 = 567 : _H3 = 345 : _D = 248 : _A = 199 : _C = 48 : _D3 = 559 : _D2 = 530
            End If
            ' V=1 overrides the table H3 with 200 after the lookup, whatever the size.
            If _V = 1 Then
                _H3 = 200
            End If
        End If

        ' "P1" copies the color text from part 05 option 02. Every other value falls back to RAL
        ' 9010.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            sFarbe2 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            sFarbe2 = "RAL 9010"
        End If

        data.AddVariable("NS", dNennweite)
        data.AddVariable("Q3", _Q3)
        data.AddVariable("H3", _H3)
        data.AddVariable("D", _D)
        data.AddVariable("A", _A)
        data.AddVariable("C", _C)
        data.AddVariable("V", _V)
        data.AddVariable("L", _L)
        data.AddVariable("R", _R)
        data.AddVariable("Q", _Q)
        data.AddVariable("D2", _D2)
        data.AddVariable("M", _M)
        data.AddVariable("D3", _D3)
        data.AddColor("FARBE2", sFarbe2.ToString)

        Return data
    End Function
#End Region

End Class
