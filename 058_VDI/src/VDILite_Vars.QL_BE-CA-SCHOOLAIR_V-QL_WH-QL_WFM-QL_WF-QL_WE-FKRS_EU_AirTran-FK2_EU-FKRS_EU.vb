' Translates a configured order code into a VdiVariableData set of named dimensions, switch flags
' and colours, with one shared function per product variant. Each function reads numeric values or
' presentation codes from fixed part and option positions of the order code. It derives further
' values from them through fixed offsets, lookup tables keyed on the nominal size and
' option-driven branches, then registers each result under a short variable key. The functions
' share no state; each builds and returns its own new VdiVariableData. Two of them return an empty
' set early for specific drive or release codes. The QL and AIE functions fall back to RAL 9010
' for unhandled surface codes, while the FK functions leave the colour empty.
Partial Public Class VDILite_Vars

#Region "AIE"

    ''' <summary>
    ''' Gets the vars qlbe.
    ''' </summary>
    ''' <param name="ordercode">The ordercode.</param>
    Protected Friend Shared Function VARSLite_QL_BE(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        '#######################################################################################################

        Dim vars As New VdiVariableData
        Dim farbe As String = String.Empty
        Dim farbe_strich As String = String.Empty
        Dim nennweite As Double
        Dim blechdicke As Double
        Dim b1 As Double
        Dim b2 As Double
        Dim l1 As Double
        Dim l2 As Double
        Dim d As Double
        Dim a As Double
        Dim lmax As Double


        '#######################################################################################################
        ' Von der Bestellung abhängige Bestellparameter
        nennweite = ordercode.GetPart("02").GetOption("07").CurrentSignature.GetValue(Of Double)      'Nennweite (= L)
        ' The width and length are read raw here; the AIE block below overwrites both, so after it
        ' b1 and b2 no longer hold the entered values.
        b2 = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)        'Breite
        b1 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)         'Länge (= L)
        blechdicke = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)  'Blechdicke (= T)

        '#######################################################################################################
        ' AIE-Berechnung 1 Blattalu
        lmax = 255
        ' d is two below the nominal size, so an entered 250 gives D = 248, while D1 keeps the
        ' full 250.
        d = nennweite - 2
        ' l1 and l2 must be taken from the entered width before b2 is overwritten, and b2 from the
        ' entered length before b1 is reduced; reordering these four lines changes every output.
        ' Example: entered b1 = 600 and b2 = 400 give l1 = 399, l2 = 300, b2 = 599 and b1 = 500.
        l1 = b2 - 1
        l2 = b2 - 100
        b2 = b1 - 1
        b1 = b1 - 100
        ' lmax and a are fixed for every order and are not read from the order code; lmax is
        ' emitted under the key H2.
        a = 127

        '#######################################################################################################
        ' Farbe
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            'Farben RAL, SAS
            farbe = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "A2" Then
            'Farben ALU
            farbe = "ALUMINIUMPOLIERT"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS" Then
            ' For code PS the colour name comes from option 03 instead of option 02, and the
            ' presentation text is used as the colour name as it stands.
            farbe = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        Else
            ' Any other surface code, including an empty one, falls back to RAL 9010.
            farbe = "RAL 9010"
        End If

        '#######################################################################################################
        ' Originale BC-VBA Variablen als Doubles
        vars.AddColor("FARBE1", farbe.ToString)
        ' FARBE2 receives the same colour name as FARBE1, registered through the shaded colour
        ' call.
        vars.AddColorShaded("FARBE2", farbe.ToString)
        vars.AddVariable("H1", blechdicke)
        vars.AddVariable("H2", lmax)
        vars.AddVariable("D", d)
        ' The key B1 receives the variable b2 and B2 receives b1. With the example above B1 = 599
        ' and B2 = 500, while T1 = 399 and T2 = 300 carry the values derived from the entered
        ' width.
        vars.AddVariable("B1", b2)
        vars.AddVariable("B2", b1)
        vars.AddVariable("T1", l1)
        vars.AddVariable("T2", l2)
        vars.AddVariable("A", a)
        ' D1 carries the unreduced nominal size, next to D, which is two less.
        vars.AddVariable("D1", nennweite)

        Return vars
    End Function
#End Region

