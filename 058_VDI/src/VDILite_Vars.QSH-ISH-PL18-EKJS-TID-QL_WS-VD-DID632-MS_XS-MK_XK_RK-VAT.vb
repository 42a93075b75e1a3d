' Builds the named dimension variables and color entries for several product families, one Shared
' function per family. Each function takes an IOrderCode and reads the current signature of
' options addressed by part and option keys: Presentation for string codes, GetValue(Of Double)
' for numbers. It then derives dimensions from fixed defaults, exact-value tables and threshold
' branches, and returns a new VdiVariableData filled through AddVariable, AddColor and
' AddColorShaded. The functions here keep no shared state, so they can be called in any order.
' Some return an empty result early when the order code matches certain combinations.
Option Explicit On
Option Strict On

Imports CYSADEX.Business
Imports CYSADEX.Core.Model.IOC


Partial Public Class VDILite_Vars


#Region "QUERSCHNITTSHEBER"

    ''' <summary>
    ''' Sets D from part 02 option 01 and holds H at 825. C comes from part 01: "T" gives 45 and any
    ''' other code gives 90. One color string feeds both Farbe1 and its shaded variant Farbe2, so
    ''' the two always share the same base color.
    ''' </summary>
    Protected Friend Shared Function VARSLite_QSH(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim Variables As New VdiVariableData()

        Dim C As Double
        Dim D As Double
        Dim H As Double
        Dim tmp As String = String.Empty
        Dim tmp2 As String = String.Empty

        D = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = 825
        ' ZINKMATT is the fallback color and remains only when part 05 option 01 is neither P0 nor
        ' P1.
        tmp = "ZINKMATT"

        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "T" Then
            C = 45
        Else
            C = 90
        End If

        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P0" Then
            tmp = "RAL 9010"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            ' P1 takes the color name directly from option 02's presentation, and that string is
            ' passed to AddColor unchanged.
            tmp = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        End If

        Variables.AddVariable("C", C)
        Variables.AddVariable("D", D)
        Variables.AddVariable("H", H)
        Variables.AddColor("Farbe1", tmp.ToString)
        Variables.AddColorShaded("Farbe2", tmp.ToString)

        Return Variables
    End Function

#End Region

#Region "INNENSCHWENKHEBER"

    ''' <summary>
    ''' Follows the same flow as VARSLite_QSH, with C = 55 for "T" and an extra fixed N = 6. The
    ''' color rule and H = 825 are the same, so a change to one function's color logic should be
    ''' checked against the other.
    ''' </summary>
    Protected Friend Shared Function VARSLite_ISH(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim Variables As New VdiVariableData()

        Dim C As Double
        Dim D As Double
        Dim H As Double
        Dim N As Double
        Dim tmp As String = String.Empty
        Dim tmp2 As String = String.Empty

        D = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = 825
        N = 6
        tmp = "ZINKMATT"

        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "T" Then
            C = 55
        Else
            C = 90
        End If

        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P0" Then
            tmp = "RAL 9010"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            tmp = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        End If

        Variables.AddVariable("C", C)
        Variables.AddVariable("D", D)
        Variables.AddVariable("H", H)
        Variables.AddVariable("N", N)
        Variables.AddColor("Farbe1", tmp.ToString)
        Variables.AddColorShaded("Farbe2", tmp.ToString)

        Return Variables
    End Function

#End Region

#Region "PL18er"

    ''' <summary>
    ''' Loads fixed defaults first, then overwrites them from the order code in this order: D, LK,
    ''' LS, RAND, MS, BK/XS, YS, flags, G, bucket flags, colors. Several steps read values set
    ''' earlier: LS may copy LK, XS uses MS and BK, YS uses LS and LK, and G uses D. Reordering
    ''' these blocks therefore changes the results.
    ''' </summary>
    Protected Friend Shared Function VARSLite_PL18(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim Variables As New VdiVariableData()

        Dim BK As Double        'Breite des Kastens
        Dim HK As Double        'Höhe des Kastens
        Dim LK As Double        'Länge des Kastens
        Dim R As Double         'Rahmenhöhe
        Dim D As Double         'Durchmesser
        Dim G As Double         'Griffbreite
        Dim MS As Double        'Mittelstände
        Dim LS As Double        'Länge Staubbehälter
        Dim XS As Double        'Versatz X für Staubbehälter
        Dim YS As Double        'Versatz Y für Staubbehälter

        Dim DL As Integer      'durchgehende Längsleisten (x)
        Dim MES As Integer      'mehr Einsätze (x)

        Dim EP As Integer       'Eimer Plastik
        Dim EA As Integer       'Eimer Alu
        Dim HA As Integer       'Halterung
        Dim RAND As Double      'Randstärke
        Dim Y As Double         'Breite unter Scharnier


        Dim FARBE1 As String = String.Empty
        Dim FARBE2 As String = String.Empty
        Dim temp As String = string.Empty

        temp = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation      'Eimer
        Dim temp2 As String = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation      'Gefachart
        Dim temp3 As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation      'Version
        Dim temp4 As String = ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation     'Sitzfarbe
        Dim temp5 As String = ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation     'Korpusfarbe

        ' Y is read with GetValue on every call. D, LK and LS are read only when their
        ' presentation is not empty, and otherwise stay 0.
        Y = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)


        R = 60
        G = 42
        HK = 150
        XS = 0
        YS = 0
        EP = 0
        EA = 0
        MES = 0
        DL = 0
        HA = 1

        D = 0
        If ordercode.GetPart("02").GetOption("03").CurrentSignature.Presentation <> "" Then
            D = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        End If

        LK = 0
        If ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation <> "" Then
            LK = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
            ' The entered length is reduced by 5 before use. For example, an entry of 300 gives LK
            ' = 295, and LS and YS later see this reduced value.
            LK = LK - 5
        End If

        LS = 0
        If ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation <> "" Then
            LS = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Else
            ' LS copies the already reduced LK only when no explicit LS was entered and part 01
            ' option 03 is "PB"; with any other code LS stays 0. This step must therefore run
            ' after LK is set.
            If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "PB" Then
                LS = LK
            End If
        End If

        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "" Then
            RAND = 0
        Else
            RAND = 1.5
        End If

        ' Version "1" gives MS = 18 and any other version gives 35. MS feeds the XS offset
        ' computed just below.
        If temp3 = "1" Then
            MS = 18
        Else
            MS = 35
        End If
        'Korpusgröße bestimmen
        BK = 100

        ' BK starts at 100 and XS is computed from that value; only the fallback branch widens BK
        ' to 138 and leaves XS at 0. For HA with MS = 18, XS = -((100 - 18 - 2) / 2) = -40; with
        ' MS = 35 it is -31.5. HS keeps XS at 0.
        If temp2 = "HA" Then
            XS = -((BK - MS - 2) / 2)
        ElseIf temp2 = "HS" Then
            XS = 0
        Else
            BK = 138
        End If

        ' YS centers LS against LK: "LE" gives (LS - LK) / 2, "RI" gives the negated value, and
        ' any other code gives 0. For example, LS = 400 and LK = 295 give 52.5 for LE and -52.5
        ' for RI. When LS copied LK, YS is 0 in both cases.
        If ordercode.GetPart("03").GetOption("05").CurrentSignature.Presentation = "LE" Then
            YS = (LS - LK) / 2
        ElseIf ordercode.GetPart("03").GetOption("05").CurrentSignature.Presentation = "RI" Then
            YS = -(LS - LK) / 2
        End If


        ' Both flags start at 0 and become 1 only for the exact codes "D" and "LS".
        If (ordercode.GetPart("03").GetOption("02").CurrentSignature.Presentation = "D") Then MES = 1
        If (ordercode.GetPart("03").GetOption("03").CurrentSignature.Presentation = "LS") Then DL = 1

        ' G keeps its default 42 for any diameter other than 98 or 123, including D = 0 when no
        ' diameter was entered. The 78 branch restates the default.
        If D = 78 Then
            G = 42
        ElseIf D = 98 Then
            G = 50
        ElseIf D = 123 Then
            G = 48
        End If

        ' In a single-line If, every colon-separated statement belongs to the Then part. So "EP"
        ' yields EP = 1 and EA = 0, "EA" sets both flags to 1, and any other code leaves both at
        ' 0.
        If temp = "EP" Then EP = 1 : EA = 0
        If temp = "EA" Then EP = 1 : EA = 1


        ' An empty seat color code selects a fixed color name, while P1 copies option 02's
        ' presentation.
        If temp4 = "" Then
            FARBE1 = "ALUMINIUMPOLIERT"
        ElseIf temp4 = "P1" Then
            FARBE1 = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        End If

        ' The body color codes empty, W and G each map to a fixed RAL name. Both colors are added
        ' with AddColor only, without shaded variants.
        If temp5 = "" Then
            FARBE2 = "RAL 9005"
        ElseIf temp5 = "W" Then
            FARBE2 = "RAL 9010"
        ElseIf temp5 = "G" Then
            FARBE2 = "RAL 9006"
        End If

        'Inhalt der Variablen und Farben definieren
        Variables.AddColor("FARBE1", FARBE1.ToString)
        Variables.AddColor("FARBE2", FARBE2.ToString)
        Variables.AddVariable("LK", LK)
        Variables.AddVariable("BK", BK)
        Variables.AddVariable("HK", HK)
        Variables.AddVariable("D", D)
        Variables.AddVariable("R", R)
        Variables.AddVariable("G", G)
        Variables.AddVariable("LS", LS)
        Variables.AddVariable("XS", XS)
        Variables.AddVariable("YS", YS)
        Variables.AddVariable("MS", MS)
        Variables.AddVariable("DL", DL)
        Variables.AddVariable("MES", MES)
        Variables.AddVariable("EP", EP)
        Variables.AddVariable("EA", EA)
        Variables.AddVariable("HA", HA)
        Variables.AddVariable("RAND", RAND)
        Variables.AddVariable("Y", Y)

        Return Variables
    End Function

#End Region

#Region "EINKAUFSKORB KL"

    ''' <summary>
    ''' Reads width B and height H from part 03 and may then return an empty VdiVariableData before
    ''' adding anything. Otherwise it sets A1 and A2 from two basket codes, K from a size code, and
    ''' two independent colors from parts 12 and 13.
    ''' </summary>
    Protected Friend Shared Function VARSLite_EKJS(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim Variables As New VdiVariableData()

        Dim B As Double
        Dim H As Double
        Dim A1 As Double
        Dim A2 As Double
        Dim z As Double
        Dim K As Double

        Dim tmp10 As String = String.Empty
        Dim tmp11 As String = String.Empty
        Dim tmp As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation      'Korbgröße
        Dim tmp1 As String = ordercode.GetPart("04").GetOption("02").CurrentSignature.Presentation    'Korbgröße
        Dim tmp2 As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation      'Korbgröße
        Dim tmp3 As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation      'Gefachart
        Dim temp4 As String = ordercode.GetPart("09").GetOption("01").CurrentSignature.Presentation


        K = 190

        ' B and H are read before the early-exit checks, so these GetValue calls run even when the
        ' result comes back empty.
        B = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double)

        ' When part 09 is "WS", either kind "MA" or a height under 320 yields an empty result. For
        ' example, H = 300 returns empty while H = 320 continues. VB's And evaluates both operands
        ' here.
        If tmp3 = "MA" And temp4 = "WS" Then
            Return Variables
        End If

        If H < 320 And temp4 = "WS" Then
            Return Variables
        End If

        tmp10 = "ZINKMATT"
        tmp11 = "ZINKMATT"

        ' Only "K" sets 3.2. "0", empty and any other code leave the value at 0, because a Double
        ' starts at 0.
        If tmp = "0" Or tmp = "" Then
            A1 = 0
        ElseIf tmp = "K" Then
            A1 = 3.2
        End If

        If tmp1 = "0" Or tmp1 = "" Then
            A2 = 0
        ElseIf tmp1 = "K" Then
            A2 = 3.2
        End If


        ' Each color starts as ZINKMATT and is replaced only by its own selector: part 12 must be
        ' "P1" and part 13 must be "P2".
        If ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P1" Then tmp10 = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        If ordercode.GetPart("13").GetOption("01").CurrentSignature.Presentation = "P2" Then tmp11 = ordercode.GetPart("13").GetOption("02").CurrentSignature.Presentation

        ' K rises from 190 to 330 only for the six listed codes of part 05 option 01. The
        ' comparison is exact and, under the default binary comparison, case-sensitive.
        If tmp2 = "B24A" Or tmp2 = "B24AS" Or tmp2 = "B24AM" Or tmp2 = "B24BKNE" Or tmp2 = "B24D" Or tmp2 = "B230D" Then K = 330

        Variables.AddVariable("B", B)
        Variables.AddVariable("H", H)
        Variables.AddVariable("A1", A1)
        Variables.AddVariable("A2", A2)
        Variables.AddVariable("K", K)

        Variables.AddColor("Farbe1", tmp10.ToString())
        Variables.AddColor("Farbe2", tmp11.ToString())

        Return Variables
    End Function

#End Region

#Region "TIEFENAUSZUG"

    ''' <summary>
    ''' Derives a fixed set of dimensions from the length L through a table keyed on the exact
    ''' values 160, 200, 250 and 315; any other L keeps the defaults assigned first. Q1 and QL1 come
    ''' from T, while D and D4 follow L directly. The codes LBK and LBS then adjust the table
    ''' result.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TID(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim Variables As New VdiVariableData()

        Dim FARBE1 As String = String.Empty
        Dim FARBE2 As String = String.Empty
        Dim L As Double
        Dim T As Double
        Dim A As Double
        Dim C As Double
        Dim D As Double
        Dim DA As Double
        Dim D4 As Double
        Dim DK As Double
        Dim DF As Double
        Dim H As Double
        Dim H3 As Double
        Dim H4 As Double
        Dim H5 As Double
        Dim N As Double
        Dim Q1 As Double
        Dim Q3 As Double
        Dim QL1 As Double
        Dim iZ As Integer
        Dim iL As Integer
        Dim iZ1 As Integer

        Dim temp As String = String.Empty
        Dim temp2 As String = String.Empty

        T = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        L = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)

        iZ = 0          'Zwischenwand
        A = 170
        C = 50
        ' D, D4 and Q1 depend only on the inputs, not on the table. For example, L = 200 and T =
        ' 500 give D = 198, D4 = 200 and Q1 = 490.
        D = L - 2
        DA = 98
        D4 = L
        DK = 216
        DF = 33
        H = 66
        H3 = 255
        H4 = 195
        H5 = 8
        N = 8
        Q1 = T - 10
        Q3 = 216
        iZ1 = 0         'Halterung über Boden
        FARBE1 = "RAL 9010"

        ' The table overwrites only the values each branch lists. C changes only for 160 and 315,
        ' so L = 200 or 250 keeps C = 50, and H5 is never set in the table.
        If L = 160 Then
            A = 182
            C = 48
            DA = 123
            DK = 280
            DF = 45
            H = 69
            H3 = 280
            H4 = 220
            N = 10
            Q3 = 266
        ElseIf L = 200 Then
            A = 194
            DA = 158
            DK = 351
            DF = 65
            H = 75
            H3 = 310
            H4 = 250
            N = 12
            Q3 = 290
        ElseIf L = 250 Then
            A = 219
            DA = 198
            DK = 436
            DF = 80
            H = 76
            H3 = 355
            H4 = 295
            N = 14
            Q3 = 476
        ElseIf L = 315 Then
            A = 244
            C = 48
            DA = 248
            DK = 496
            DF = 80
            H = 78
            H3 = 395
            H4 = 345
            N = 14
            Q3 = 567
        End If

        ' These adjustments run after the table. LBS adds 1 to the table's H (L = 200 gives H =
        ' 76), and LBK's H5 = 10 replaces the default 8. Without either code, QL1 and iL stay 0.
        If (ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "LBK") Then
            QL1 = T - 7
            iL = 1
            H5 = 10
        ElseIf (ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "LBS") Then
            QL1 = T - 2
            H = H + 1
            iL = 1
        End If

        If (ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "L") Then
            iZ = 1
        End If

        ' FARBE1 defaults to RAL 9010, and both the plain and the shaded color are taken from it.
        If ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P1" Then FARBE1 = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation

        Variables.AddVariable("A", A)
        Variables.AddVariable("C", C)
        Variables.AddVariable("D", D)
        Variables.AddVariable("DA", DA)
        Variables.AddVariable("D4", D4)
        Variables.AddVariable("DK", DK)
        Variables.AddVariable("DF", DF)
        Variables.AddVariable("H", H)
        Variables.AddVariable("H3", H3)
        Variables.AddVariable("H4", H4)
        Variables.AddVariable("H5", H5)
        Variables.AddVariable("N", N)
        Variables.AddVariable("Q1", Q1)
        Variables.AddVariable("Q3", Q3)
        Variables.AddVariable("QL1", QL1)
        Variables.AddVariable("L", iZ)
        Variables.AddVariable("Z", iL)

        Variables.AddColor("Farbe1", FARBE1.ToString())
        Variables.AddColorShaded("Farbe2", FARBE1.ToString())

        Return Variables
    End Function

#End Region

#Region "QUERLEISTE"

    ''' <summary>
    ''' Reads B1, D1, H1 and S, picks R, A and T1 from a table on B1, then sets K and RS from the
    ''' code in part 03 option 01. Some values are exported under other names: RS as "RH" and KK as
    ''' "SS". K is added under both "K" and "KA".
    ''' </summary>
    Protected Friend Shared Function VARSLite_QL_WS(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim Variables As New VdiVariableData()

        Dim FARBE1 As String = String.Empty
        Dim FARBE2 As String = String.Empty
        Dim R As Double
        Dim H2 As Double
        Dim A As Double
        Dim B1 As Double
        Dim D1 As Double
        Dim D As Double
        Dim H1 As Double
        Dim T1 As Double
        Dim RS As Double
        Dim KA As Double
        Dim K As Integer
        Dim KK As Integer
        Dim SS As Integer
        Dim S As Double

        Dim temp As String = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation
        ' temp1 is read from option "00" on every call, even when the code does not use it.
        Dim temp1 As Double = ordercode.GetPart("03").GetOption("00").CurrentSignature.GetValue(Of Double)

        B1 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        D1 = ordercode.GetPart("02").GetOption("07").CurrentSignature.GetValue(Of Double)
        H1 = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        S = ordercode.GetPart("04").GetOption("01").CurrentSignature.GetValue(Of Double)

        ' D1 is passed on as entered and D is two less; for example, D1 = 500 gives D = 498. Both
        ' values are exported.
        D = D1 - 2
        H2 = 1500
        R = 223

        A = 70
        K = 1
        RS = 1500
        T1 = 155
        KK = 1

        ' KK is 1 for any nonzero S, negatives included, and 0 only when S is exactly 0.
        If S = 0 Then
            KK = 0
        End If

        ' The exact widths 500, 600 and 750 each select their own R, A and T1. Any other B1 keeps
        ' 223, 70 and 155.
        If B1 = 500 Then
            R = 288
            A = 85
            T1 = 175
        ElseIf B1 = 600 Then
            R = 336
            A = 105
            T1 = 215
        ElseIf B1 = 750 Then
            R = 425
            A = 125
            T1 = 255
        End If

        ' K0 fixes RS at 2000 and K1 to K4 copy the entered temp1. Any other code sets both K and
        ' RS to 0.
        If temp = "K0" Then
            K = 1
            RS = 2000
        ElseIf temp = "K1" Then
            K = 1
            RS = temp1
        ElseIf temp = "K2" Then
            K = 1
            RS = temp1
        ElseIf temp = "K3" Then
            K = 1
            RS = temp1
        ElseIf temp = "K4" Then
            K = 1
            RS = temp1
        Else
            K = 0
            RS = 0
        End If

        ' FARBE1 takes option 02's presentation for P1 and option 03's for PS, a fixed name for
        ' A2, and RAL 9010 otherwise. FARBE2 is always the shaded form of the same color.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "A2" Then
            FARBE1 = "ALUMINIUMPOLIERT"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "PS" Then
            FARBE1 = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
        Else
            FARBE1 = "RAL 9010"
        End If

        Variables.AddColor("FARBE1", FARBE1.ToString)
        Variables.AddColorShaded("FARBE2", FARBE1.ToString())

        Variables.AddVariable("R", R)
        Variables.AddVariable("H2", H2)
        Variables.AddVariable("T1", T1)
        Variables.AddVariable("B1", B1)
        Variables.AddVariable("A", A)
        Variables.AddVariable("D", D)
        Variables.AddVariable("H1", H1)
        Variables.AddVariable("RH", RS)
        Variables.AddVariable("K", K)
        Variables.AddVariable("KA", K)
        Variables.AddVariable("S", S)
        Variables.AddVariable("SS", KK)
        Variables.AddVariable("D1", D1)

        Return Variables
    End Function

#End Region

#Region "EINHÄNGEVORRICHTUNG"

    ''' <summary>
    ''' Derives all dimensions from the width B. P and Q1 follow B directly, and the rest comes from
    ''' a table keyed on the exact widths 425, 600 and 775. For example, B = 600 gives P = 500, Q1 =
    ''' 600, D = 313 and Q2 = 630.
    ''' </summary>
    Protected Friend Shared Function VARSLite_VD(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim Variables As New VdiVariableData()

        Dim FARBE1 As String = String.Empty
        Dim FARBE2 As String = String.Empty
        Dim H1 As Double
        Dim H2 As Double
        Dim G1 As Double
        Dim G2 As Double
        Dim P As Double
        Dim J As Double
        Dim B As Double
        Dim Q1 As Double
        Dim Q2 As Double
        Dim D As Double

        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        P = B - 100
        Q1 = B

        If B = 425 Then
            H1 = 500
            H2 = 500
            G1 = 31
            G2 = 46
            J = 335
            Q2 = 460
            D = 248
        ElseIf B = 600 Then
            H1 = 550
            H2 = 550
            G1 = 31
            G2 = 48
            J = 353
            Q2 = 630
            D = 313
        ElseIf B = 775 Then
            H1 = 550
            H2 = 750
            G1 = 45
            G2 = 60
            J = 498
            Q2 = 810
            D = 448
        Else
            ' Any width that is not listed, larger or smaller, receives this last set of values.
            H1 = 600
            H2 = 800
            G1 = 45
            G2 = 60
            J = 523
            Q2 = 1080
            D = 498
        End If

        ' FARBE1 is always ZINKMATT. Only FARBE2 depends on the order: P1 takes option 02's
        ' presentation and any other code gives ALUMINIUMMATT. Neither color is added shaded.
        FARBE1 = "ZINKMATT"

        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE2 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            FARBE2 = "ALUMINIUMMATT"
        End If

        Variables.AddVariable("D", D)
        Variables.AddVariable("H1", H1)
        Variables.AddVariable("H2", H2)
        Variables.AddVariable("P", P)
        Variables.AddVariable("G1", G1)
        Variables.AddVariable("G2", G2)
        Variables.AddVariable("J", J)
        Variables.AddVariable("B", B)
        Variables.AddVariable("Q1", Q1)
        Variables.AddVariable("Q2", Q2)

        Variables.AddColor("FARBE1", FARBE1.ToString)
        Variables.AddColor("FARBE2", FARBE2.ToString)

        Return Variables
    End Function

#End Region

#Region "DIENSTEINSATZ D-ID 632"

    ''' <summary>
    ''' Reads L, LN and B from part 02 and derives counts and sizes through threshold tests. It then
    ''' sets LL, S and XR from a two-letter position code in part 01 option 04. L2 and L3 are fixed
    ''' offsets of L, and one color from part 05 feeds both the plain and the shaded entry.
    ''' </summary>
    Protected Friend Shared Function VARSLite_DID632(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim Variables As New VdiVariableData()
        Dim tmp As String = String.Empty
        Dim tmp1 As String = String.Empty
        Dim B As Double
        Dim L As Double
        Dim LN As Double
        Dim C As Double
        Dim H2 As Double
        Dim D As Double
        Dim S As Double
        Dim T As Double
        Dim LL As Double
        Dim B2 As Double
        Dim B3 As Double
        Dim L2 As Double
        Dim L3 As Double
        Dim XR As Double
        Dim N As Double


        B2 = 412
        B3 = 290

        L = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        LN = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        B = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)

        ' The threshold is strict: L = 2699 gives N = 1, and L = 2700 gives N = 2.
        If L < 2700 Then
            N = 1
        Else
            N = 2
        End If

        If B = 593 Or B = 618 Then
            C = 18
        Else
            C = 8
        End If

        ' The same LN threshold drives H2 and D: below 2100 gives 134 and 125, and 2100 or more
        ' gives 116 and 160. H2 is exported as "HS".
        If LN < 2100 Then
            H2 = 134
        Else
            H2 = 116
        End If

        If LN < 2100 Then
            D = 125
        Else
            D = 160
        End If

        If ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "AV" Then
            T = 1
        Else
            T = -1
        End If

        tmp = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation

        ' Each branch sets LL, S and XR together. With L = 3000 and LN = 2500: LL gives LL = 43,
        ' XR = 52; RR gives LL = 504, XR = 52; LR gives LL = 0, XR = 556; RL gives LL = 546, XR =
        ' 556.
        If tmp = "LL" Then
            LL = 43
            S = -1
            XR = 52
        ElseIf tmp = "RR" Then
            LL = L - LN + 4
            S = 1
            XR = 52
        ElseIf tmp = "LR" Then
            LL = 0
            S = 1
            XR = 56 + L - LN
        ElseIf tmp = "RL" Then
            LL = L - LN + 46
            S = -1
            XR = 56 + L - LN
        ElseIf tmp = "ML" Then
            ' ML and the fallback for any other code compute the same LL and XR and differ only in
            ' the sign of S. With L = 3000 and LN = 2500, LL = (3000 - 2434) / 2 - 10 = 273 and XR
            ' = 33 + 250 = 283.
            LL = (L - (LN - 66)) / 2 - 10
            S = -1
            XR = 33 + (L - LN) / 2
        Else
            LL = (L - (LN - 66)) / 2 - 10
            S = 1
            XR = 33 + (L - LN) / 2
        End If

        L2 = L - 2
        L3 = L - 4

        ' Only an empty selector gives RAL 9010; any non-empty code takes option 02's
        ' presentation.
        If (ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "") Then
            tmp1 = "RAL 9010"
        Else
            tmp1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        End If

        Variables.AddVariable("B", B)
        Variables.AddVariable("L", L)
        Variables.AddVariable("LN", LN)
        Variables.AddVariable("C", C)
        Variables.AddVariable("HS", H2)
        Variables.AddVariable("D", D)
        Variables.AddVariable("S", S)
        Variables.AddVariable("T", T)
        Variables.AddVariable("LL", LL)
        Variables.AddVariable("B2", B2)
        Variables.AddVariable("B3", B3)
        Variables.AddVariable("L2", L2)
        Variables.AddVariable("L3", L3)
        Variables.AddVariable("XR", XR)
        Variables.AddVariable("N", N)

        Variables.AddColor("FARBE1", tmp1.ToString)
        Variables.AddColorShaded("FARBE2", tmp1.ToString)

        Return Variables
    End Function

#End Region

#Region "MITTELSTAND - XSTAND"

    ''' <summary>
    ''' Returns an empty VdiVariableData when part 01 option 01 is "OL", before reading any other
    ''' option. Otherwise it splits the width B into N pieces. It then grows B and H into RB and RH
    ''' by an offset chosen from the code in part 03 option 01.
    ''' </summary>
    Protected Friend Shared Function VARSLite_MS_XS(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim Variables As New VdiVariableData()

        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "OL" Then
            Return Variables
        End If

        Dim N As Double
        Dim T As Double
        Dim S As Double
        Dim B As Double
        Dim H As Double
        Dim H1 As Double
        Dim H2 As Double
        Dim RH As Double
        Dim RB As Double
        Dim L As Double
        Dim DL As Double

        T = ordercode.GetPart("02").GetOption("05").CurrentSignature.GetValue(Of Double)
        N = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)

        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        L = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)

        ' S is what remains of B after N widths of T, divided by N. For example, B = 1200, N = 4
        ' and T = 30 give (1200 - 120) / 4 = 270. With N = 0 the Double division yields infinity
        ' or NaN instead of raising an error.
        S = (B - (N * T)) / N

        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "P" Then
            RB = B + 60
            RH = H + 60
            DL = 12.0
        ElseIf ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "T" Then
            RB = B + 40
            RH = H + 40
            DL = 12.0
        Else
            ' Any code other than P and T uses offset 76 and DL = 9. The offset rises to 82 when B
            ' exceeds 2400 or H exceeds 1800; both checks re-read B and H and apply the larger
            ' offset to both dimensions. For example, B = 2500 and H = 1000 give RB = 2582 and RH
            ' = 1082.
            RB = B + 76
            RH = H + 76
            DL = 9.0
            If ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double) > 2400 Then
                RB = B + 82
                RH = H + 82
            End If
            If ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double) > 1800 Then
                RB = B + 82
                RH = H + 82
            End If
        End If

        Variables.AddVariable("T", T)
        Variables.AddVariable("S", S)
        Variables.AddVariable("N", N)
        Variables.AddVariable("B", B)
        Variables.AddVariable("H", H)
        Variables.AddVariable("L", L)
        Variables.AddVariable("RB", RB)
        Variables.AddVariable("RH", RH)
        Variables.AddVariable("DL", DL)

        Return Variables
    End Function

