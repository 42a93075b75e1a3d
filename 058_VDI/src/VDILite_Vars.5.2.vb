' Each shared function converts one product family's order code into a fresh VdiVariableData of
' named numeric variables and colour strings. It reads selected part/option signatures from the
' order code, either as display strings (Presentation) or as Doubles (GetValue). Each function
' first assigns defaults and then overrides them through chains of exact-match If/ElseIf tests, so
' an unlisted code or size keeps its default. Later assignments win, so the order of the blocks
' matters. The functions share no state and can be called in any order.
Imports System.Math

Partial Public Class VDILite_Vars

#Region "BAC Variantenkonstruktionen"

#Region "VARS - Cluster FCS"

    ''' <summary>
    ''' Builds L, H and D from the width, length and diameter in part 02. It derives A from the
    ''' diameter and P from the BAUFORM/GR_GEH pair, and emits two 0/1 flags and two colours.
    ''' </summary>
    Protected Friend Shared Function VARSLite_CFS(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim variabledata As New VdiVariableData

        Dim BS, TF As Integer
        Dim DM, LGBOX As Double

        Dim BLECH As String
        Dim FARBE2 As String = "RAL 9005"

        ' These defaults survive whenever no branch below matches: both flags 0, DM 100, LGBOX
        ' 115.
        BS = 0
        TF = 0
        DM = 100
        LGBOX = 115

        BLECH = "ALUMINIUMPOLIERT"

        Dim DurchmLRS = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)()
        Dim LengthLRS = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()
        Dim WidthLRS = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()

        Dim EXPLOSION = ordercode.GetPart("03").GetOption("03").CurrentSignature.Presentation
        Dim TYPE = ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation
        Dim OBERFL_LRS = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation
        Dim BAUFORM = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim GR_GEH = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation

        ' TF becomes 1 only when the presentation is exactly "D"; any other text, including empty,
        ' leaves it 0.
        If ordercode.GetPart("03").GetOption("02").CurrentSignature.Presentation = "D" Then TF = 1
        If EXPLOSION = "LS" Then BS = 1

        ' Example: BAUFORM "35" with GR_GEH "2" gives LGBOX 82, and with GR_GEH "3" or empty gives
        ' 109. A BAUFORM other than 18/35/50 keeps 115.
        If BAUFORM = "18" Then
            If GR_GEH = "1" Then LGBOX = 38 Else LGBOX = 55
        ElseIf BAUFORM = "35" Then
            If GR_GEH = "1" Then
                LGBOX = 55
            ElseIf GR_GEH = "2" Then
                LGBOX = 82
            Else
                LGBOX = 109
            End If
        ElseIf BAUFORM = "50" Then
            If GR_GEH = "1" Then LGBOX = 70 Else LGBOX = 115
        End If

        ' This is an exact Double comparison: 123 gives DM 82, but 123.5 or any unlisted diameter
        ' keeps 100.
        If DurchmLRS = 98 Then
            DM = 70
        ElseIf DurchmLRS = 123 Then
            DM = 82
        ElseIf DurchmLRS = 138 Then
            DM = 90
        End If

        ' Only type "P1" replaces the default "ALUMINIUMPOLIERT" with the presentation of part 12
        ' option 02, which may itself be empty.
        If TYPE = "P1" Then BLECH = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        ' The empty case rewrites the default value, and any code other than "W" or "G" also ends
        ' as "RAL 9005".
        If OBERFL_LRS = "" Then
            FARBE2 = "RAL 9005"
        ElseIf OBERFL_LRS = "W" Then
            FARBE2 = "RAL 9010"
        ElseIf OBERFL_LRS = "G" Then
            FARBE2 = "RAL 9006"
        End If

        ' The output names differ from the locals: L takes the width, H the length, A the mapped
        ' DM, P the LGBOX, DL the BS flag and DB the TF flag.
        variabledata.AddVariable("L", WidthLRS)
        variabledata.AddVariable("H", LengthLRS)
        variabledata.AddVariable("D", DurchmLRS)

        variabledata.AddVariable("A", DM)
        variabledata.AddVariable("P", LGBOX)

        variabledata.AddVariable("DL", BS)
        variabledata.AddVariable("DB", TF)

        variabledata.AddColor("Farbe1", BLECH.ToString)
        variabledata.AddColor("Farbe2", FARBE2.ToString)

        Return variabledata

    End Function

