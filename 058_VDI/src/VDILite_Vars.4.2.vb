' Each shared function reads selected parts and options of an order code, derives dimensions, 0/1
' flags and colour names from them through fixed lookup tables and conditions, and returns them in
' a new VdiVariableData under short variable names. The functions share no state and can be called
' in any order; each builds and returns its own result object. Numeric options are read with
' GetValue(Of Double) and text options through the signature's Presentation string. Defaults are
' assigned first and then overwritten by branches, so an input outside the listed cases keeps its
' default. Some functions add a shaded variant of a colour name with AddColorShaded next to the
' plain AddColor entry.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Language
Imports CYSADEX.Business.Product.Base
Imports CYSADEX.Core.StructObject
Imports CYSADEX.Core.Model.FilterEngine
Imports CYSADEX.Core
Imports System.Web
Imports CYSADEX.Data
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Business
Imports CYSADEX.Business.Product

Partial Public Class VDILite_Vars
#Region "Funktionen"
    ''' <summary>Klappen TVRKL</summary>
    ''' <param name="ordercode">Orderdaten</param>
    ''' <returns>Variablendaten</returns>
    Protected Friend Shared Function VARSLite_TVRKL(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim dataVars As New VdiVariableData
        Dim L, D, N, D1, D2, T, LR, XM, YM, ZM, XB, YB, ZB As Double
        Dim TEMP_Bauform As String

        ' All later size lookups compare D by exact equality, so a size missing from the table
        ' (for example 180) keeps the defaults N=8, D1=D+40, D2=185 and LR=129.
        D = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double) ' DN

        N = 8
        T = 8
        ' D1 follows the size (D=160 gives 200) unless the 315 or 400 branch below replaces it
        ' with a fixed value.
        D1 = D + 40
        D2 = 185
        LR = 129

        L = 394

        XM = 300
        YM = 250
        ZM = 300

        XB = 350
        YB = 350
        ZB = 400

        TEMP_Bauform = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation ' B/BL
        ' An empty part 01 option 03 gives the lengths 394 or 594; any non-empty value gives 400
        ' or 600 and, for D of 315 or more, also T=10. Example: D=315 with a non-empty value gives
        ' L=600 and T=10, then the size table sets D1=350, D2=395, N=12 and LR=229.
        If TEMP_Bauform = "" Then
            If D < 315 Then
                L = 394
            Else
                L = 594
            End If
        Else
            If D < 315 Then
                L = 400
            Else
                L = 600
                T = 10
            End If
        End If

        ' The 125 branch repeats the D2 default; only 250 and larger change N, and only 315 and
        ' 400 change D1 and LR.
        If D = 125 Then
            D2 = 185
        ElseIf D = 160 Then
            D2 = 230
        ElseIf D = 200 Then
            D2 = 270
        ElseIf D = 250 Then
            D2 = 320
            N = 12
        ElseIf D = 315 Then
            D1 = 350
            D2 = 395
            N = 12
            LR = 229
        ElseIf D = 400 Then
            D1 = 445
            D2 = 475
            N = 16
            LR = 229
        End If

        ' Each value is stored under the same name as its local variable, so renaming a key
        ' changes what the consuming model receives.
        dataVars.AddVariable("L", L)
        dataVars.AddVariable("D", D)
        dataVars.AddVariable("N", N)
        dataVars.AddVariable("D1", D1)
        dataVars.AddVariable("D2", D2)
        dataVars.AddVariable("T", T)
        dataVars.AddVariable("LR", LR)
        dataVars.AddVariable("XM", XM)
        dataVars.AddVariable("YM", YM)
        dataVars.AddVariable("ZM", ZM)
        dataVars.AddVariable("XB", XB)
        dataVars.AddVariable("YB", YB)
        dataVars.AddVariable("ZB", ZB)

        Return dataVars
    End Function

    ''' <summary>Klappen TVRKV</summary>
    ''' <param name="ordercode">Orderdaten</param>
    ''' <returns>Variablendaten</returns>
    Protected Friend Shared Function VARSLite_TVRKV(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        ' Uses the same length and size rules as VARSLite_TVRKL, but starts from other placement
        ' defaults (YM=320, XB=YB=ZB=250) and adds the switching-point values P1, P2 and the MP
        ' flag.
        Dim dataVars As New VdiVariableData
        Dim MP As Integer
        Dim L, D, N, D1, D2, T, LR, XM, YM, ZM, XB, YB, ZB, P1, P2 As Double
        Dim TEMP_Bauform As String
        Dim TEMP_Funktion As String
        Dim TEMP_Schaltpunkt As String

        ' The switching point comes from part 07 option 01 and the function code from part 04
        ' option 01; both are compared as exact strings below.
        TEMP_Schaltpunkt = ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation
        TEMP_Funktion = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation ' TUN/TUS 
        D = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double) ' DN

        N = 8
        T = 8
        D1 = D + 40
        D2 = 185

        ' MP starts at 1 and is cleared only when part 13 option 04 has an empty presentation.
        MP = 1
        LR = 129
        P1 = 1
        P2 = 0
        L = 394
        XM = 300
        YM = 320
        ZM = 300

        XB = 250
        YB = 250
        ZB = 250

        TEMP_Bauform = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation ' B/BL
        ' Same length rule as VARSLite_TVRKL: empty part 01 option 03 gives 394 or 594, otherwise
        ' 400 or 600 with T=10 from D=315 upward.
        If TEMP_Bauform = "" Then
            If D < 315 Then
                L = 394
            Else
                L = 594
            End If
        Else
            If D < 315 Then
                L = 400
            Else
                L = 600
                T = 10
            End If
        End If

        ' Same exact-match size table as VARSLite_TVRKL; other sizes keep N=8, D1=D+40, D2=185 and
        ' LR=129.
        If D = 125 Then
            D2 = 185
        ElseIf D = 160 Then
            D2 = 230
        ElseIf D = 200 Then
            D2 = 270
        ElseIf D = 250 Then
            D2 = 320
            N = 12
        ElseIf D = 315 Then
            D1 = 350
            D2 = 395
            N = 12
            LR = 229
        ElseIf D = 400 Then
            D1 = 445
            D2 = 475
            N = 16
            LR = 229
        End If

        ' NO gives P1=0 and P2=-1; NC gives 1 and 0, the same as the defaults; any other value,
        ' including an empty presentation, gives both -0.707107.
        If TEMP_Schaltpunkt = "NO" Then
            P1 = 0
            P2 = -1
        ElseIf TEMP_Schaltpunkt = "NC" Then
            P1 = 1
            P2 = 0
        Else
            P1 = -0.707107
            P2 = -0.707107
        End If

        If ordercode.GetPart("13").GetOption("04").CurrentSignature.Presentation = "" Then
            MP = 0
        End If

        ' Only these four function codes replace the placement values with the set used by
        ' VARSLite_TVRKL (XM=300, YM=250, ZM=300, XB=YB=350, ZB=400); every other code keeps
        ' YM=320 and 250 for XB, YB and ZB.
        If TEMP_Funktion = "TUN" Or TEMP_Funktion = "TUNF" Or TEMP_Funktion = "TUS" Or TEMP_Funktion = "TUSD" Then
            XM = 300
            YM = 250
            ZM = 300

            XB = 350
            YB = 350
            ZB = 400
        End If

        dataVars.AddVariable("P1", P1)
        dataVars.AddVariable("P2", P2)
        dataVars.AddVariable("MP", MP)
        dataVars.AddVariable("L", L)
        dataVars.AddVariable("D", D)
        dataVars.AddVariable("N", N)
        dataVars.AddVariable("D1", D1)
        dataVars.AddVariable("D2", D2)
        dataVars.AddVariable("T", T)
        dataVars.AddVariable("LR", LR)
        dataVars.AddVariable("XM", XM)
        dataVars.AddVariable("YM", YM)
        dataVars.AddVariable("ZM", ZM)
        dataVars.AddVariable("XB", XB)
        dataVars.AddVariable("YB", YB)
        dataVars.AddVariable("ZB", ZB)

        Return dataVars
    End Function

    ''' <summary>Klappen VFR</summary>
    ''' <param name="ordercode">Orderdaten</param>
    ''' <returns>Variablendaten</returns>
    Protected Friend Shared Function VARSLite_VFR(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim dataVars As New VdiVariableData
        Dim D As Double
        Dim temp_Farbe As String = String.Empty

        ' The size D is passed through unchanged; the colour depends only on whether part 01
        ' option 02 is empty (ZINKMATT) or holds any value (ALUMINIUMMATT).
        D = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double) ' DN

        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "" Then
            temp_Farbe = "ZINKMATT"
        Else
            temp_Farbe = "ALUMINIUMMATT"
        End If

        dataVars.AddVariable("D", D)
        dataVars.AddColor("Farbe", temp_Farbe)

        Return dataVars
    End Function

    ''' <summary>Klappen PCD</summary>
    ''' <param name="ordercode">Orderdaten</param>
    ''' <returns>Variablendaten</returns>
    Protected Friend Shared Function VARSLite_PCD(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim dataVars As New VdiVariableData
        Dim A As Double
        Dim D As Double
        Dim H, H1, H2, H3, M, K As Double
        Dim MFL, ML, NN, MES As Integer
        Dim FARBE1 As String = String.Empty
        Dim FARBE2 As String = String.Empty
        Dim FARBE3 As String = String.Empty
        Dim FARBE4 As String = String.Empty
        Dim TEMP_Funktion As String 'Ausführung
        Dim TEMP_Seite As String

        ' The function code from part 05 option 01 picks the colour source: "0" uses the fixed
        ' defaults, P1 reads the colour name from part 05 option 02 and PS from option 03.
        TEMP_Funktion = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        TEMP_Seite = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation

        ' A comes from part 02 option 01 and D from option 03; only D is adjusted before output.
        A = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double) ' BNA
        D = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double) ' DN

        MFL = 0
        ML = 0
        NN = 0
        MES = 0
        M = 567
        K = 345

        ' D is lowered by 2 and, unless the result is exactly 248, raised by 1 again. Example:
        ' input 250 gives 248 with H=166.5, H1=67.7, H2=64, H3=63.6; input 200 gives 199 with the
        ' second height set.
        D = D - 2

        ' These defaults equal the "0" branch, so an unmatched side, part 06 value or function
        ' code outputs them unchanged.
        FARBE1 = "RAL 9010"
        FARBE3 = "ZINKMATT"
        FARBE4 = "ZINKMATT"

        If D = 248 Then
            H = 166.5
            H1 = 67.7
            H2 = 64
            H3 = 63.6
        Else
            H = 161.5
            H1 = 66.5
            H2 = 53
            H3 = 56.7
            D = D + 1
        End If

        ' Each flag is 1 only on an exact match and 0 otherwise; the "M" value of option 06 sets
        ' both ML and NN.
        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "MFL" Then
            MFL = 1
        End If
        If ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation = "M" Then
            ML = 1
            NN = 1
        End If
        If ordercode.GetPart("01").GetOption("07").CurrentSignature.Presentation = "L" Then
            MES = 1
        End If

        ' On side R, part 06 option 01 decides which colours follow FARBE1 for P1 and PS: VZ none,
        ' KL both FARBE3 and FARBE4, TL only FARBE3. On side Q, FARBE3 follows FARBE1 and FARBE4
        ' stays ZINKMATT. Example: side R, KL and P1 give all three the name stored in part 05
        ' option 02.
        If TEMP_Seite = "R" Then
            If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "VZ" Then
                If TEMP_Funktion = "0" Then
                    FARBE1 = "RAL 9010"
                    FARBE3 = "ZINKMATT"
                    FARBE4 = "ZINKMATT"
                ElseIf TEMP_Funktion = "P1" Then
                    FARBE1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
                    FARBE3 = "ZINKMATT"
                    FARBE4 = "ZINKMATT"
                ElseIf TEMP_Funktion = "PS" Then
                    FARBE1 = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
                    FARBE3 = "ZINKMATT"
                    FARBE4 = "ZINKMATT"
                End If
            ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "KL" Then
                If TEMP_Funktion = "0" Then
                    FARBE1 = "RAL 9010"
                    FARBE3 = "ZINKMATT"
                    FARBE4 = "ZINKMATT"
                ElseIf TEMP_Funktion = "P1" Then
                    FARBE1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
                    FARBE3 = FARBE1
                    FARBE4 = FARBE1
                ElseIf TEMP_Funktion = "PS" Then
                    FARBE1 = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
                    FARBE3 = FARBE1
                    FARBE4 = FARBE1
                End If
            ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "TL" Then
                If TEMP_Funktion = "0" Then
                    FARBE1 = "RAL 9010"
                    FARBE3 = "ZINKMATT"
                    FARBE4 = "ZINKMATT"
                ElseIf TEMP_Funktion = "P1" Then
                    FARBE1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
                    FARBE3 = FARBE1
                    FARBE4 = "ZINKMATT"
                ElseIf TEMP_Funktion = "PS" Then
                    FARBE1 = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
                    FARBE3 = FARBE1
                    FARBE4 = "ZINKMATT"
                End If
            End If
        ElseIf TEMP_Seite = "Q" Then
            If TEMP_Funktion = "0" Then
                FARBE1 = "RAL 9010"
                FARBE3 = "ZINKMATT"
            ElseIf TEMP_Funktion = "P1" Then
                FARBE1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
                FARBE3 = FARBE1
            ElseIf TEMP_Funktion = "PS" Then
                FARBE1 = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
                FARBE3 = FARBE1
            End If
        End If

        ' The output A keeps the raw part 02 option 01 value, while D carries the adjusted size.
        dataVars.AddVariable("A", A)
        dataVars.AddVariable("D", D)

        dataVars.AddVariable("H", H)
        dataVars.AddVariable("H1", H1)
        dataVars.AddVariable("H2", H2)
        dataVars.AddVariable("H3", H3)

        dataVars.AddVariable("MFL", MFL)
        dataVars.AddVariable("ML", ML)
        dataVars.AddVariable("M", M)
        dataVars.AddVariable("K", K)
        ' The variable LE receives the flag set from option 07, and MES receives NN, which option
        ' 06 sets together with ML.
        dataVars.AddVariable("LE", MES)
        dataVars.AddVariable("MES", NN)
        dataVars.AddColor("FARBE1", FARBE1.ToString)
        ' The output FARBE2 is the shaded form of the FARBE1 colour name.
        dataVars.AddColorShaded("FARBE2", FARBE1.ToString)
        dataVars.AddColor("FARBE3", FARBE3.ToString)
        dataVars.AddColor("FARBE4", FARBE4.ToString)

        Return dataVars
    End Function

    ''' <summary>NL</summary>
    ''' <param name="ordercode">Orderdaten</param>
    ''' <returns>Variablendaten</returns>
    Protected Friend Shared Function VARSLite_NL(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim dataVars As New VdiVariableData
        Dim D, D1, D2 As Double
        Dim FARBE1, FARBE2 As String
        Dim TEMP_Material As String
        Dim TEMP_Blattfarbe As String

        ' The material comes from part 01 option 02 and the colour switch from part 06 option 01;
        ' the dimensions come from part 02 options 01 and 02.
        TEMP_Material = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation() ' Material
        TEMP_Blattfarbe = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation() 'RAL/NCS
        D1 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double) ' BSB
        D2 = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double) ' Höhe

        ' The width D1 is output as B and the height D2 as H.
        D = D1
        FARBE2 = "ZINKMATT"

        ' With no colour selection, material S gives ZINKMATT and any other material ALUMINIUMALT;
        ' with a selection, the name from part 06 option 02 is used verbatim.
        If TEMP_Blattfarbe = "" Then
            If TEMP_Material = "S" Then
                FARBE1 = "ZINKMATT"
            Else
                FARBE1 = "ALUMINIUMALT"
            End If
        Else
            FARBE1 = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
        End If

        dataVars.AddVariable("B", D) 'Breite
        dataVars.AddVariable("H", D2)
        dataVars.AddColor("FARBE1", FARBE1.ToString)
        ' FARBE2 is fixed to ZINKMATT, and FARBE3 is its shaded form.
        dataVars.AddColor("FARBE2", FARBE2)
        dataVars.AddColorShaded("FARBE3", FARBE2.ToString)

        Return dataVars
    End Function

    ''' <summary>Filterkasten FK2 DV</summary>
    ''' <param name="ordercode">Orderdaten</param>
    ''' <returns>Variablendaten</returns>
    Protected Friend Shared Function VARSLite_FK2_DV(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim dataVars As New VdiVariableData
        Dim B, H, GK, KB As Double
        Dim L, VBS, VES As Integer
        Dim TEMP_Material As String = String.Empty
        Dim TEMP_Material_NOT_Profilkasten As String
        Dim TEMP_Option_BE As String
        Dim TEMP_Option_Scharnier As String

        ' The BE option comes from part 05 option 01 and the hinge code from part 03 option 03;
        ' the size B and H come from part 03 options 01 and 02.
        TEMP_Option_BE = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        TEMP_Option_Scharnier = ordercode.GetPart("03").GetOption("03").CurrentSignature.Presentation
        TEMP_Material_NOT_Profilkasten = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation ' Z/A

        B = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double) ' BEK
        H = ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double) 'HEK

        L = 0

        VBS = 0
        VES = 0
        KB = 1
        GK = 30
        ' Hinge 500 sets L=1 here and KB=0 below; other hinges start with L=0 and KB=1.
        If TEMP_Option_Scharnier = "500" Then L = 1

        ' And binds tighter than Or, so GK becomes 40 when (B>600 and H>400) or (B>200 and H>500).
        ' Examples: B=700, H=450 gives 40; B=300, H=450 stays 30; B=300, H=550 gives 40.
        If B > 600 And H > 400 Or B > 200 And H > 500 Then
            GK = 40
        End If

        If TEMP_Option_Scharnier = "500" Then
            KB = 0
        End If

        '----------NEW KLAPPENFALZ-AND-PROFIL--------------------

        If TEMP_Option_BE <> "" And TEMP_Option_Scharnier = "305" And H < 450 Then
            ' Only the first matching branch runs, and all require a non-empty BE option. With
            ' hinge 305, H below 450 sets only VES, so H from 401 to 449 never reaches the second
            ' branch; H of 450 or more sets VBS, VES and L. Hinge 500 with H above 400 sets VBS
            ' and VES.
            VES = 1
        ElseIf TEMP_Option_BE <> "" And TEMP_Option_Scharnier = "305" And H > 400 Then
            VBS = 1
            VES = 1
            L = 1
        ElseIf TEMP_Option_BE <> "" And TEMP_Option_Scharnier = "500" And H > 400 Then
            VBS = 1
            VES = 1
        End If

        '-----------------------------------------------------
        TEMP_Material = "ZINKMATT"

        ' The colour is fixed to ZINKMATT, and FARBE2 is its shaded form.
        dataVars.AddColor("FARBE1", TEMP_Material.ToString)
        dataVars.AddColorShaded("FARBE2", TEMP_Material.ToString)

        dataVars.AddVariable("L", L)
        dataVars.AddVariable("H", H)
        dataVars.AddVariable("B", B)

        dataVars.AddVariable("GK", GK)
        dataVars.AddVariable("KB", KB)
        dataVars.AddVariable("VBS", VBS)
        dataVars.AddVariable("VES", VES)

        Return dataVars

    End Function

    ''' <summary>Einsatzrahmen EK2-EU</summary>
    ''' <param name="ordercode">Orderdaten</param>
    ''' <returns>Variablendaten</returns>
    Protected Friend Shared Function VARSLite_EK2_EU(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData
        Dim dataVars As New VdiVariableData
        Dim B, H, L, LA, LK As Double
        Dim GK, MK, ID As Integer
        Dim TEMP_Material As String
        Dim TEMP_Bauform As String
        Dim TEMP_Motor_Befestigung As String
        Dim TEMP_Bauform_EU As String

        ' B, H and the length L come from part 03 options 01 to 03; L drives both the LK and LA
        ' tables below.
        B = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double) 'BER EK2-EU
        H = ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double) 'HER EK2-EU
        L = ordercode.GetPart("03").GetOption("03").CurrentSignature.GetValue(Of Double) 'L EK2-EU

        TEMP_Bauform_EU = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        TEMP_Bauform = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation  'A/FA/MA
        TEMP_Motor_Befestigung = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation

        ' Defaults: LK=150, LA=110, MK=1, GK=1 and ZINKMATT as the colour; any value not matched
        ' below keeps them.
        LK = 150
        LA = 110
        MK = 1
        GK = 1
        ID = 1
        TEMP_Material = "ZINKMATT"

        ' ID is 0 when part 01 option 02 is empty and 1 for any value.
        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "" Then
            ID = 0
        Else
            ID = 1
        End If

        ' Exact-match table on L; a length not listed keeps LK=150, and 300 repeats that default.
        If L = 300 Then
            LK = 150
        ElseIf L = 400 Then
            LK = 200
        ElseIf L = 500 Then
            LK = 200
        ElseIf L = 600 Then
            LK = 300
        ElseIf L = 650 Then
            LK = 200
        ElseIf L = 750 Then
            LK = 300
        ElseIf L = 800 Then
            LK = 400
        ElseIf L = 850 Then
            LK = 200
        ElseIf L = 900 Then
            LK = 450
        ElseIf L = 950 Then
            LK = 300
        ElseIf L = 1100 Then
            LK = 450
        End If

        ' For L of 500, 600, 750, 850 and 950, LA depends on H below 381 together with
        ' construction MA. Example: L=600, H=300 gives 57 with MA and 210 otherwise; L=600, H=400
        ' gives 210. Lengths 400 and 650 give 110, 800 gives 310, and 900 and 1100 give 360.
        If L = 400 Then
            LA = 110
        ElseIf L = 500 Then
            If H < 381 Then
                If TEMP_Bauform = "MA" Then
                    LA = 97
                Else
                    LA = 110
                End If
            Else
                LA = 110
            End If
        ElseIf L = 600 Then
            If H < 381 Then
                If TEMP_Bauform = "MA" Then
                    LA = 57
                Else
                    LA = 210
                End If
            Else
                LA = 210
            End If
        ElseIf L = 650 Then
            LA = 110
        ElseIf L = 750 Then
            If H < 381 Then
                If TEMP_Bauform = "MA" Then
                    LA = 57
                Else
                    LA = 210
                End If
            Else
                LA = 210
            End If
        ElseIf L = 800 Then
            LA = 310
        ElseIf L = 850 Then
            If H < 381 Then
                If TEMP_Bauform = "MA" Then
                    LA = 197
                Else
                    LA = 110
                End If
            Else
                LA = 110
            End If
        ElseIf L = 900 Then
            LA = 360
        ElseIf L = 950 Then
            If H < 381 Then
                If TEMP_Bauform = "MA" Then
                    LA = 57
                Else
                    LA = 210
                End If
            Else
                LA = 210
            End If
        ElseIf L = 1100 Then
            LA = 360
        End If

        ' For B24 and B230, GK is cleared when H is below 551, or when H is exactly 600 to 800 in
        ' steps of 50 and B stays under that height's limit. Example: H=700 with B=1000 gives 0,
        ' with B=1100 it stays 1; H=575 or 850 stays 1. B24SR always clears GK.
        If TEMP_Bauform_EU = "B24" Or TEMP_Bauform_EU = "B230" Then
            If H < 551 Then
                GK = 0
            ElseIf H = 600 Then
                If B < 1401 Then
                    GK = 0
                End If
            ElseIf H = 650 Then
                If B < 1201 Then
                    GK = 0
                End If
            ElseIf H = 700 Then
                If B < 1001 Then
                    GK = 0
                End If
            ElseIf H = 750 Then
                If B < 901 Then
                    GK = 0
                End If
            ElseIf H = 800 Then
                If B < 801 Then
                    GK = 0
                End If
            End If
        ElseIf TEMP_Bauform_EU = "B24SR" Then
            GK = 0
        End If

        ' MK is cleared for each of these seven variants; any other variant keeps MK=1.
        If TEMP_Bauform_EU = "B24" Or TEMP_Bauform_EU = "B230" Or TEMP_Bauform_EU = "B24X" Or TEMP_Bauform_EU = "B230X" Or TEMP_Bauform_EU = "B24SR" Or TEMP_Bauform_EU = "B24M" Or TEMP_Bauform_EU = "B230M" Then
            MK = 0
        End If

        ' P1 takes the colour from option 02, PS from option 03 and S2 from option 04; Farbe2 is
        ' the shaded form of the same colour.
        If TEMP_Motor_Befestigung = "P1" Then
            TEMP_Material = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
        ElseIf TEMP_Motor_Befestigung = "PS" Then
            TEMP_Material = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
        ElseIf TEMP_Motor_Befestigung = "S2" Then
            TEMP_Material = ordercode.GetPart("06").GetOption("04").CurrentSignature.Presentation
        ElseIf TEMP_Material = "S3" Then
            TEMP_Motor_Befestigung = "E6-C-0"
        End If

        dataVars.AddVariable("L", L)
        dataVars.AddVariable("B", B)
        dataVars.AddVariable("H", H)

        dataVars.AddVariable("LK", LK)
        dataVars.AddVariable("LA", LA)
        dataVars.AddVariable("GK", GK)
        dataVars.AddVariable("MK", MK)
        dataVars.AddVariable("ID", ID)
        ' Any mounting value other than P1, PS or S2 leaves both colour entries at ZINKMATT.
        dataVars.AddColor("Farbe1", TEMP_Material.ToString())
        dataVars.AddColorShaded("Farbe2", TEMP_Material.ToString())

        Return dataVars

    End Function

    ''' <summary>Filterelement TVEQ</summary>
    ''' <param name="ordercode">Orderdaten</param>
    ''' <returns>Variablendaten</returns>
    Protected Friend Shared Function VARSLite_TVEQ(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim dataVars As New VdiVariableData
        Dim B1, H1 As Double

        ' The two dimensions from part 02 options 01 and 02 are passed through as B and H.
        B1 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        H1 = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        Dim TEMP_Colour_Profile As String
        Dim TEMP_Material As String

        TEMP_Colour_Profile = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation ' Variabel A, Lager
        TEMP_Material = "ZINKMATT"
        ' Only P1 and A2 change the colour; any other value, including an empty one, keeps
        ' ZINKMATT.
        If TEMP_Colour_Profile = "P1" Then
            TEMP_Material = "RAL 7001"
        ElseIf TEMP_Colour_Profile = "A2" Then
            TEMP_Material = "ALUMINIUMPOLIERT"
        End If

        dataVars.AddVariable("B", B1)
        dataVars.AddVariable("H", H1)
        dataVars.AddColor("Farbe1", TEMP_Material.ToString)

        Return dataVars

    End Function

    ''' <summary>Jalousienklappen TJN</summary>
    ''' <param name="ordercode">Orderdaten</param>
    ''' <returns>Variablendaten</returns>
    Protected Friend Shared Function VARSLite_TJN(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim dataVars As New VdiVariableData
        Dim D1, D2, D3, D4, L1, L2, A, N As Double
        Dim Temp_Position As String
        Dim TEMP_Ausfuehrung As String
        Dim TEMP_Profil As String
        Dim DN As Double
        Dim TEMP_Material_S2 As String
        Dim RD As String
        Dim B As Integer
        Dim txtIDKanal As Integer
        Dim txt As Integer

        ' DN comes from part 02 option 01, the version from part 01 option 02, the position from
        ' part 01 option 01, the material from part 03 option 01 and the profile from part 05
        ' option 01.
        DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        TEMP_Ausfuehrung = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        Temp_Position = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation

        TEMP_Material_S2 = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation
        TEMP_Profil = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation

        ' Defaults match the DN 160 row (D2=82, D3=227, L1=15); D1 tracks DN as DN+98 and D4 as
        ' DN+1.
        D1 = DN + 98
        D2 = 82
        D3 = 227
        txtIDKanal = 1
        L1 = 15
        L2 = 248
        RD = "RAL 9010"

        D4 = DN + 1
        A = 20
        B = 1
        txt = 0

        'Text ID-Kanal und Breite Düsenkasten
        If ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation() <> "" Then
            ' A non-empty part 02 option 02 replaces the derived D4 with its own numeric value.
            D4 = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        End If

        ' DN 315 changes D2 and D3 but keeps L1=15; DN 400 also changes D1 to DN+101, which is
        ' 501.
        If DN = 200 Then
            D3 = 263
            L1 = 14
            D2 = 108
        ElseIf DN = 250 Then
            D3 = 315
            L1 = 14
            D2 = 136
        ElseIf DN = 315 Then
            D3 = 379
            D2 = 174
        ElseIf DN = 400 Then
            D3 = 468
            D1 = DN + 101
            D2 = 231
            L1 = 16
        End If

        ' Material C replaces D3 with a value one or two larger than the plain table, for example
        ' 228 instead of 227 at DN 160.
        If TEMP_Material_S2 = "C" Then
            If DN = 160 Then
                D3 = 228
            ElseIf DN = 200 Then
                D3 = 265
            ElseIf DN = 250 Then
                D3 = 316
            ElseIf DN = 315 Then
                D3 = 381
            ElseIf DN = 400 Then
                D3 = 469
            End If
        End If

        ' Positions K and R get longer L2 values than the others, while N is the same in both
        ' tables; N has no default, so a DN outside the table leaves it at 0.
        If Temp_Position = "K" Or Temp_Position = "R" Then
            If DN = 160 Then
                L2 = 248
                N = 50
            ElseIf DN = 200 Then
                L2 = 257
                N = 60
            ElseIf DN = 250 Then
                L2 = 265
                N = 70
            ElseIf DN = 315 Then
                L2 = 281
                N = 90
            ElseIf DN = 400 Then
                L2 = 292
                N = 105
            End If
        Else
            If DN = 160 Then
                L2 = 242
                N = 50
            ElseIf DN = 200 Then
                L2 = 250
                N = 60
            ElseIf DN = 250 Then
                L2 = 260
                N = 70
            ElseIf DN = 315 Then
                L2 = 275
                N = 90
            ElseIf DN = 400 Then
                L2 = 285
                N = 105
            End If
        End If

        ' Material C then lengthens L2 by 10 for K and 13 for R, one more at DN 250. Example: DN
        ' 250, position R, material C gives 265+14=279, and version T1 adds 60 to reach 339.
        If Temp_Position = "K" Then
            If TEMP_Material_S2 = "C" Then
                If DN = 250 Then
                    L2 = L2 + 11
                Else
                    L2 = L2 + 10
                End If
            End If
        ElseIf Temp_Position = "R" Then
            If TEMP_Material_S2 = "C" Then
                If DN = 250 Then
                    L2 = L2 + 14
                Else
                    L2 = L2 + 13
                End If
            End If
        End If

        ' T1 adds 60 to L2 and keeps B=1; any other version clears B when DN is above 200.
        If TEMP_Ausfuehrung = "T1" Then
            L2 = L2 + 60
        Else
            If DN > 200 Then
                B = 0
            End If
        End If

        ' E7, E8 and E9 clear B at any size, and with position R they set txt, which is output as
        ' X.
        If TEMP_Ausfuehrung = "E7" Or TEMP_Ausfuehrung = "E8" Or TEMP_Ausfuehrung = "E9" Then
            B = 0
            If Temp_Position = "R" Then
                txt = 1
            End If
        End If

        If TEMP_Profil = "S1" Then
            RD = "RAL 9006" 'neu Rahmenfarbe alternativ RAL 9006'
        End If

        ' txtIDKanal is output as DL and is 1 in every case; the frame colour is output as Farbe.
        dataVars.AddVariable("A", A)
        dataVars.AddVariable("B", B)
        dataVars.AddVariable("N", N)
        dataVars.AddVariable("X", txt)
        dataVars.AddVariable("DN", DN)
        dataVars.AddVariable("D1", D1)
        dataVars.AddVariable("D2", D2)
        dataVars.AddVariable("D3", D3)
        dataVars.AddVariable("D4", D4)
        dataVars.AddVariable("L1", L1)
        dataVars.AddVariable("L2", L2)
        dataVars.AddVariable("DL", txtIDKanal)
        dataVars.AddColor("Farbe", RD)

        Return dataVars
    End Function

#End Region
End Class