#End Region

#Region "MATRATZENKORB - XKORB -RÖLLCHENKORB"

    ''' <summary>
    ''' Copies S into B and passes H and L through unchanged, with N fixed at 1. Nothing is derived
    ''' from another value and no code is branched on.
    ''' </summary>
    Protected Friend Shared Function VARSLite_MK_XK_RK(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim Variables As New VdiVariableData()

        Dim N As Double = 1
        Dim S As Double
        Dim L As Double
        Dim B As Double
        Dim H As Double

        S = ordercode.GetPart("02").GetOption("05").CurrentSignature.GetValue(Of Double)
        B = S
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        L = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)

        Variables.AddVariable("B", B)
        Variables.AddVariable("H", H)
        Variables.AddVariable("L", L)
        Variables.AddVariable("N", N)
        Variables.AddVariable("S", S)

        Return Variables
    End Function

#End Region

#Region "VERTIEFTE AUSZIEHTASTE VAT"

    ''' <summary>
    ''' Turns L and H from part 09 into threshold flags and an offset, and picks RB1 from connection
    ''' codes. One color name is chosen and exported both plain and shaded, and RB is fixed at 27.
    ''' </summary>
    Protected Friend Shared Function VARSLite_VAT(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim Variables As New VdiVariableData()

        Dim L As Double
        Dim H As Double
        Dim AB As Double
        Dim RB As Double
        Dim RB1 As Double
        Dim FARBE2 As String = String.Empty
        Dim MS2 As Double
        Dim MS3 As Double

        L = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)


        RB = 27

        ' All thresholds here are strict. L = 676 gives MS3 = 0 and L = 677 gives 1; L = 825 keeps
        ' AB = 75 and L = 826 gives 85; only H above 225 sets MS2.
        If L > 676 Then
            MS3 = 1
        Else
            MS3 = 0
        End If

        If L > 825 Then
            AB = 85
        Else
            AB = 75
        End If

        If H > 225 Then
            MS2 = 1
        Else
            MS2 = 0
        End If

        Dim tmp As String = ordercode.GetPart("11").GetOption("01").CurrentSignature.Presentation    'Anschlussart
        ' RB1 is 27 for "none", A11 or B11, and 19 for any other code. The EF check below runs
        ' afterwards and forces 27, so it overrides the connection code.
        If tmp = "none" Or tmp = "A11" Or tmp = "B11" Then
            RB1 = 27
        Else
            RB1 = 19
        End If

        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "EF" Then
            RB1 = 27
        End If


        ' P1 takes option 02's presentation, P0 gives RAL 9010, and anything else gives
        ' ALUMINIUMMATT. The chosen name is exported as FARBE1 and as the shaded FARBE2.
        If ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE2 = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P0" Then
            FARBE2 = "RAL 9010"
        Else
            FARBE2 = "ALUMINIUMMATT"
        End If


        Variables.AddVariable("L", L)
        Variables.AddVariable("H", H)
        Variables.AddVariable("AB", AB)
        Variables.AddVariable("RB", RB)
        Variables.AddVariable("RB1", RB1)
        Variables.AddVariable("MS3", MS3)
        Variables.AddVariable("MS2", MS2)

        Variables.AddColor("FARBE1", FARBE2.ToString)
        Variables.AddColorShaded("FARBE2", FARBE2.ToString)


        Return Variables
    End Function

#End Region


End Class