#End Region

#Region "VARS - Cluster Filter-Element"

    ''' <summary>
    ''' Emits the part 02 width and length as L and H. A single colour string feeds both a plain and
    ''' a shaded colour entry.
    ''' </summary>
    Protected Friend Shared Function VARSLite_CFE(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim variabledata As New VdiVariableData

        Dim FARBE3 As String

        Dim LengthKO = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()
        Dim WidthKO = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim TYPE = ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation

        FARBE3 = "RAL 9010"
        ' Without type "P1" the colour stays "RAL 9010"; with it, the part 12 option 02
        ' presentation is used as given.
        If TYPE = "P1" Then FARBE3 = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation

        variabledata.AddVariable("L", WidthKO)
        variabledata.AddVariable("H", LengthKO)

        variabledata.AddColor("Farbe1", FARBE3.ToString)
        ' Farbe1 and Farbe2 come from the same string, so they can only differ by the shading
        ' AddColorShaded applies.
        variabledata.AddColorShaded("Farbe2", FARBE3.ToString)

        Return variabledata

    End Function

#End Region

#Region "VARS - Cluster Kit"

    ''' <summary>
    ''' Derives nominal-size variables from part 02 and three BAUFORM-dependent dimensions, then
    ''' adds one colour taken from part 05.
    ''' </summary>
    Protected Friend Shared Function VARSLite_XARTO(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim variabledata As New VdiVariableData

        Dim FARBE1 As String
        Dim H1, Q1, D1, D2, ND, A, C, D3, SKF As Double

        Dim BAUFORM = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim ND_DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        ' The colour comes from part 05 option 02 only when option 01 is "P1"; otherwise it is
        ' "RAL 9010".
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FARBE1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            FARBE1 = "RAL 9010"
        End If


        ' ND is the nominal size minus 2, so 400 gives 398. D2 copies the nominal size, and H1,
        ' D1, D3 and SKF are fixed.
        ND = ND_DN - 2
        D2 = ND_DN
        H1 = 8
        D1 = 248
        D3 = 462
        SKF = 1

        ' R1–R4 give 205/356/60 and C1–C6 give 205/356/80. Every other BAUFORM, including empty,
        ' gives 220/371/60.
        If BAUFORM = "R1" Or BAUFORM = "R2" Or BAUFORM = "R3" Or BAUFORM = "R4" Then
            Q1 = 205    'Anbaumaß?
            A = 356
            C = 60
        ElseIf BAUFORM = "C1" Or BAUFORM = "C2" Or BAUFORM = "C3" Or BAUFORM = "C4" Or BAUFORM = "C5" Or BAUFORM = "C6" Then
            Q1 = 205    'Anbaumaß?
            A = 356
            C = 80
        Else
            Q1 = 220    'Anbaumaß?
            A = 371
            C = 60
        End If

        ' The values are stored under other names. For size 400 with BAUFORM "R1": ND=400, Q=398,
        ' D1=400, A=205, H3=356, C=60, D=248.
        variabledata.AddColor("FARBE1", FARBE1.ToString)

        variabledata.AddVariable("ND", ND_DN)
        variabledata.AddVariable("Q", ND)
        variabledata.AddVariable("D1", D2)
        variabledata.AddVariable("A", Q1)
        variabledata.AddVariable("H1", H1)
        variabledata.AddVariable("H3", A)
        variabledata.AddVariable("C", C)
        variabledata.AddVariable("D", D1)
        variabledata.AddVariable("D3", D3)
        variabledata.AddVariable("SKF", SKF)

        Return variabledata

    End Function

#End Region

#Region "VARS - Cluster TDV"

    ''' <summary>
    ''' Sizes a part from its nominal size in part 02 through lookup tables. It then applies shape
    ''' and BAUFORM overrides, sets two presence flags, and picks two colours from parts 04 and 05.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TDV(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim variabledata As New VdiVariableData

        Dim Q1, H1, D4, Q3, D1, D2, H3 As Double
        Dim D, A, C, D3, H4 As Double
        Dim FARBE1, FARBE2 As String
        Dim M, LD As Integer

        Dim MODUS1 = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim BAUFORM = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation
        Dim TYPE = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation
        Dim M1 = ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation

        Dim ND_DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim Lamp_2B = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
        Dim FARBE2S = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        Dim FARBE1Z = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation

        ' These defaults equal the size-300 result except for D1 and H3, which the size table
        ' corrects.
        Q1 = ND_DN - 2
        H1 = 8
        Q3 = 290
        D1 = 250
        D2 = 158
        H3 = 139
        A = 50
        C = ND_DN
        D3 = 275
        D4 = 254
        H4 = 278
        D = 250
        M = 1
        LD = 1

        ' The initial 1s above are always overwritten: LD and M are 0 for an empty presentation
        ' and 1 otherwise.
        If M1 = "" Then
            LD = 0
        Else
            LD = 1
        End If

        If TYPE = "" Then
            M = 0
        Else
            M = 1
        End If


        ' D4 by size: 300→254, 400→336, 500→440, 600 or 625→530. Other sizes keep 254.
        If ND_DN = 300 Then
            D4 = 254
        ElseIf ND_DN = 400 Then
            D4 = 336
        ElseIf ND_DN = 500 Then
            D4 = 440
        ElseIf ND_DN = 600 Or ND_DN = 625 Then
            D4 = 530
        End If

        ' Sizes 400 and 500 share one dimension set. The size-500 block below must run after this
        ' chain to replace three of its values.
        If ND_DN = 300 Then
            D1 = 285
            H3 = 174
        ElseIf ND_DN = 400 Or ND_DN = 500 Then
            Q3 = 372
            D3 = 364
            D1 = 330
            H4 = 362
            D = 295
            D2 = 198
            H3 = 199
            A = 50
        ElseIf ND_DN = 600 Or ND_DN = 625 Then
            Q3 = 567
            D3 = 559
            D1 = 380
            H4 = 557
            D = 345
            D2 = 248
            H3 = 234
            A = 48
        End If

        ' Example for size 500: Q3 372→476, H4 362→460, D3 364→462, while D1 stays 330.
        If ND_DN = 500 Then 'Kauftdv
            Q3 = 476
            H4 = 460
            D3 = 462
        End If

        ' Both subtractions belong to the single-line If. For size 300 with "Q", D1 drops from 285
        ' to 250 and H3 from 174 to 139.
        If MODUS1 = "Q" Then D1 -= 35 : H3 -= 35  'Wenn quadratisch dann wird die Seitenlänge um 35mm kürzer

        ' This runs after the size table and the "Q" reduction, so "V" forces D1 to 200 whatever
        ' came before.
        If BAUFORM = "V" Then D1 = 200 'Wenn verzinkt

        If Lamp_2B = "Q21" Then
            FARBE2 = "RAL 9010"
        Else
            FARBE2 = "RAL 9005"
        End If

        ' A non-empty part 05 option 01 switches FARBE1 to option 02's presentation, even if that
        ' is empty.
        If FARBE2S = "" Then
            FARBE1 = "RAL 9010"
        Else
            FARBE1 = FARBE1Z
        End If

        ' The locals are stored under other names. For size 300, not "Q" or "V": Q1=298, H=8,
        ' D2=254, D1=300, H3=285, Q3=290, D=158, A=174, C=50, D3=275, D4=278, H4=250.
        variabledata.AddVariable("Q1", Q1)
        variabledata.AddVariable("H", H1)
        variabledata.AddVariable("D2", D4)
        variabledata.AddVariable("D1", C)
        variabledata.AddVariable("H3", D1)
        variabledata.AddVariable("Q3", Q3)
        variabledata.AddVariable("D", D2)
        variabledata.AddVariable("A", H3)
        variabledata.AddVariable("C", A)
        variabledata.AddVariable("D3", D3)
        variabledata.AddVariable("D4", H4)
        variabledata.AddVariable("H4", D)
        variabledata.AddVariable("M", M)
        variabledata.AddVariable("LD", LD)

        variabledata.AddColor("FARBE1", FARBE1.ToString)
        variabledata.AddColor("FARBE2", FARBE2.ToString)

        Return variabledata

    End Function

#End Region

#Region "VARS - Cluster WGF"

    ''' <summary>
    ''' Uses the part 02 length as H and the width as B, counts N from the length, and picks two
    ''' colour names from parts 01 and 06.
    ''' </summary>
    Protected Friend Shared Function VARSLite_WGF(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim variabledata As New VdiVariableData

        Dim ZB, XB, N, WI As Double
        Dim Farbe1 As String = String.Empty
        Dim Farbe2 As String = String.Empty

        Dim ZINK = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim UMW = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation
        Dim BREIT = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim LANG = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        Dim TYPEV = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation
        Dim FARBE = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
        Dim RAL = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
        Dim ANDERE = ordercode.GetPart("06").GetOption("04").CurrentSignature.Presentation

        XB = LANG
        ZB = BREIT

        ' N's 1 is overwritten on the next line; WI stays 2.
        N = 1 : WI = 2

        ' This is plain Double division with no rounding: length 1000 gives N=7, 1100 gives 7.8,
        ' and 0 gives -1.
        N = XB / 125 - 1

        If UMW = "" Then
            Farbe2 = "ZINKMATT"
        Else
            Farbe2 = "ALUMINIUMPOLIERT"
        End If

        ' With an empty TYPEV, the colour depends on the part 01 option 01 text. "P1" uses option
        ' 02, "PS" option 03, and any other TYPEV option 04.
        If TYPEV = "" Then
            If ZINK = "" Then
                Farbe1 = "ZINKMATT"
            Else
                Farbe1 = "ALUMINIUMMATT"
            End If
        ElseIf TYPEV = "P1" Then
            Farbe1 = FARBE
        ElseIf TYPEV = "PS" Then
            Farbe1 = RAL
        Else
            Farbe1 = ANDERE
        End If

        variabledata.AddVariable("H", XB)
        variabledata.AddVariable("B", ZB)
        variabledata.AddVariable("N", N)
        variabledata.AddVariable("WI", WI)

        variabledata.AddColor("FARBE1", Farbe1.ToString)
        variabledata.AddColor("FARBE2", Farbe2.ToString)

        Return variabledata

    End Function

#End Region

#Region "VARS - Cluster Schoolair"

    ''' <summary>
    ''' Sets only colours. FARBE1 comes from part 12, and FARBE2 and the shaded FARBE3 both come
    ''' from part 13.
    ''' </summary>
    Protected Friend Shared Function VARSLite_Schoolair_S(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim variabledata As New VdiVariableData

        Dim FARBE1, FARBE2 As String

        Dim TYPE = ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation
        If TYPE = "P1" Then
            FARBE1 = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        Else
            FARBE1 = "RAL 9010"
        End If

        Dim TYPES As String = ordercode.GetPart("13").GetOption("01").CurrentSignature.Presentation
        ' FARBE2 is the part 13 option 02 presentation for "P2", otherwise "RAL 7012". FARBE3 is a
        ' shaded copy of it.
        If TYPES = "P2" Then
            FARBE2 = ordercode.GetPart("13").GetOption("02").CurrentSignature.Presentation
        Else
            FARBE2 = "RAL 7012"
        End If

        ' A single zero-valued numeric entry is added; it is the only variable this function
        ' emits.
        variabledata.AddVariable("dummy", 0)
        variabledata.AddColor("FARBE1", FARBE1)
        variabledata.AddColor("FARBE2", FARBE2)
        variabledata.AddColorShaded("FARBE3", FARBE2.ToString)

        Return variabledata

    End Function

#End Region

#Region "VARS - Cluster TR"

    ''' <summary>
    ''' Maps the part 09 width and length to L and H. It derives a count N from the length, count NB
    ''' and flag M from the width, feature values CH, F and E from parts 07, 10 and 11, and one
    ''' colour.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TR(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim variabledata As New VdiVariableData

        Dim TYPR, HB As Double
        Dim FARBE1 As String = String.Empty
        Dim NB, M, F, N, CH, E As Double

        Dim TYP = ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation
        Dim LAufluefter = ordercode.GetPart("07").GetOption("06").CurrentSignature.Presentation

        Dim BREIT = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim LANG = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)()

        Dim A1 = ordercode.GetPart("10").GetOption("01").CurrentSignature.Presentation
        Dim CHROM = ordercode.GetPart("11").GetOption("01").CurrentSignature.Presentation
        Dim TYPE = ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation
        Dim FARBIG = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation

        HB = LANG
        TYPR = BREIT

        ' The initial N and CH are overwritten below. F=0, NB=2 and E=0 remain unless a condition
        ' changes them.
        N = 4 : CH = 1
        F = 0 : NB = 2 : E = 0

        ' This is unrounded Double division: length 1025 gives N=50, and 1030 gives 50.25.
        N = (HB - 25) / 20

        ' Empty TYPE gives "RAL 9010" and "S7" gives "ZINKMATT". Any other TYPE takes part 12
        ' option 02's presentation.
        If TYPE = "" Then
            FARBE1 = "RAL 9010"
        ElseIf TYPE = "S7" Then '       'Zinkmatt
            FARBE1 = "ZINKMATT"
        Else  'TYP1 = "V"
            FARBE1 = FARBIG
        End If

        If CHROM = "" Then
            CH = 1
        Else
            CH = 0                           '  %=0 dann keine Schaltheizung
        End If

        ' The "EF" check runs afterwards, so "EF" sets F to 1.7 and E to 1 whether or not "A1" set
        ' F to 1.
        If A1 = "A1" Then F = 1

        If TYP = "EF" Then
            F = 1.7                         '  %=1.7 dann hat es EnergieSparFilter
            E = 1                           '  %=1 wenn EF dann immer eine Brüstung
        End If

        ' Width thresholds: below 426 gives NB=2, 426 up to below 826 gives 3, and 826 or more
        ' gives 4. For example, 425→2, 600→3, 826→4.
        If TYPR < 426 Then 'Anzahl NB in TYPR
            NB = 2
        ElseIf TYPR < 826 Then
            NB = 3
        Else
            NB = 4
        End If


        ' M is 1 only for widths strictly above 625, so 625 gives 0.
        If TYPR > 625 Then M = 1 Else M = 0 'Anzahl der MA abhängig

        variabledata.AddVariable("H", HB)
        variabledata.AddVariable("L", TYPR)
        variabledata.AddVariable("N", N)
        variabledata.AddVariable("CH", CH)
        variabledata.AddVariable("F", F)
        variabledata.AddVariable("M", M)
        variabledata.AddVariable("NB", NB)
        variabledata.AddVariable("E", E)

        variabledata.AddColor("FARBE1", FARBE1.ToString)

        Return variabledata

    End Function

#End Region

#Region "VARS - Cluster TRS"

    ''' <summary>
    ''' Follows the same rules as VARSLite_TR for the colour, CH, F, E and NB, but derives N from
    ''' the width and emits no M.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TRS(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim variabledata As New VdiVariableData

        Dim TYPR, HB As Double
        Dim FARBE1 As String = String.Empty
        Dim NB, F, N, CH, E As Double

        Dim TYP = ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation
        Dim LAufluefter = ordercode.GetPart("07").GetOption("06").CurrentSignature.Presentation

        Dim BREIT = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim LANG = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)()

        Dim A1 = ordercode.GetPart("10").GetOption("01").CurrentSignature.Presentation
        Dim CHROM = ordercode.GetPart("11").GetOption("01").CurrentSignature.Presentation
        Dim TYPE = ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation
        Dim FARBIG = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation

        HB = LANG
        TYPR = BREIT

        N = 4 : CH = 1
        F = 0 : NB = 2 : E = 0


        ' Unlike TR, this uses the width and subtracts one more. Width 625 gives (600/20)-1 = 29,
        ' with no rounding.
        N = (TYPR - 25) / 20 - 1  '(Siehe Datei)

        If TYPE = "" Then
            FARBE1 = "RAL 9010"
        ElseIf TYPE = "S7" Then '       'Zinkmatt
            FARBE1 = "ZINKMATT"
        Else  'TYP1 = "V"
            FARBE1 = FARBIG
        End If

        If CHROM = "" Then
            CH = 1
        Else
            CH = 0                           '  %=0 dann keine Schaltheizung
        End If

        If A1 = "A1" Then F = 1


        If TYP = "EF" Then
            F = 1.7                         '  %=1.7 dann hat es EnergieSparFilter
            E = 1                           '  %=1 wenn EF dann immer eine Brüstung

        End If

        If TYPR < 426 Then 'Anzahl NB in TYPR
            NB = 2
        ElseIf TYPR < 826 Then
            NB = 3
        Else
            NB = 4
        End If

        ' LANG and BREIT are emitted directly; they hold the same values as HB and TYPR.
        variabledata.AddVariable("H", LANG)
        variabledata.AddVariable("L", BREIT)
        variabledata.AddVariable("N", N)
        variabledata.AddVariable("CH", CH)
        variabledata.AddVariable("F", F)
        variabledata.AddVariable("NB", NB)
        variabledata.AddVariable("E", E)

        variabledata.AddColor("FARBE1", FARBE1.ToString)

        Return variabledata

    End Function

#End Region

#Region "VARS - Cluster TVZ"

    ''' <summary>
    ''' Sizes a part from nominal size DN through lookup tables for B/H/L, A/W and H3. BAUF1 "D"
    ''' adds an offset, and the part 04 and 07 codes set the X/Y/Z and P1/P2 values.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TVZ_Vari(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim variabledata As New VdiVariableData

        Dim H, B, L, A, H3, W As Double
        Dim X, Y, Z, P, P1, P2 As Double
        Dim D1 As Integer

        Dim DN_DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim Diffu = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation
        Dim BAUF1 = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim TUN_EASY = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
        Dim RK = ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation

        ' The defaults stand for any DN outside the tables. Size 125, for example, keeps B, H and
        ' L here.
        B = 198
        H = 152
        L = 1185
        A = 110
        H3 = 236
        W = 155
        D1 = 1
        X = 700
        Y = 300
        Z = 300
        P = 0
        P1 = 0.906308
        P2 = -0.422618

        ' D1 is 1 unless part 03 option 01's presentation is empty.
        If Diffu = "" Then D1 = 0
        ' Size 160 changes only B and L; H stays 152.
        If DN_DN = 160 Then
            B = 308
            L = 1235
        ElseIf DN_DN = 200 Then
            B = 458
            H = 210
            L = 1520
        ElseIf DN_DN = 250 Then
            B = 598
            H = 201
            L = 1690
        ElseIf DN_DN = 315 Then
            B = 798
            H = 252
            L = 1690
        ElseIf DN_DN = 400 Then
            B = 898
            H = 354
            L = 2070
        End If
        ' Under "D", sizes 160/200 change only A, so W stays 155, and size 125 keeps A=110 and
        ' W=155. Outside "D", unlisted sizes also keep the defaults.
        If BAUF1 = "D" Then
            P = 80
            If DN_DN = 160 Or DN_DN = 200 Then
                A = 160
            ElseIf DN_DN = 250 Or DN_DN = 315 Or DN_DN = 400 Then
                A = 210
                W = 255
            End If
        Else
            If DN_DN = 125 Then
                A = 150
                W = 115
            ElseIf DN_DN = 160 Or DN_DN = 200 Then
                A = 200
                W = 115
            ElseIf DN_DN = 250 Or DN_DN = 315 Or DN_DN = 400 Then
                A = 250
                W = 215
            End If
        End If
        ' Sizes 125 and 160 keep H3=236. Example: size 250 gives 311, or 391 after the "D" offset
        ' below.
        If DN_DN = 200 Then
            H3 = 281
        ElseIf DN_DN = 250 Then
            H3 = 311
        ElseIf DN_DN = 315 Then
            H3 = 361
        ElseIf DN_DN = 400 Then
            H3 = 446
        End If
        If BAUF1 = "D" Then H3 = H3 + 80

        ' The TUN-type group sets X, Y and Z together. The Easy group changes only X to 400,
        ' leaving Y and Z at 300; any other code keeps 700/300/300.
        If TUN_EASY = "TUN" Or TUN_EASY = "TUS" Or TUN_EASY = "TUSD" Or TUN_EASY = "ELAB" Then        'Total_ unter normal
            X = 900 : Y = 350 : Z = 400
        ElseIf TUN_EASY = "Easy" Or TUN_EASY = "BC0" Or TUN_EASY = "BM0" Or TUN_EASY = "BL0" Or TUN_EASY = "BM0-J6" Or TUN_EASY = "LN0" Or TUN_EASY = "LK0" Or TUN_EASY = "XB0" Or TUN_EASY = "XD0" Or TUN_EASY = "XF0" Then 'Easy
            X = 400
        End If

        ' "NO" gives 0/-1 and "NC" gives 1/0. Any other code keeps 0.906308/-0.422618.
        If RK = "NO" Then   'Rückschlagklappe
            P1 = 0
            P2 = -1
        ElseIf RK = "NC" Then
            P1 = 1
            P2 = 0
        End If
        variabledata.AddVariable("H", H)
        variabledata.AddVariable("B", B)
        variabledata.AddVariable("L", L)
        variabledata.AddVariable("A", A)
        variabledata.AddVariable("H3", H3)
        variabledata.AddVariable("W", W)
        variabledata.AddVariable("D1", D1)
        variabledata.AddVariable("DN", DN_DN)
        variabledata.AddVariable("X", X)
        variabledata.AddVariable("Y", Y)
        variabledata.AddVariable("Z", Z)
        variabledata.AddVariable("P", P)
        variabledata.AddVariable("P1", P1)
        variabledata.AddVariable("P2", P2)
        Return variabledata

    End Function

    ''' <summary>
    ''' Uses the same B/H/L, A/W, H3 and D1 rules as VARSLite_TVZ_Vari. It reads neither part 04 nor
    ''' part 07 and emits none of P, X, Y, Z, P1 or P2.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TVZ_Lab(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim variabledata As New VdiVariableData

        Dim H, B, L, A, H3, W As Double
        Dim D1 As Integer

        Dim DN_DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim Diffu = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation
        Dim BAUF1 = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation

        B = 198
        H = 152
        L = 1185
        A = 110
        H3 = 236
        W = 155
        D1 = 1
        If Diffu = "" Then D1 = 0
        If DN_DN = 160 Then
            B = 308
            L = 1235
        ElseIf DN_DN = 200 Then
            B = 458
            H = 210
            L = 1520
        ElseIf DN_DN = 250 Then
            B = 598
            H = 201
            L = 1690
        ElseIf DN_DN = 315 Then
            B = 798
            H = 252
            L = 1690
        ElseIf DN_DN = 400 Then
            B = 898
            H = 354
            L = 2070
        End If
        ' Unlike the Vari variant, "D" sets no P value here; only A, W and the later H3 offset
        ' change.
        If BAUF1 = "D" Then
            If DN_DN = 160 Or DN_DN = 200 Then
                A = 160
            ElseIf DN_DN = 250 Or DN_DN = 315 Or DN_DN = 400 Then
                A = 210
                W = 255
            End If
        Else
            If DN_DN = 125 Then
                A = 150
                W = 115
            ElseIf DN_DN = 160 Or DN_DN = 200 Then
                A = 200
                W = 115
            ElseIf DN_DN = 250 Or DN_DN = 315 Or DN_DN = 400 Then
                A = 250
                W = 215
            End If
        End If
        If DN_DN = 200 Then
            H3 = 281
        ElseIf DN_DN = 250 Then
            H3 = 311
        ElseIf DN_DN = 315 Then
            H3 = 361
        ElseIf DN_DN = 400 Then
            H3 = 446
        End If
        If BAUF1 = "D" Then H3 = H3 + 80

        variabledata.AddVariable("H", H)
        variabledata.AddVariable("B", B)
        variabledata.AddVariable("L", L)
        variabledata.AddVariable("A", A)
        variabledata.AddVariable("H3", H3)
        variabledata.AddVariable("W", W)
        variabledata.AddVariable("D1", D1)
        variabledata.AddVariable("DN", DN_DN)
        Return variabledata

    End Function

#End Region

#Region "VARS - Cluster TVT"

    ''' <summary>
    ''' Derives outer dimensions from the part 02 width and height, plus offset values from part 01
    ''' and the part 04 code, and one colour.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TVT_Vari(ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim variabledata As New VdiVariableData

        Dim __H2 As Double
        Dim __B2 As Double
        Dim __A1 As Integer
        Dim __n As Double
        Dim __v As Double
        Dim __x As Double
        Dim __Y As Double
        Dim __SO As String

        Dim BREIT = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()        'B
        Dim HOEHE = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()        'H

        Dim CD1 = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim CD2 = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation

        ' The outer size adds 76 to each dimension, or 80 under "D". For example, width 600 gives
        ' 676, or 680 with "D", where N also becomes 37.5.
        __H2 = HOEHE + 76
        __B2 = BREIT + 76

        __A1 = 0 : __n = 0
        __v = -40
        __x = -300
        __Y = 500 'Standard
        __SO = "RAL 7001"
        If CD1 = "D" Then
            __B2 = BREIT + 80
            __H2 = HOEHE + 80
            __n = 37.5
        End If
        ' V defaults to -40 and becomes -10 below height 400.
        If HOEHE < 400 Then __v = -10
        '-----------------------
        If CD2 = "TUN" Or CD2 = "TUNF" Or CD2 = "TUS" Or CD2 = "TUSD" Or CD2 = "ELAB" Then
            ' For the TUN-type codes, height below 400 sets both A=1 and V=0, since the colon
            ' keeps both statements in the single-line If. The Easy group sets X=400, and other
            ' codes keep -300.
            __x = -400
            If HOEHE < 400 Then __A1 = 1 : __v = 0
        ElseIf CD2 = "Easy" Or CD2 = "BC0" Or CD2 = "BM0" Or CD2 = "BL0" Or CD2 = "BM0-J6" Or CD2 = "LN0" Or CD2 = "LK0" Or CD2 = "XB0" Or CD2 = "XD0" Or CD2 = "XF0" Then
            __x = 400
        End If
        ' The colour is "ZINKMATT" only when part 01 option 02's presentation is empty; otherwise
        ' it stays "RAL 7001".
        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "" Then  '3. Alubox
            __SO = "ZINKMATT"
        End If
        ' Y is always emitted as 500, and A is the 0/1 flag from the TUN-type height rule.
        variabledata.AddVariable("H", HOEHE)
        variabledata.AddVariable("H2", __H2)
        variabledata.AddVariable("B", BREIT)
        variabledata.AddVariable("B2", __B2)
        variabledata.AddVariable("A", __A1)
        variabledata.AddVariable("N", __n)
        variabledata.AddVariable("V", __v)
        variabledata.AddVariable("X", __x)
        variabledata.AddVariable("Y", __Y)
        variabledata.AddColor("Farbe", __SO.ToString)

        Return variabledata

    End Function

#End Region

#End Region

End Class