#Region "CA"


    ''' <summary>
    ''' Gets the vars ca.
    ''' </summary>
    ''' <param name="ordercode">The ordercode.</param>
    Protected Friend Shared Function VARSLite_CA(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        ' ####################################################################################################################
        Dim vars As New VdiVariableData
        Dim nennweite As Double
        Dim brges As Double
        Dim br As Double
        Dim br1 As Double
        Dim br2 As Double
        Dim hi As Double
        Dim variante As String
        Dim blau As Integer
        Dim bez As Double
        Dim dw As Double
        Dim boltrd As Double
        Dim boltd As Double
        Dim boltmg As Double
        Dim anzboltr As Integer

        ' ####################################################################################################################
        ' gesamtlaenger Tunnel Ausführung
        brges = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        ' ####################################################################################################################
        ' Variante
        variante = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
        ' hi is read from part 01 and only feeds the cover width D3 further down.
        hi = ordercode.GetPart("01").GetOption("01").CurrentSignature.GetValue(Of Double)

        ' ####################################################################################################################
        ' BC-Variable 1 Decklaenge
        '###################################################################################################################
        ' sw=0, jedoch in Dezimal umrechnen und Nennweite addieren (vgl. CABC2.BAS)
        nennweite = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double) '  922/FW /Nennweite
        ' br is preset to the full length and then replaced by the variant switch. br1 is always
        ' based on brges, not on the variant-adjusted br, so no variant changes L1; brges = 1000
        ' gives br1 = 880 for every variant.
        br = brges
        br1 = brges - 120
        ' These defaults remain whenever the nominal size is missing from the table below: dw and
        ' boltrd stay 0 and anzboltr stays 4. boltd and boltmg are the same for every size.
        blau = 0
        boltd = 9.5
        boltmg = 4
        anzboltr = 4
        dw = 0
        boltrd = 0

        ' ####################################################################################################################
        ' Variante
        Select Case variante
            ' An empty variant and VD2 both keep the full length; only VD2 also raises the blau
            ' flag emitted as DL.
            Case ""
                br = brges
            Case "VD2"
                br = brges
                blau = 1
            ' VF1 shortens the length by 10, so brges = 1000 gives L = 990.
            Case "VF1"
                br = brges - 10

            ' Every other variant code, including any unlisted one, shortens the length by 20, so
            ' brges = 1000 gives L = 980.
            Case Else
                br = brges - 20 ' Optionen 3 und 4
        End Select

        ' ####################################################################################################################
        ' BC-Variable 2 Deckbreite
        bez = nennweite - 1
        ' Sizes above 400 take two off instead of one: 400 gives D = 399, while 450 gives D = 448.
        If nennweite > 400 Then
            bez = nennweite - 2
        End If
        ' D3 adds hi on both sides of D. With nominal size 315 and hi = 50, D = 314 and D3 = 414.
        br2 = bez + (2 * hi)

        ' ####################################################################################################################
        ' BC-Variable 4
        Select Case nennweite
            ' The cases compare the Double exactly, so only these whole sizes match. For example,
            ' 315 yields D1 = 352, D2 = 378 and N = 8, while an unlisted size such as 300 keeps
            ' the zero defaults and N = 4.
            Case 100
                dw = 132
                boltrd = 152
            Case 125
                dw = 157
                boltrd = 177
            Case 160
                dw = 192
                boltrd = 212
                anzboltr = 6
            Case 200
                dw = 233
                boltrd = 253
                anzboltr = 6
            Case 250
                dw = 283
                boltrd = 303
                anzboltr = 6
            Case 315
                dw = 352
                boltrd = 378
                anzboltr = 8
            Case 400
                dw = 438
                boltrd = 464
                anzboltr = 8
            Case 450
                dw = 488
                boltrd = 514
                anzboltr = 8
            Case 500
                dw = 538
                boltrd = 564
                anzboltr = 8
            ' Up to 250, D2 exceeds D1 by 20; from 315 to 500 by 26; from 560 on by 34. N is 4 for
            ' 100 and 125, 6 from 160 to 250, 8 from 315 to 500, 12 from 560 to 710 and 16 at 800.
            Case 560
                dw = 600
                boltrd = 634
                anzboltr = 12
            Case 630
                dw = 670
                boltrd = 704
                anzboltr = 12
            Case 710
                dw = 750
                boltrd = 784
                anzboltr = 12
            Case 800
                dw = 840
                boltrd = 874
                anzboltr = 16
        End Select

        ' ####################################################################################################################
        ' VDI-Variablen
        vars.AddVariable("L", br)
        vars.AddVariable("L1", br1)
        vars.AddVariable("D", bez)
        vars.AddVariable("D1", dw)
        vars.AddVariable("D2", boltrd)
        vars.AddVariable("D3", br2)
        vars.AddVariable("D4", boltd)
        vars.AddVariable("DN", nennweite)
        ' blau is an Integer flag that is 1 only for variant VD2.
        vars.AddVariable("DL", blau)
        vars.AddVariable("T", boltmg)
        ' N is the Integer bolt count from the table, or 4 when the size is not listed.
        vars.AddVariable("N", anzboltr)

        Return vars
    End Function
