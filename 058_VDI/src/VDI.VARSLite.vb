' Turns a configured order code into named drawing variables and colours for several product
' families, with one shared function per family. Each function reads numeric option values and
' option presentation codes from numbered parts of the IOrderCode. It then derives dimensions,
' flags and counts through fixed lookup tables and simple formulas, and stores them in a new
' VdiVariableData under short keys. Numbers go in through AddVariable and colour names through
' AddColor, and most functions also register a shaded copy of the first colour through
' AddColorShaded. The functions shown use only local variables, so they can be called in any
' order.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.ProductGroup.Interfaces

Partial Public Class VDILite_Vars

    ''' <summary>
    ''' Sets a single flag R from part 01 option 05: the presentation "KL" gives 0, and every other
    ''' code, including an empty one, gives 1.
    ''' </summary>
    Protected Friend Shared Function VARSLite_SCHOOLAIR_V(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim data As New VdiVariableData

        'Vorgabe TAS : Aufbau
        Dim DV3009_R As Double
        If ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "KL" Then
            DV3009_R = 0
        Else
            DV3009_R = 1
        End If

        data.AddVariable("R", DV3009_R)

        Return data
    End Function

    '------------------------------------------------------------------------------
    '   Name: VARSLite_QL_WH
    '   Inhalt: Aufruf der Icelib-Bildteile
    '   Parameter:  orderCode
    '   Returnwert: data
    '-------------------------------------------------------------------------------
    Protected Friend Shared Function VARSLite_QL_WH(ByVal ordercode As IOrderCode) As VdiVariableData

        ' Collects outer dimensions, a socket-dependent offset, height bands and colours for the
        ' drawing. Numeric values come from parts 02 and 04, and presentation codes from parts 03
        ' and 05.
        Dim data As New VdiVariableData

        Dim DV8050_B1 As Double                'Breite über WDG
        Dim DV8050_H1 As Double                'Höhe über WDG
        Dim DV8050_T1 As Double                'Tiefe über WDG
        Dim DV8050_H2 As Double                'Wärmedurchgangshöhe
        Dim DV8050_D As Double                 'Stutzen-Durchmesser
        Dim DV8050_A As Double                 'Abstand Unterkante WDG zur Unterkante Stutzen
        Dim DV8050_H3 As Double                'Höhe WDG zur Winddichte (Unterkante)
        Dim DV8050_S As Double                 'Kanalhöhe
        Dim DV8050_HU As Double                'Höhe UWDG
        Dim DV8050_HO As Double                'Höhe OWDG
        Dim DV8050_K As Double
        Dim DV8050_FARBE1 As String = String.Empty
        Dim DV8050_FARBE2 As String = String.Empty


        'Breite <-> Laengen
        DV8050_B1 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        'Höhe
        DV8050_H1 = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        'Tiefe
        DV8050_T1 = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        'Stutzen-Durchmesser
        DV8050_D = ordercode.GetPart("02").GetOption("07").CurrentSignature.GetValue(Of Double)

        ' Fixed lookup from socket diameter to offset A: 125→83, 160→100, 200→120, 250→145,
        ' 315→178. Any other diameter falls through to 220.
        If DV8050_D = 125 Then
            DV8050_A = 83
        ElseIf DV8050_D = 160 Then
            DV8050_A = 100
        ElseIf DV8050_D = 200 Then
            DV8050_A = 120
        ElseIf DV8050_D = 250 Then
            DV8050_A = 145
        ElseIf DV8050_D = 315 Then
            DV8050_A = 178
        Else : DV8050_A = 220
        End If

        'Bereich abfragen
        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "K0" Then
            ' Part 03 codes K0 to K4 all fix H2 at 1500, differ only in H3 (2000, 2600, 2900,
            ' 3200, 3500) and set K to 1.
            DV8050_H2 = 1500
            DV8050_H3 = 2000
            DV8050_K = 1
        ElseIf ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "K1" Then
            DV8050_H2 = 1500
            DV8050_H3 = 2600
            DV8050_K = 1
        ElseIf ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "K2" Then
            DV8050_H2 = 1500
            DV8050_H3 = 2900
            DV8050_K = 1
        ElseIf ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "K3" Then
            DV8050_H2 = 1500
            DV8050_H3 = 3200
            DV8050_K = 1
        ElseIf ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "K4" Then
            DV8050_H2 = 1500
            DV8050_H3 = 3500
            DV8050_K = 1
        Else
            ' For any other code both heights equal the overall height H1, so H3 − H2 is 0 and HO
            ' below becomes 60. K keeps its default of 0 here.
            DV8050_H2 = DV8050_H1
            DV8050_H3 = DV8050_H1
        End If

        'Kanalhöhe
        DV8050_S = ordercode.GetPart("04").GetOption("01").CurrentSignature.GetValue(Of Double)
        ' HU is the channel height with a floor of 60: S = 40 gives 60, S = 85 gives 85.
        If DV8050_S < 60 Then
            DV8050_HU = 60
        ElseIf DV8050_S >= 60 Then
            DV8050_HU = DV8050_S
        End If

        ' HO is 60 only when the gap between H3 and H2 is under 60. With K0 the gap is 2000 − 1500
        ' = 500, so HO is 0.
        If DV8050_H3 - DV8050_H2 < 60 Then
            DV8050_HO = 60
        Else
            DV8050_HO = 0
        End If

        'Farbe
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            ' P1 takes the colour text from option 02 and PS from option 03; any other code uses
            ' RAL 9010. The result is passed on as a colour name.
            DV8050_FARBE1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS" Then
            DV8050_FARBE1 = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        Else
            DV8050_FARBE1 = "RAL 9010"
        End If

        ' Keys drop the local prefix. All eleven numeric values are added whether or not a branch
        ' above assigned them, so unassigned ones go in as 0.
        data.AddVariable("B1", DV8050_B1)
        data.AddVariable("H1", DV8050_H1)
        data.AddVariable("T1", DV8050_T1)
        data.AddVariable("H2", DV8050_H2)
        data.AddVariable("D", DV8050_D)
        data.AddVariable("A", DV8050_A)
        data.AddVariable("H3", DV8050_H3)
        data.AddVariable("S", DV8050_S)
        data.AddVariable("HU", DV8050_HU)
        data.AddVariable("HO", DV8050_HO)
        data.AddVariable("K", DV8050_K)

        ' The second colour slot is filled from FARBE1 through AddColorShaded, so both slots come
        ' from the same selection.
        data.AddColor("FARBE1", DV8050_FARBE1.ToString)
        data.AddColorShaded("FARBE2", DV8050_FARBE1.ToString)

        Return data
    End Function

    '------------------------------------------------------------------------------
    '   Name: VARSLite_QL_WFM
    '   Inhalt: Aufruf der Icelib-Bildteile
    '   Parameter:  orderCode
    '   Returnwert: data
    '-------------------------------------------------------------------------------
    Protected Friend Shared Function VARSLite_QL_WFM(ByVal ordercode As IOrderCode) As VdiVariableData

        ' Works like the previous function but for a unit with side connections and an optional
        ' top part. It emits dimensions, connection flags L and R, the O flag and a lower height
        ' under the key HU.
        Dim data As New VdiVariableData

        Dim DV8260_B1 As Double                'Breite über WDG
        Dim DV8260_H1 As Double                'Höhe über WDG
        Dim DV8260_T1 As Double                'Tiefe über WDG

        Dim DV8260_B4 As Double                'Breite Schalldämpfer
        Dim DV8260_T4 As Double                'Tiefe Schalldämpfer

        Dim DV8260_S As Double                 'Kanalhöhe
        Dim DV8260_H5 As Double
        Dim DV8260_O As Double

        Dim DV8260_FARBE1 As String = String.Empty
        Dim DV8260_FARBE2 As String = String.Empty

        Dim dummybl As Double
        Dim dummybr As Double

        'OWDG
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "O" Then
            ' O is 1 only when part 01 option 03 shows "O". It later forces the lower height to 0.
            DV8260_O = 1
        Else
            DV8260_O = 0
        End If

        'Anschlüsse bestimmen
        If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "2L" Then
            ' Part 01 option 04 maps to left/right flags: 2L gives L=1, 2R gives R=1, 3 gives
            ' both, and any other code gives neither.
            dummybl = 1
            dummybr = 0
        ElseIf ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "2R" Then
            dummybl = 0
            dummybr = 1
        ElseIf ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "3" Then
            dummybl = 1
            dummybr = 1
        Else
            dummybl = 0
            dummybr = 0
        End If

        'Breite <-> Laengen
        DV8260_B1 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        'Höhe
        DV8260_H1 = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        'Tiefe
        DV8260_T1 = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        'Durchstoß
        'Breite
        DV8260_B4 = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)
        'Tiefe
        DV8260_T4 = ordercode.GetPart("02").GetOption("05").CurrentSignature.GetValue(Of Double)

        'Kanalhöhe
        DV8260_S = ordercode.GetPart("04").GetOption("01").CurrentSignature.GetValue(Of Double)

        'Farbe

        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            ' P1 and PS take text from part 05 options 02 and 03, A2 and OO map to fixed finish
            ' names, and everything else falls back to RAL 9010.
            DV8260_FARBE1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS" Then
            DV8260_FARBE1 = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "A2" Then
            DV8260_FARBE1 = "STAHLMATT"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "OO" Then
            DV8260_FARBE1 = "ZINKMATT"
        Else
            DV8260_FARBE1 = "RAL 9010"
        End If

        ' UWDG
        If DV8260_O = 0 Then
            ' Without the top part, the lower height is the channel height raised to at least 100
            ' (S = 80 gives 100, S = 140 gives 140). With it, the value is 0.
            If DV8260_S < 100 Then
                DV8260_H5 = 100
            Else
                DV8260_H5 = DV8260_S
            End If
        Else
            DV8260_H5 = 0
        End If

        data.AddVariable("B1", DV8260_B1)
        data.AddVariable("H1", DV8260_H1)
        data.AddVariable("T1", DV8260_T1)
        data.AddVariable("B4", DV8260_B4)
        data.AddVariable("T4", DV8260_T4)
        data.AddVariable("S", DV8260_S)
        ' The key HU carries H5, while L and R carry the connection flags set above.
        data.AddVariable("HU", DV8260_H5)

        data.AddVariable("L", dummybl)
        data.AddVariable("R", dummybr)
        data.AddVariable("O", DV8260_O)

        data.AddColor("FARBE1", DV8260_FARBE1.ToString)
        data.AddColorShaded("FARBE2", DV8260_FARBE1.ToString)

        Return data
    End Function


    '------------------------------------------------------------------------------
    '   Name: VARSLite_QL_WF
    '   Inhalt: Aufruf der Icelib-Bildteile
    '   Parameter:  orderCode
    '   Returnwert: data
    Protected Friend Shared Function VARSLite_QL_WF(ByVal ordercode As IOrderCode) As VdiVariableData
        ' Produces sizes for a unit with connection sockets. Outer sizes grow by 2, opening sizes
        ' and the diameter shrink by 2, and several spans are derived from the adjusted values.
        Dim data As New VdiVariableData

        Dim DV8250_B1 As Double                'Breite+2
        Dim DV8250_H1 As Double                'Höhe+2
        Dim DV8250_T1 As Double                'Tiefe+2

        Dim DV8250_H2 As Double                'Breite Stutzen -2
        Dim DV8250_H3 As Double                'Tiefe Stutzen -2

        Dim DV8250_D As Double                 'Durchmesser Stutzen
        Dim DV8250_S As Integer                'Kanalhöhe

        Dim DV8250_a As Double
        Dim DV8250_L As Integer
        Dim DV8250_R As Integer
        Dim DV8250_SR As Integer

        Dim DV8250_SB As Double                'Strecke
        Dim DV8250_SS As Double                'Strecke Stutzen 2-3
        Dim DV8250_ST As Integer               'Strecke Stutzen 1-2
        Dim DV8250_FARBE2 As String = String.Empty

        Dim DV8250_FARBE1 As String = String.Empty


        'Breite <-> Laengen
        DV8250_B1 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double) + 2
        'Höhe
        DV8250_H1 = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double) + 2
        'Tiefe
        DV8250_T1 = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double) + 2
        'Durchstoß
        'Breite
        DV8250_H2 = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double) - 2
        'Tiefe
        DV8250_H3 = ordercode.GetPart("02").GetOption("05").CurrentSignature.GetValue(Of Double) - 2

        'I-CAN
        DV8250_D = ordercode.GetPart("02").GetOption("07").CurrentSignature.GetValue(Of Double) - 2

        'Kanalhöhe
        DV8250_S = ordercode.GetPart("04").GetOption("01").CurrentSignature.GetValue(Of Integer)

        ' Defaults before the option checks: no left or right connection, and a minimum of 100 for
        ' the value sent as SR.
        DV8250_L = 0
        DV8250_R = 0
        DV8250_ST = 100

        'Abstand a

        DV8250_a = DV8250_T1 / 2
        ' Derived spans use the already adjusted sizes. Width 500 gives B1 = 502 and SB = 462.
        ' Depth 300 gives T1 = 302, A = 151 and SS = 282.
        DV8250_SB = DV8250_B1 - 40
        DV8250_SS = DV8250_T1 - 20

        'Standard-Daten
        DV8250_FARBE1 = "RAL 9010"

        'Anschlüsse bestimmen
        If ordercode.GetPart("04").GetOption("00").CurrentSignature.Presentation = "S" Then
            ' The flag is 1 only when part 04 option 00 shows "S".
            DV8250_SR = 1
        Else
            DV8250_SR = 0
        End If

        ' L and R start at 0 and are only raised here, so a code other than 2L, 2R or 3 leaves
        ' both at 0.
        If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "2L" Then
            DV8250_L = 1
        ElseIf ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "2R" Then
            DV8250_R = 1
        ElseIf ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "3" Then
            DV8250_L = 1
            DV8250_R = 1
        End If

        ' ST takes the channel height only above 100: S = 80 keeps 100, while S = 150 gives 150.
        If DV8250_S > 100 Then
            DV8250_ST = DV8250_S
        End If

        'Farbe
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            ' Colour starts as RAL 9010 and is replaced only for P1, PS or A2; any other code
            ' keeps that default.
            DV8250_FARBE1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS" Then
            DV8250_FARBE1 = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "A2" Then
            DV8250_FARBE1 = "STAHLMATT"
        End If

        data.AddVariable("B1", DV8250_B1)
        data.AddVariable("H1", DV8250_H1)
        data.AddVariable("T1", DV8250_T1)
        data.AddVariable("B4", DV8250_H2)
        data.AddVariable("T4", DV8250_H3)
        data.AddVariable("D", DV8250_D)
        data.AddVariable("A", DV8250_a)
        data.AddVariable("SH", DV8250_S)
        data.AddVariable("SB", DV8250_SB)
        ' Keys differ from local names: ST receives the depth-based SS, SS receives the SR flag,
        ' SR receives the channel-height value ST, and B4/T4 carry H2/H3.
        data.AddVariable("ST", DV8250_SS)

        data.AddVariable("SS", DV8250_SR)
        data.AddVariable("L", DV8250_L)
        data.AddVariable("R", DV8250_R)
        data.AddVariable("SR", DV8250_ST)

        ' Colour keys are spelled Farbe1 and Farbe2 here, unlike the upper-case keys in the other
        ' functions.
        data.AddColor("Farbe1", DV8250_FARBE1.ToString)
        data.AddColorShaded("Farbe2", DV8250_FARBE1.ToString)

        Return data
    End Function

    '------------------------------------------------------------------------------
    '   Name: VARSLite_QL_WE
    '   Inhalt: Aufruf der Icelib-Bildteile
    '   Parameter:  orderCode
    '   Returnwert: data
    '-------------------------------------------------------------------------------
    Protected Friend Shared Function VARSLite_QL_WE(ByVal ordercode As IOrderCode) As VdiVariableData
        ' Copies six numeric options of part 02 straight into variables without further
        ' arithmetic, then adds the colours.
        Dim data As New VdiVariableData

        Dim DV8249_BT As Double                'Laenge Trommel
        Dim DV8249_BL As Double                'Laenge Rand links
        Dim DV8249_BH As Double                'Laenge Rand rechts
        Dim DV8249_A As Double                 'Kanalhöhe Durchstoß
        Dim DV8249_B As Double                 'Kanalbreite Durchstoß
        Dim DV8249_D As Double                 'I-CAN
        Dim DV8249_FARBE1 As String = String.Empty
        Dim DV8249_FARBE As String = String.Empty


        'Laengen bestimmen
        DV8249_BL = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        ' Option 02 feeds BH, option 03 BT, option 04 B and option 05 A, so the option order
        ' differs from the key order.
        DV8249_BH = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        DV8249_BT = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        DV8249_B = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)
        DV8249_A = ordercode.GetPart("02").GetOption("05").CurrentSignature.GetValue(Of Double)
        DV8249_D = ordercode.GetPart("02").GetOption("07").CurrentSignature.GetValue(Of Double)

        'Farbe
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            ' Same colour rule as the functions above: P1, PS, A2, or the RAL 9010 default.
            DV8249_FARBE1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS" Then
            DV8249_FARBE1 = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "A2" Then
            DV8249_FARBE1 = "STAHLMATT"
        Else
            DV8249_FARBE1 = "RAL 9010"
        End If

        data.AddVariable("BT", DV8249_BT)
        data.AddVariable("BL", DV8249_BL)
        data.AddVariable("BH", DV8249_BH)
        data.AddVariable("A", DV8249_A)
        data.AddVariable("B", DV8249_B)
        data.AddVariable("D", DV8249_D)

        data.AddColor("FARBE1", DV8249_FARBE1.ToString)
        data.AddColorShaded("FARBE2", DV8249_FARBE1.ToString)

        Return data
    End Function

    ''' <summary>
    ''' Derives connection sizes from the nominal size DN in part 03 and emits them with four flags
    ''' and a colour from part 01. The length L is always 400.
    ''' </summary>
    Protected Friend Shared Function VARSLite_FKRS_EU_AirTran(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim data As New VdiVariableData

        Dim DVDN As Double '		DN  	Dimension DN v
        Dim DVD1 As Double '		D1  	Dimension d1 v
        Dim DVB As Double '		D2  	Kanalbreite v
        Dim DVL As Double '		L   	Kanallänge v
        '
        Dim DVLES As Double '   Entlüftungsschraube  Laenge Entlueftungsschraube

        Dim DVA1 As Integer
        Dim DVA2 As Integer
        Dim DVL1 As Integer
        Dim DVL2 As Integer
        '
        Dim DVFARBE1 As String = String.Empty

        '
        Dim DVAnzKan As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        ' The part 05 code controls the flags and the part 01 code chooses the colour.
        Dim DVBh As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation

        '
        'Berechnung aller Variablen

        'Dimension
        DVDN = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)
        ' These defaults apply to any DN not in the table below: D1 = 200, B = 250. Flags L1 and
        ' L2 start at 1, and L3 and L4 at 0.
        DVD1 = 200
        DVB = 250
        DVLES = 0
        DVL = 400
        DVA1 = 1
        DVA2 = 1
        DVL1 = 0
        DVL2 = 0

        'Entlueftungsschraube
        If DVDN > 223 Then
            ' LES becomes 150 for DN of 224 and above, and stays 0 below that.
            DVLES = 150
        End If

        'Bereiche der Anschlussoeffnung
        If DVDN = 125 Then
            ' Sizes are grouped in pairs: 125, 150 and 160 give D1 = 250 and B = 300; 180 and 200
            ' give 300/350; 224 and 250 give 350/400; 280 and 315 give 400/450.
            DVD1 = 250
            DVB = 300
        ElseIf DVDN = 150 Then
            DVD1 = 250
            DVB = 300
        ElseIf DVDN = 160 Then
            DVD1 = 250
            DVB = 300
        ElseIf DVDN = 180 Then
            DVD1 = 300
            DVB = 350
        ElseIf DVDN = 200 Then
            DVD1 = 300
            DVB = 350
        ElseIf DVDN = 224 Then
            DVD1 = 350
            DVB = 400
        ElseIf DVDN = 250 Then
            DVD1 = 350
            DVB = 400
        ElseIf DVDN = 280 Then
            DVD1 = 400
            DVB = 450
        ElseIf DVDN = 315 Then
            DVD1 = 400
            DVB = 450
        End If

        'Anzahl Kaelteisum
        If DVAnzKan = "AA" Then
            ' In this variant only the code AA changes a flag, clearing L2. L3 and L4 stay 0 in
            ' every case.
            DVA2 = 0
        End If


        'Farbe
        If DVBh = "" Then
            ' Colour from part 01 option 01: empty gives ZINKMATT, "1" gives RAL 7001 and "2"
            ' gives ALUMINIUMPOLIERT. Any other code leaves FARBE1 as an empty string.
            DVFARBE1 = "ZINKMATT"
        ElseIf DVBh = "1" Then
            DVFARBE1 = "RAL 7001"
        ElseIf DVBh = "2" Then
            DVFARBE1 = "ALUMINIUMPOLIERT"
        End If

        ' Only one colour is registered here; there is no shaded second colour.
        data.AddColor("FARBE1", DVFARBE1.ToString)

        data.AddVariable("LES", DVLES)
        data.AddVariable("DN", DVDN)
        data.AddVariable("D1", DVD1)
        data.AddVariable("B", DVB)
        data.AddVariable("L", DVL)
        ' Keys L1 to L4 carry A1, A2, L1 and L2, in that order.
        data.AddVariable("L1", DVA1)
        data.AddVariable("L2", DVA2)
        data.AddVariable("L3", DVL1)
        data.AddVariable("L4", DVL2)

        Return data

    End Function


    ''' <summary>
    ''' Reads width and height from part 03. Core space, width and thickening flags are then set
    ''' from the ws code (part 03 option 03) and from whether part 05 option 01 holds a code.
    ''' </summary>
    Protected Friend Shared Function VARSLite_FK2_EU(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim data As New VdiVariableData

        Dim DV7106_H As Double
        Dim DV7106_B As Double
        Dim DV7106_GK As Double
        Dim DV7106_KB As Double

        Dim DV7106_L As Integer
        Dim DV7106_VBS As Integer
        Dim DV7106_VES As Integer

        Dim DV7106_FARBE1 As String = String.Empty
        Dim DV7106_FARBE2 As String = String.Empty

        Dim DV7106_FA As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        Dim DV7106_ws As String = ordercode.GetPart("03").GetOption("03").CurrentSignature.Presentation
        Dim DV7106_BH As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation

        'Berechnung aller Variablen
        'Dimension
        DV7106_B = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)
        DV7106_H = ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double)

        ' Defaults: L, VBS and VES off, KB at 1 and GK at 30.
        DV7106_L = 0 '60 oder 0
        DV7106_VBS = 0 'Verdickung Bajonett-seite
        DV7106_VES = 0 'Verdickung Entwasserungsseite
        DV7106_KB = 1  '30 oder 1
        DV7106_GK = 30  'Platz fuer Kernmaterial

        'Berechnung von Grössen
        If DV7106_ws = "500" Then
            DV7106_L = 1
        End If

        ' Visual Basic evaluates And before Or, so GK becomes 40 for width > 600 with height >
        ' 400, or width > 200 with height > 500. For example, width 300 with height 550 gives 40,
        ' and so does width 700 with height 450.
        If DV7106_B > 600 And DV7106_H > 400 Or DV7106_B > 200 And DV7106_H > 500 Then
            DV7106_GK = 40
        End If

        ' Together with the check above, ws "500" sets L to 1 and KB to 0.
        If DV7106_ws = "500" Then
            DV7106_KB = 0
        End If

        ' These checks apply only when part 05 has a code. With ws "305", heights under 450 set
        ' only VES; because that branch catches them first, the next one applies from 450 up. For
        ' example, height 420 gives VES only, while 500 sets VBS, VES and L.
        If DV7106_FA <> "" And DV7106_ws = "305" And DV7106_H < 450 Then
            DV7106_VES = 1
        ElseIf DV7106_FA <> "" And DV7106_ws = "305" And DV7106_H > 400 Then
            DV7106_VBS = 1
            DV7106_VES = 1
            DV7106_L = 1
        ElseIf DV7106_FA <> "" And DV7106_ws = "500" And DV7106_H > 400 Then
            ' With ws "500" and height over 400 both thickening flags are set. L is already 1 from
            ' the ws check above.
            DV7106_VBS = 1
            DV7106_VES = 1
        End If

        'Farbe
        If DV7106_BH = "" Then
            ' Same part 01 colour mapping as the previous function, including an empty name for
            ' unlisted codes.
            DV7106_FARBE1 = "ZINKMATT"
        ElseIf DV7106_BH = "1" Then
            DV7106_FARBE1 = "RAL 7001"
        ElseIf DV7106_BH = "2" Then
            DV7106_FARBE1 = "ALUMINIUMPOLIERT"
        End If

        '*******************************************************************************************
        data.AddColor("FARBE1", DV7106_FARBE1.ToString)
        data.AddColorShaded("FARBE2", DV7106_FARBE1.ToString)
        '*******************************************************************************************
        data.AddVariable("L", DV7106_L)
        data.AddVariable("H", DV7106_H)
        data.AddVariable("B", DV7106_B)
        data.AddVariable("GK", DV7106_GK)
        data.AddVariable("KB", DV7106_KB)
        data.AddVariable("VBS", DV7106_VBS)
        data.AddVariable("VES", DV7106_VES)

        Return data

    End Function

    ''' <summary>
    ''' Same calculation as the variant above, but a wider set of part 05 codes controls the L1 to
    ''' L3 flags.
    ''' </summary>
    Protected Friend Shared Function VARSLite_FKRS_EU(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim data As New VdiVariableData

        Dim DVDN As Double '		DN  	Dimension DN v
        Dim DVD1 As Double '		D1  	Dimension d1 v
        Dim DVB As Double '		D2  	Kanalbreite v
        Dim DVL As Double '		L   	Kanallänge v
        '
        Dim DVLES As Double '   Entlüftungsschraube  Laenge Entlueftungsschraube

        Dim DVA1 As Integer
        Dim DVA2 As Integer
        Dim DVL1 As Integer
        Dim DVL2 As Integer
        '
        Dim DVFARBE1 As String = String.Empty

        '
        Dim DVAnzKan As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        Dim DVBh As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation

        '
        'Berechnung aller Variablen

        'Dimension
        DVDN = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)
        ' Same defaults as the variant above; the table below changes D1 and B only for the listed
        ' sizes.
        DVD1 = 200
        DVB = 250
        DVLES = 0
        DVL = 400
        DVA1 = 1
        DVA2 = 1
        DVL1 = 0
        DVL2 = 0

        'Entlueftungsschraube
        If DVDN > 223 Then
            DVLES = 150
        End If

        'Bereiche der Anschlussoeffnung
        If DVDN = "125" Then
            ' DN is compared with text literals. Visual Basic converts the text to a number for
            ' each comparison, so this table matches the numeric one above.
            DVD1 = 250
            DVB = 300
        ElseIf DVDN = "150" Then
            DVD1 = 250
            DVB = 300
        ElseIf DVDN = "160" Then
            DVD1 = 250
            DVB = 300
        ElseIf DVDN = "180" Then
            DVD1 = 300
            DVB = 350
        ElseIf DVDN = "200" Then
            DVD1 = 300
            DVB = 350
        ElseIf DVDN = "224" Then
            DVD1 = 350
            DVB = 400
        ElseIf DVDN = "250" Then
            DVD1 = 350
            DVB = 400
        ElseIf DVDN = "280" Then
            DVD1 = 400
            DVB = 450
        ElseIf DVDN = "315" Then
            DVD1 = 400
            DVB = 450
        End If

        'Anzahl Kaelteisum
        If DVAnzKan = "S0" Then
            ' S0, SS and SA clear L1, and 0S, SS and AS clear L2. For 0A and SA, L2 is cleared and
            ' L3 set only when DN is 224 or more.
            DVA1 = 0
        ElseIf DVAnzKan = "0S" Then
            DVA2 = 0
        ElseIf DVAnzKan = "SS" Then
            DVA1 = 0
            DVA2 = 0
        ElseIf DVAnzKan = "0A" Then
            ' For example, DN 250 with 0A gives L2 = 0 and L3 = 1, while DN 200 with 0A keeps L2 =
            ' 1 and L3 = 0.
            If DVDN > 223 Then
                DVA2 = 0
                DVL1 = 1
            End If
        ElseIf DVAnzKan = "SA" Then
            DVA1 = 0
            If DVDN > 223 Then
                DVA2 = 0
                DVL1 = 1
            End If
        ElseIf DVAnzKan = "AS" Then
            DVA2 = 0
        End If

        'Farbe
        If DVBh = "" Then
            DVFARBE1 = "ZINKMATT"
        ElseIf DVBh = "1" Then
            DVFARBE1 = "RAL 7001"
        ElseIf DVBh = "2" Then
            DVFARBE1 = "ALUMINIUMPOLIERT"
        End If

        data.AddColor("FARBE1", DVFARBE1.ToString)

        data.AddVariable("LES", DVLES)
        data.AddVariable("DN", DVDN)
        data.AddVariable("D1", DVD1)
        data.AddVariable("B", DVB)
        data.AddVariable("L", DVL)
        data.AddVariable("L1", DVA1)
        data.AddVariable("L2", DVA2)
        data.AddVariable("L3", DVL1)
        ' L4 is never changed from 0 in this function.
        data.AddVariable("L4", DVL2)

        Return data
    End Function

    ''' <summary>
    ''' Computes bar counts N_Y and N_Z for a modular grille from its length and height (part 09)
    ''' and its orientation FX, grid type GT and code FA (part 02). It also derives the values C, W
    ''' and X and a colour from part 12.
    ''' </summary>
    Protected Friend Shared Function VARSLite_XGrillModular(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim data As New VdiVariableData

        Dim DV0061_L As Double
        Dim DV0061_H As Double
        Dim DV0061_N_Y As Double
        Dim DV0061_N_Z As Double
        Dim DV0061_C As Double
        Dim DV0061_W As Double
        Dim DV0061_X As Double

        'Maße definieren
        DV0061_L = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)
        DV0061_H = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)

        'Laengenbereiche fuer Cad
        Dim DV0061_FA As String
        Dim DV0061_FARBE1 As String

        Dim DV0061_FX As String = ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation
        Dim DV0061_GT As String = ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation
        'IAF, IBB, IWB, EG, ZZ, RO
        DV0061_FA = ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation
        'OLD: Finlight,QLD: Weisslack

        'Berechnung von Mittelstaeben 
        If DV0061_FX = "H" Then
            ' For horizontal orientation with GT R or EG the function leaves before anything is
            ' added, so the caller receives Nothing instead of a data object.
            If DV0061_GT = "R" Or DV0061_GT = "EG" Then
                Exit Function
            ElseIf DV0061_GT = "F0" Or DV0061_GT = "F15" Then
                ' For example, H = 125 gives 3 + 50 × 8 / 100 = 7.
                DV0061_N_Z = 3 + (DV0061_H - 75) * 8 / 100
            ElseIf DV0061_GT = "P0" Or DV0061_GT = "P15" Or DV0061_GT = "MO" Then
                ' H = 165 uses fixed values; other heights follow the linear formulas. For
                ' example, H = 225 gives N_Z = 2 + 9 = 11 and C = 10.51 − 0.15 = 10.36.
                If DV0061_H = 165 Then
                    DV0061_N_Z = 8
                    DV0061_C = 13.76
                Else
                    DV0061_N_Z = 2 + (DV0061_H - 75) * 6 / 100
                    DV0061_C = 10.51 - (DV0061_H - 75) / 1000
                End If

            End If
            'IC-AN Anzahl Mittelstäbe
            If DV0061_GT = "MO" Then
                ' MO uses length ranges. Other types match only the listed lengths, so a length
                ' from 525 to 1825 outside the list, such as 600, leaves N_Y at 0.
                If DV0061_L > 525 And DV0061_L < 824 Then
                    DV0061_N_Y = 2
                ElseIf DV0061_L >= 825 Then
                    DV0061_N_Y = 3
                Else
                    DV0061_N_Y = 1
                End If
            ElseIf DV0061_L < 525 Then
                DV0061_N_Y = 1
            ElseIf DV0061_L = 525 Or DV0061_L = 625 Or DV0061_L = 725 Or DV0061_L = 825 Then
                DV0061_N_Y = 2
            ElseIf DV0061_L = 925 Or DV0061_L = 1025 Or DV0061_L = 1125 Then
                DV0061_N_Y = 3
            ElseIf DV0061_L = 1225 Or DV0061_L = 1325 Or DV0061_L = 1425 Or DV0061_L = 1525 Then
                DV0061_N_Y = 4
            ElseIf DV0061_L = 1625 Or DV0061_L = 1725 Or DV0061_L = 1825 Then
                DV0061_N_Y = 5
            ElseIf DV0061_L > 1825 Then
                DV0061_N_Y = 6
            End If
        ElseIf DV0061_FX = "V" Then
            If DV0061_GT = "P15" Or DV0061_GT = "P0" Or DV0061_GT = "MO" Or DV0061_GT = "F45" Then
                ' Vertical orientation counts along the length. For the P, MO and F45 group, L =
                ' 325 gives N_Y = 16 and C = 10.26; for F0 and F15 the same length gives 100 × 8 /
                ' 100 + 14 = 22.
                DV0061_N_Y = (DV0061_L - 225) * 6 / 100 + 10
                DV0061_C = 10.36 - (DV0061_L - 225) / 1000
            ElseIf DV0061_GT = "F15" Or DV0061_GT = "F0" Then
                DV0061_N_Y = (DV0061_L - 225) * 8 / 100 + 14
            End If
            'IC-AN Anzahl Mittelstäbe
            If DV0061_H > 525 And DV0061_H < 825 Then
                ' Heights over 525 and under 825 give 2, heights of 825 and above give 3, and all
                ' others give 1.
                DV0061_N_Z = 2
            ElseIf DV0061_H >= 825 Then
                DV0061_N_Z = 3
            Else
                DV0061_N_Z = 1
            End If

        End If
        'NZ eventuell

        If DV0061_FX = "V" Then
            ' For vertical F0, F15, P0 and P15 this block overrides the N_Z just computed and sets
            ' W from the height: 75 gives 15, 125/165/225 give 24.25, and all others give 50. N_Z
            ' is 1 for 75, 125, 165, 225 and 325, and 2 for any other height.
            If DV0061_GT = "F0" Or DV0061_GT = "F15" Or DV0061_GT = "P0" Or DV0061_GT = "P15" Then
                If DV0061_H = 75 Then
                    DV0061_W = 15
                    DV0061_N_Z = 1
                ElseIf DV0061_H = 125 Or DV0061_H = 165 Or DV0061_H = 225 Then
                    DV0061_W = 24.25
                    DV0061_N_Z = 1
                ElseIf DV0061_H = 325 Then
                    DV0061_W = 50
                    DV0061_N_Z = 1
                ElseIf DV0061_H = 425 Or DV0061_H = 525 Then
                    DV0061_W = 50
                    DV0061_N_Z = 2
                Else
                    DV0061_W = 50
                    DV0061_N_Z = 2

                End If
            End If
        End If

        ' F45 replaces both counts whatever the orientation. L = 525 gives (525 − 45) / 20 = 24
        ' and H = 125 gives 4; results need not be whole numbers.
        If DV0061_GT = "F45" Then
            DV0061_N_Y = (DV0061_L - 45) / 20
            DV0061_N_Z = (DV0061_H - 45) / 20
        End If


        If DV0061_FA = "S" Or DV0061_FA = "M" Or DV0061_FA = "L" Or DV0061_FA = "H" Then
            ' S, M, L and H give X = −29, A gives −31 and C gives −27. Any other code leaves X at
            ' 0.
            DV0061_X = -29
        ElseIf DV0061_FA = "A" Then
            DV0061_X = -31
        ElseIf DV0061_FA = "C" Then
            DV0061_X = -27
        End If

        If ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P1" Then
            ' P1 takes the colour text from part 12 option 02; otherwise the colour is
            ' ALUMINIUMMATT.
            DV0061_FARBE1 = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        Else
            DV0061_FARBE1 = "ALUMINIUMMATT"
        End If

        data.AddColor("FARBE1", DV0061_FARBE1.ToString)
        data.AddColorShaded("FARBE2", DV0061_FARBE1.ToString)

        ' C and W remain 0 wherever no branch above assigned them.
        data.AddVariable("L", DV0061_L)
        data.AddVariable("H", DV0061_H)
        data.AddVariable("N_Y", DV0061_N_Y)
        data.AddVariable("N_Z", DV0061_N_Z)
        data.AddVariable("C", DV0061_C)
        data.AddVariable("W", DV0061_W)
        data.AddVariable("X", DV0061_X)

        Return data

    End Function


    ''' <summary>
    ''' Emits fixed cross-section values and two independent colours. Only the lengths and the
    ''' nominal size come from the order code.
    ''' </summary>
    Protected Friend Shared Function VARSLite_BID(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim data As New VdiVariableData

        Dim DV4056_L1 As Double
        Dim DV4056_LN As Double
        Dim DV4056_B As Double
        Dim DV4056_H As Double
        Dim DV4056_DN As Double
        Dim DV4056_D As Double
        Dim DV4056_IB As Integer
        Dim DV4056_DL As Integer
        Dim DV4056_FARBE1 As String = String.Empty
        Dim DV4056_FARBE2 As String = String.Empty

        DV4056_IB = 0
        DV4056_DL = 1
        ' B, H and DL are constants here and do not depend on the order code.
        DV4056_B = 403
        DV4056_H = 191

        DV4056_L1 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        DV4056_LN = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        DV4056_DN = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        ' D is the nominal size plus 2; for example, DN 160 gives 162.
        DV4056_D = DV4056_DN + 2

        If ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "B" Then
            ' IB is 1 only when part 01 option 05 shows "B".
            DV4056_IB = 1
        End If

        ' Each colour depends only on whether its part (05 for the first, 06 for the second) has
        ' an empty presentation: empty gives ZINKMATT and any code gives RAL 9005.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "" Then
            DV4056_FARBE1 = "ZINKMATT"
        Else
            DV4056_FARBE1 = "RAL 9005"
        End If

        If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "" Then
            DV4056_FARBE2 = "ZINKMATT"
        Else
            DV4056_FARBE2 = "RAL 9005"
        End If

        data.AddVariable("L1", DV4056_L1)
        data.AddVariable("LN", DV4056_LN)
        data.AddVariable("B", DV4056_B)
        data.AddVariable("H", DV4056_H)
        data.AddVariable("DN", DV4056_DN)
        data.AddVariable("D", DV4056_D)
        data.AddVariable("IB", DV4056_IB)
        data.AddVariable("DL", DV4056_DL)

        data.AddColor("FARBE1", DV4056_FARBE1.ToString)
        ' Both colours are added with AddColor, and neither has a shaded variant.
        data.AddColor("FARBE2", DV4056_FARBE2.ToString)

        Return data
    End Function


End Class