#End Region

#Region "FB"

    ''' <summary>
    ''' Gets the vars schoolair v.
    ''' </summary>
    ''' <param name="ordercode">The ordercode.</param>
    Protected Friend Shared Function VARSLite_SCHOOLAIR_V(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        ' ####################################################################################################################
        Dim vars As New VdiVariableData
        Dim r As Double


        ' ####################################################################################################################
        'Variante R = 0 Wassererwaermer (Heizkassette) = 1 Kuehlregister
        If ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "KL" Then
            ' Only presentation KL of option 05 gives R = 0; every other code, an empty one
            ' included, gives R = 1.
            r = 0
        Else
            r = 1
        End If

        ' ####################################################################################################################
        'VDI Variablen
        vars.AddVariable("R", r)

        Return vars
    End Function
#End Region

#Region "QL"


    ''' <summary>
    ''' Gets the vars qlwh.
    ''' </summary>
    ''' <param name="ordercode">The ordercode.</param>
    Protected Friend Shared Function VARSLite_QL_WH(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        ' #######################################################################################################################
        Dim vars As New VdiVariableData
        Dim H1 As Double
        Dim H2 As Double
        Dim B1 As Double
        Dim D1 As Double
        Dim D As Double
        Dim A As Double
        Dim H3 As Double
        Dim S As Double
        Dim HU As Double
        Dim HO As Double
        Dim K As Double
        Dim FARBE As String = String.Empty
        Dim FARBE_STRICH As String = String.Empty

        '#######################################################################################################################
        '      ' Ermittlung der Bestell-Parameter, sw = 0
        '

        B1 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        ' Option 03 is read into D1 but emitted as T1, and option 07 is read into D, the nominal
        ' size that drives the A lookup.
        H1 = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        D1 = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        D = ordercode.GetPart("02").GetOption("07").CurrentSignature.GetValue(Of Double)

        '#######################################################################################################################
        ' 938/FW/
        Select Case D
            ' A is looked up by exact nominal size; any unlisted size, including sizes below 125,
            ' falls to A = 220.
            Case 125
                A = 83
            Case 160
                A = 100
            Case 200
                A = 120
            Case 250
                A = 145
            Case 315
                A = 178
            Case Else
                A = 220
        End Select

        '#######################################################################################################################
        ' Funktionsklasse
        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "K0" Then
            ' Each class from K0 to K4 fixes H2 at 1500, raises H3 in steps from 2000 to 3500 and
            ' sets K = 1.
            H2 = 1500
            H3 = 2000
            K = 1
        ElseIf ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "K1" Then
            H2 = 1500
            H3 = 2600
            K = 1
        ElseIf ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "K2" Then
            H2 = 1500
            H3 = 2900
            K = 1
        ElseIf ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "K3" Then
            H2 = 1500
            H3 = 3200
            K = 1
        ElseIf ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "K4" Then
            H2 = 1500
            H3 = 3500
            K = 1
        Else
            ' Without a listed class both heights follow the entered H1 and K keeps its default 0,
            ' which also makes H3 - H2 zero in the HO test below.
            H2 = H1
            H3 = H1
        End If

        '#######################################################################################################################
        ' 950/FW/ Sollluftmenge
        S = ordercode.GetPart("04").GetOption("01").CurrentSignature.GetValue(Of Double)

        '#######################################################################################################################
        'RR: Ermittlung der Bestell-Parameter, sw = 1
        ' 941/FW/ Unterlüftung
        If S < 60 Then
            ' HU is never below 60: S = 40 gives HU = 60, while S = 90 gives HU = 90.
            HU = 60
        Else
            If S >= 60 Then
                HU = S
            End If
        End If

        ' 961/FW/ Oberlüftung
        If H3 - H2 < 60 Then
            ' With a class from K0 to K4 the gap H3 - H2 is at least 500, so HO = 0; without one
            ' the gap is 0 and HO = 60.
            HO = 60
        Else
            HO = 0
        End If

        ' Ermittlung der Stahl/Alu-Farbe
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            ' Option 02 supplies the colour name for P1 and option 03 for PS; unlike the AIE
            ' function, A2 is not handled and falls to RAL 9010.
            FARBE = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS" Then
            FARBE = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        Else : FARBE = "RAL 9010"
        End If

        '' VDI-Variablen
        vars.AddVariable("B1", B1)
        vars.AddVariable("H1", H1)
        ' The key T1 carries the value read into D1 from option 03.
        vars.AddVariable("T1", D1)
        vars.AddVariable("H2", H2)
        vars.AddVariable("D", D)
        vars.AddVariable("A", A)
        vars.AddVariable("H3", H3)
        vars.AddVariable("S", S)
        vars.AddVariable("HU", HU)
        vars.AddVariable("HO", HO)
        ' K is 1 for a listed function class and 0 otherwise.
        vars.AddVariable("K", K)

        '' VC-Farben Einträge
        vars.AddColor("FARBE1", FARBE.ToString)
        vars.AddColorShaded("FARBE2", FARBE.ToString)

        Return vars
    End Function

    ''' <summary>
    ''' Gets the vars qlwfm.
    ''' </summary>
    ''' <param name="ordercode">The ordercode.</param>
    Protected Friend Shared Function VARSLite_QL_WFM(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        '#######################################################################################################################
        Dim vars As New VdiVariableData
        Dim B1 As Double
        Dim H1 As Double
        Dim T1 As Double
        Dim B4 As Double
        Dim T4 As Double
        Dim S As Double
        Dim HU As Double
        Dim L As Double
        Dim R As Double
        Dim O As Double
        Dim FARBE As String = String.Empty
        Dim FARBE_STRICH As String = String.Empty

        '#######################################################################################################################
        ' Montagekanten
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "O" Then
            ' Only presentation O sets the flag; O = 1 later forces HU to 0.
            O = 1
        Else
            O = 0
        End If

        '#######################################################################################################################
        ' Anordnung

        If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "2L" Then
            ' 2L and 2R each set one side, 3 sets both, and any other code leaves both L and R at
            ' 0.
            L = 1
            R = 0
        ElseIf ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "2R" Then
            L = 0
            R = 1
        ElseIf ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "3" Then
            L = 1
            R = 1
        Else
            L = 0
            R = 0
        End If

        '#######################################################################################################################
        ' Ermittlung der Bestell-Parameter, sw = 0
        B1 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        H1 = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        T1 = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        ' B4 and T4 are taken as read here, whereas QL_WF shifts the same options by -2.
        B4 = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)
        T4 = ordercode.GetPart("02").GetOption("05").CurrentSignature.GetValue(Of Double)

        ' 950/FW/ Sollluftmenge
        S = ordercode.GetPart("04").GetOption("01").CurrentSignature.GetValue(Of Double)

        ' Ermittlung der Stahl/Alu/Farbe
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS" Then
            FARBE = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "A2" Then
            ' This function also maps A2 and OO to fixed colour names; other unmatched codes fall
            ' back to RAL 9010.
            FARBE = "STAHLMATT"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "OO" Then
            FARBE = "ZINKMATT"
        Else
            FARBE = "RAL 9010"
        End If

        ' 941/FW/ Unterlüftung
        If O = 0 Then
            ' Without O, HU is at least 100: S = 80 gives 100 and S = 150 gives 150. With O = 1 it
            ' is 0, whatever S is.
            If S < 100 Then
                HU = 100
            Else
                HU = S
            End If
        Else
            HU = 0
        End If

        '#######################################################################################################################
        ' VDI-Variablen
        vars.AddVariable("B1", B1)
        vars.AddVariable("H1", H1)
        vars.AddVariable("T1", T1)
        vars.AddVariable("B4", B4)
        vars.AddVariable("T4", T4)
        vars.AddVariable("S", S)
        vars.AddVariable("HU", HU)
        vars.AddVariable("L", L)
        vars.AddVariable("R", R)
        vars.AddVariable("O", O)

        ' VC-Farben Einträge
        vars.AddColor("FARBE1", FARBE.ToString)
        vars.AddColorShaded("FARBE2", FARBE.ToString)
        Return vars
    End Function

    ''' <summary>
    ''' Gets the vars qlwf.
    ''' </summary>
    ''' <param name="ordercode">The ordercode.</param>
    Protected Friend Shared Function VARSLite_QL_WF(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        '#######################################################################################################################
        Dim vars As New VdiVariableData
        Dim B1 As Double
        Dim H1 As Double
        Dim T1 As Double
        Dim B4 As Double
        Dim T4 As Double
        Dim D As Double
        Dim A As Double
        Dim SH As Integer
        Dim SB As Double
        Dim ST As Double
        Dim SS As Integer
        Dim L As Integer
        Dim R As Integer
        Dim SR As Integer
        Dim FARBE As String = String.Empty
        Dim FARBE_STRICH As String = String.Empty

        '#######################################################################################################################
        ' Ermittlung der Bestell-Parameter, sw = 0
        ' + 2 siehe Etage 2 Nr. 1
        B1 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double) + 2
        ' B1, H1 and T1 carry +2 and B4, T4 and D carry -2, all before A, SB and ST are derived.
        ' Example: an entered B1 of 500 and T1 of 300 give B1 = 502, SB = 462, A = 151 and ST =
        ' 282.
        H1 = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double) + 2
        T1 = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double) + 2
        ' - 2 siehe Etage 2 Nr. 1
        B4 = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double) - 2
        T4 = ordercode.GetPart("02").GetOption("05").CurrentSignature.GetValue(Of Double) - 2
        D = ordercode.GetPart("02").GetOption("07").CurrentSignature.GetValue(Of Double) - 2

        ' 950/FW/ Sollluftmenge
        SH = ordercode.GetPart("04").GetOption("01").CurrentSignature.GetValue(Of Integer)
        '' Seitenzulauf
        L = 0
        ' L and R default to 0, so an unmatched arrangement code leaves both off; SR defaults to
        ' 100.
        R = 0
        SR = 100

        '' Kantenverl laufend
        A = T1 / 2

        '' Kantenverl rechts
        SB = B1 - 40

        '' Kantenverl links
        ST = T1 - 20
        ' Setting RAL 9010 first makes it the fallback when none of the colour options below
        ' match.
        FARBE = "RAL 9010"

        '' Folgende Parameter ueber Optionen steuern
        If ordercode.GetPart("04").GetOption("00").CurrentSignature.Presentation = "S" Then
            ' Presentation S of option 00 in part 04 turns the SS flag on; any other code leaves
            ' it 0.
            SS = 1
        Else
            SS = 0
        End If


        ' The same mapping as in QL_WFM: 2L sets L, 2R sets R, and 3 sets both.
        If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "2L" Then
            L = 1
        ElseIf ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "2R" Then
            R = 1
        ElseIf ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "3" Then
            L = 1
            R = 1
        End If

        '' 950/FW Zuluftschlitz unten
        If SH > 100 Then
            ' SR ends up as the larger of SH and 100: SH = 80 gives SR = 100, while SH = 140 gives
            ' SR = 140.
            SR = SH
        End If

        '' Ermittlung der Stahl/Alu via Option
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS" Then
            FARBE = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "A2" Then
            ' Without an Else, codes other than P1, PS and A2 keep the RAL 9010 set earlier.
            FARBE = "STAHLMATT"
        End If

        '' VDI Variablen
        vars.AddVariable("B1", B1)
        vars.AddVariable("H1", H1)
        vars.AddVariable("T1", T1)
        vars.AddVariable("B4", B4)
        vars.AddVariable("T4", T4)
        vars.AddVariable("D", D)
        vars.AddVariable("A", A)
        ' SH is emitted as the Integer read above; SS, L, R and SR are Integer values as well.
        vars.AddVariable("SH", SH)
        vars.AddVariable("SB", SB)
        vars.AddVariable("ST", ST)
        vars.AddVariable("SS", SS)
        vars.AddVariable("L", L)
        vars.AddVariable("R", R)
        vars.AddVariable("SR", SR)

        'Stahl/Alu Farbe und gestrichelt VC-Farbwerte uebernehmen
        vars.AddColor("Farbe1", FARBE.ToString)
        vars.AddColorShaded("Farbe2", FARBE.ToString)

        Return vars
    End Function

    ''' <summary>
    ''' Gets the vars qlwe.
    ''' </summary>
    ''' <param name="ordercode">The ordercode.</param>
    Protected Friend Shared Function VARSLite_QL_WE(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        '#######################################################################################################################
        Dim vars As New VdiVariableData
        Dim BT As Double
        Dim BL As Double
        Dim BH As Double
        Dim A As Double
        Dim B As Double
        Dim D As Double
        Dim FARBE As String = String.Empty
        Dim FARBE_STRICH As String = String.Empty


        ' '#######################################################################################################################
        '       ' Ermittlung der Bestell-Parameter, sw = 0

        BL = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        ' BL, BH and BT come from options 01 to 03, B from 04 and A from 05 of part 02, all taken
        ' as read.
        BH = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        BT = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        B = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)
        A = ordercode.GetPart("02").GetOption("05").CurrentSignature.GetValue(Of Double)
        ' Only D is adjusted, by -2 as in QL_WF, so an entered 250 gives D = 248.
        D = ordercode.GetPart("02").GetOption("07").CurrentSignature.GetValue(Of Double) - 2

        ' ' Ermittlung der Stahl/Alu/Farbe via Option
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS" Then
            FARBE = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "A2" Then
            ' A2 maps to STAHLMATT, and every other unmatched code, an empty one included, maps to
            ' RAL 9010.
            FARBE = "STAHLMATT"
        Else
            FARBE = "RAL 9010"
        End If

        '' VDI-Variablen
        vars.AddVariable("BT", BT)
        vars.AddVariable("BL", BL)
        vars.AddVariable("BH", BH)
        vars.AddVariable("A", A)
        vars.AddVariable("B", B)
        vars.AddVariable("D", D)

        '' VC-Farben Einträge
        vars.AddColor("FARBE1", FARBE.ToString)
        vars.AddColorShaded("FARBE2", FARBE.ToString)

        Return vars
    End Function

#End Region

#Region "FK"

    ''' <summary>
    ''' Gets the vars fkrs eu airtran.
    ''' </summary>
    ''' <param name="ordercode">The ordercode.</param>
    Protected Friend Shared Function VARSLite_FKRS_EU_AirTran(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        '#######################################################################################################################
        Dim vars As New VdiVariableData
        Dim laenge As Double
        Dim nennweite As Double
        Dim breite As Double
        Dim d1 As Double
        Dim les As Double
        Dim wa As Double
        Dim wb As Double
        Dim l1 As Integer
        Dim l2 As Integer
        Dim l3 As Integer
        Dim l4 As Integer
        Dim farbe As String = String.Empty
        Dim zubehoer As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        ' oberflaeche alone decides the colour below.
        Dim oberflaeche As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation

        '#######################################################################################################################
        ' Ermittlung der Bestell-Parameter
        nennweite = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)
        ' These defaults remain for a nominal size outside the table: D1 = 200, B = 250 and WA =
        ' WB = 0. L stays 400 and L1 to L4 stay 0 in every path.
        d1 = 200
        breite = 250
        les = 0
        laenge = 400
        l1 = 0
        l2 = 0
        l3 = 0
        l4 = 0
        wa = 0
        wb = 0

        ' LES becomes 150 for sizes above 223, so 224 is the first listed size that gets it.
        If nennweite > 223 Then
            les = 150
        End If

        '#######################################################################################################################
        ' Abmessungen je Nennweite
        Select Case nennweite
            ' These are exact Double matches. B is always 50 above D1, WA falls from 113 to 53 as
            ' the size grows, and WB falls from 25 to 10.
            Case 125
                d1 = 250
                breite = 300
                wa = 113
                wb = 25
            Case 150
                d1 = 250
                breite = 300
                wa = 102
                wb = 20
            Case 160
                d1 = 250
                breite = 300
                wa = 97
                wb = 20
            Case 180
                d1 = 300
                breite = 350
                wa = 95
                wb = 15
            Case 200
                d1 = 300
                breite = 350
                wa = 82
                wb = 15
            Case 224
                d1 = 350
                breite = 400
                wa = 75
                wb = 15
            Case 250
                d1 = 350
                breite = 400
                wa = 68
                wb = 10
            Case 280
                d1 = 400
                breite = 450
                wa = 63
                wb = 10
            Case 315
                d1 = 400
                breite = 450
                ' 315 sets no wb, so WB keeps its default 0 for that size.
                wa = 53
        End Select

        '#######################################################################################################################
        ' Farbe
        Select Case oberflaeche
            ' Only the surface codes empty, 1 and 2 are mapped; any other code leaves farbe as the
            ' empty string it was initialised to.
            Case ""
                farbe = "ZINKMATT"
            Case "1"
                farbe = "RAL 7001"
            Case "2"
                farbe = "ALUMINIUMPOLIERT"
        End Select

        '#######################################################################################################################
        ' VDI-Variablen
        vars.AddColor("FARBE1", farbe.ToString)
        vars.AddVariable("LES", les)
        vars.AddVariable("DN", nennweite)
        vars.AddVariable("D1", d1)
        vars.AddVariable("B", breite)
        vars.AddVariable("L", laenge)
        vars.AddVariable("L1", l1)
        vars.AddVariable("L2", l2)
        vars.AddVariable("L3", l3)
        vars.AddVariable("L4", l4)
        vars.AddVariable("WA", wa)
        vars.AddVariable("WB", wb)

        Return vars
    End Function

    ''' <summary>
    ''' Gets the vars fk2 eu.
    ''' </summary>
    ''' <param name="ordercode">The ordercode.</param>
    Protected Friend Shared Function VARSLite_FK2_EU(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        '#######################################################################################################################
        Dim vars As New VdiVariableData
        Dim hoehe As Double
        Dim breite As Double
        Dim gk As Double
        Dim kb As Double
        Dim ls As Double
        Dim vbs As Integer
        Dim ves As Integer
        Dim l As Integer
        Dim farbe As String = String.Empty
        Dim farbe_strich As String = String.Empty
        Dim farbe3 As String = String.Empty
        Dim zubehoer As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        Dim gehaeuse As String = ordercode.GetPart("03").GetOption("03").CurrentSignature.Presentation
        Dim oberflaeche As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim ausloesung As String = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation
        Dim antrieb As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation

        '#######################################################################################################################
        ' Ermittlung der Bestell-Parameter
        breite = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)
        hoehe = ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double)
        ' ls is 1 unless a left-hand drive code turns it to -1.
        ls = 1

        ' For the release codes XFM10 and XFM20 the function returns the new, empty variable set,
        ' so no dimension or colour is added.
        If ausloesung = "XFM10" Or ausloesung = "XFM20" Then
            Return vars
        End If

        ' Linksantrieb
        If antrieb = "GLM100L" Or antrieb = "GLM125L" Or antrieb = "GLM150L" Or antrieb = "GLM155L" Or antrieb = "GLM175L" Or antrieb = "GLM200L" Then
            ' Only the six listed drive codes flip LS to -1.
            ls = -1
        End If

        ' The defaults are L = 0, VBS = VES = 0, KB = 1 and GK = 30. Housing 500 then sets L = 1
        ' and KB = 0.
        l = 0
        vbs = 0
        ves = 0
        kb = 1
        gk = 30

        If gehaeuse = "500" Then
            l = 1
        End If

        ' And binds tighter than Or, so this reads (breite > 600 And hoehe > 400) Or (breite > 200
        ' And hoehe > 500). For example, 700 x 450 and 300 x 550 both give GK = 40, while 300 x
        ' 450 keeps 30.
        If breite > 600 And hoehe > 400 Or breite > 200 And hoehe > 500 Then
            gk = 40
        End If

        If gehaeuse = "500" Then
            kb = 0
        End If

        ' These rules apply only when an accessory code is present. For housing 305 the first
        ' branch catches every hoehe below 450, so the second branch is reached only from 450 up.
        ' Hoehe 420 gives VES = 1 alone, while hoehe 500 gives VBS = VES = L = 1.
        If zubehoer <> "" And gehaeuse = "305" And hoehe < 450 Then
            ves = 1
        ElseIf zubehoer <> "" And gehaeuse = "305" And hoehe > 400 Then
            vbs = 1
            ves = 1
            l = 1
        ElseIf zubehoer <> "" And gehaeuse = "500" And hoehe > 400 Then
            ' For housing 500, L is already 1 from the housing check, so only VBS and VES change
            ' here, and only for hoehe above 400.
            vbs = 1
            ves = 1
        End If

        '#######################################################################################################################
        ' Farbe
        If oberflaeche = "" Then
            farbe = "ZINKMATT"
        ElseIf oberflaeche = "1" Then
            farbe = "RAL 7001"
        ElseIf oberflaeche = "2" Then
            farbe = "ALUMINIUMPOLIERT"
        End If
        ' FARBE3 is fixed to RAL 7031 whatever the surface; an unmatched surface leaves FARBE1 and
        ' FARBE2 as the empty string.
        farbe3 = "RAL 7031"

        '#######################################################################################################################
        ' VDI-Variablen
        vars.AddColor("FARBE1", farbe.ToString)
        vars.AddColor("FARBE3", farbe3.ToString)
        vars.AddColorShaded("FARBE2", farbe.ToString)
        vars.AddVariable("L", l)
        vars.AddVariable("LS", ls)
        vars.AddVariable("H", hoehe)
        vars.AddVariable("B", breite)
        vars.AddVariable("GK", gk)
        vars.AddVariable("KB", kb)
        vars.AddVariable("VBS", vbs)
        vars.AddVariable("VES", ves)

        Return vars
    End Function

    ''' <summary>
    ''' Gets the vars fkrs eu.
    ''' </summary>
    ''' <param name="ordercode">The ordercode.</param>
    Protected Friend Shared Function VARSLite_FKRS_EU(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        '#######################################################################################################################
        Dim vars As New VdiVariableData
        Dim laenge As Double
        Dim nennweite As Double
        Dim breite As Double
        Dim d1 As Double
        Dim les As Double
        Dim l1 As Integer
        Dim l2 As Integer
        Dim l3 As Integer
        Dim l4 As Integer
        Dim farbe As String = String.Empty
        ' These four presentation codes control the early exit, the switch flags and the colour.
        Dim antrieb As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
        Dim schalter As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        Dim ausloesung As String = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation
        Dim oberflaeche As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation

        ' Drive TS2, or any of the four listed release codes, returns the empty variable set
        ' before any value is added.
        If antrieb = "TS2" Or ausloesung = "Z43RM" Or ausloesung = "Z45RM" Or ausloesung = "Z43RMS" Or ausloesung = "Z45RMS" Then
            Return vars
        End If

        '#######################################################################################################################
        ' Ermittlung der Bestell-Parameter
        nennweite = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)
        d1 = 200
        breite = 250
        les = 0
        laenge = 400
        ' L1 and L2 start at 1 and the switch code below clears them. L3 is 0 in every path and L
        ' stays 400.
        l1 = 1
        l2 = 1
        l3 = 0
        l4 = 0

        ' The same rule as in the AirTran variant applies: LES = 150 from size 224 up.
        If nennweite > 223 Then
            les = 150
        End If

        '#######################################################################################################################
        ' Abmessungen je Nennweite
        Select Case nennweite
            ' CDbl turns each literal into the Double being compared. The D1 and B table matches
            ' the AirTran variant, but no WA or WB is set here.
            Case CDbl("125")
                d1 = 250
                breite = 300
            Case CDbl("150")
                d1 = 250
                breite = 300
            Case CDbl("160")
                d1 = 250
                breite = 300
            Case CDbl("180")
                d1 = 300
                breite = 350
            Case CDbl("200")
                d1 = 300
                breite = 350
            Case CDbl("224")
                d1 = 350
                breite = 400
            Case CDbl("250")
                d1 = 350
                breite = 400
            Case CDbl("280")
                d1 = 400
                breite = 450
            Case CDbl("315")
                d1 = 400
                breite = 450
        End Select

        '#######################################################################################################################
        ' Schalter
        Select Case schalter
            ' S0 clears L1 only, 0S clears L2 only, and SS clears both.
            Case "S0"
                l1 = 0
            Case "0S"
                l2 = 0
            Case "SS"
                l1 = 0
                l2 = 0
            ' For 0A and SA the move from L2 to L4 depends on the size. SA with 250 gives L1 = 0,
            ' L2 = 0 and L4 = 1, while SA with 160 gives L1 = 0 and leaves L2 = 1 and L4 = 0.
            Case "0A"
                If nennweite > 223 Then
                    l2 = 0
                    l4 = 1
                End If
            Case "SA"
                l1 = 0
                If nennweite > 223 Then
                    l2 = 0
                    l4 = 1
                End If
            Case "AS"
                ' AS clears L2 regardless of size; any other switch code keeps L1 = L2 = 1.
                l2 = 0
        End Select

        '#######################################################################################################################
        ' Farbe
        Select Case oberflaeche
            ' Unmapped surface codes leave FARBE1 as an empty string.
            Case ""
                farbe = "ZINKMATT"
            Case "1"
                farbe = "RAL 7001"
            Case "2"
                farbe = "ALUMINIUMPOLIERT"
        End Select

        '#######################################################################################################################
        ' VDI-Variablen
        vars.AddColor("FARBE1", farbe.ToString)
        vars.AddVariable("LES", les)
        vars.AddVariable("DN", nennweite)
        vars.AddVariable("D1", d1)
        vars.AddVariable("B", breite)
        vars.AddVariable("L", laenge)
        vars.AddVariable("L1", l1)
        vars.AddVariable("L2", l2)
        vars.AddVariable("L3", l3)
        vars.AddVariable("L4", l4)

        Return vars
    End Function

#End Region

End Class
