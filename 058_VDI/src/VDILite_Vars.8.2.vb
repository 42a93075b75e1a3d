' Each shared function here turns one product's order code into a new VdiVariableData holding
' named numeric variables and color names. Every function reads option presentations or typed
' values from the order code by part and option keys. It then maps those codes to fixed
' dimensions, flags and color names through exact string or number matches, and publishes the
' results with AddVariable, AddColor and AddColorShaded. The functions share no state and can be
' called in any order. Output keys often differ from the local variable names, so the mapping at
' the end of each function decides what the consumer sees. VARSLite_PL18 can return Nothing
' instead of a result.
Imports CYSADEX.Business.Product
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Extensions
Imports CYSADEX.Interfaces

Partial Public Class VDILite_Vars
    ''' <summary>
    ''' Copies the color options, width and variant code from the order code. All other dimensions
    ''' are fixed defaults, and each call builds its own result object.
    ''' </summary>
    Protected Friend Shared Function VARSLite_FBA(ordercode As IOrderCode) As VdiVariableData
        Dim V As New VdiVariableData
        Dim B, H, T, D, H2 As Double
        Dim KLS, SFS As Integer '1 für KLS, SFS
        Dim SSM As Integer = 0 '0 bei Standard Randhöhe 70; 1 bei abweichender Randhöhe
        'Standardwerte für Bedampfungswanne ohne SSM
        T = 250
        H = 150
        D = 123
        H2 = 84
        KLS = 0
        Dim AIR As Integer = 0
        Dim SFH As Double = 70
        SFS = 0
        Dim FBA As String = ""
        'Variablen deklarieren und Dim Übernehmen
        Dim Farbe1 As String
        Dim Farbe2 As String
        Dim Farbe As String = String.Empty
        '**************************************************************************************************************
        'Werte Übernehmen
        '**************************************************************************************************************

        Farbe2 = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Farbe1 = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        FBA = ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation

        ' Option 01 "A" gives ALUMINIUMMATT, and any other value gives RAL 7037. A matching option
        ' 02 turns either one into RAL 9005. Example: "A" with "2" stays ALUMINIUMMATT, while any
        ' non-"A" value with "2" becomes RAL 9005.
        Select Case Farbe2
            Case "A"
                Farbe = "ALUMINIUMMATT"
                If Farbe1 = "3" Then Farbe = "RAL 9005"
            Case Else
                Farbe = "RAL 7037"
                If Farbe1 = "2" Then Farbe = "RAL 9005"
        End Select

        ' KLS becomes 1 only when part 01 option 04 is exactly "KF".
        If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "KF" Then
            KLS = 1
        End If
        ' "SV" raises SFH to 167 and sets both SFS and SSM. "SM" raises SFH to 163 and sets SFS
        ' but leaves SSM at 0. Every other value keeps SFH 70 and both flags at 0.
        Select Case FBA
            Case "SV" 'Standardvariante
                SFH = 167
                SFS = 1
                SSM = 1
            Case "SM"

                SFH = 163
                SFS = 1
            Case Else 'Standardausführung
        End Select

        ' The comparison is exact on a Double, so only a width of exactly 150 sets AIR. A width of
        ' 151 leaves it 0.
        If B = 150 Then
            AIR = 1
        End If
        ' The single resolved color feeds both the FARBE1 and FARBE3 slots.
        V.AddColor("FARBE1", Farbe.ToString)
        V.AddColor("FARBE3", Farbe.ToString)

        ' Several output keys are renamed here: B is written as ND, T as K and H as H1.
        V.AddVariable("ND", B)
        V.AddVariable("KLS", KLS)
        V.AddVariable("SFS", SFS)
        V.AddVariable("SSM", SSM)
        V.AddVariable("SFH", SFH)
        V.AddVariable("AIR", AIR)
        V.AddVariable("K", T)
        V.AddVariable("H1", H)
        V.AddVariable("D", D)
        V.AddVariable("H2", H2)

        Return V
    End Function
    ''' <summary>
    ''' Reads width and height and derives two 0/1 flags and one color from the order code.
    ''' </summary>
    Protected Friend Shared Function VARSLite_EN_Ex(ordercode As IOrderCode) As VdiVariableData
        Dim V As New VdiVariableData
        Dim B, H As Double
        Dim DS, X As Integer
        Dim Farbe1 As String = String.Empty

        '**************************************************************************************************************
        'Ordercode übernehmen + Variablendeklarieren
        '**************************************************************************************************************


        B = (ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double))
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        DS = 0
        X = 0

        ' DS is 1 only when part 01 option 01 is exactly "D". Every other value leaves it 0.
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "D" Then 'Dachschräge
            DS = 1
        End If

        ' X marks an exact height of 100. Any other height leaves X at 0.
        If H = 100 Then
            X = 1
        End If

        ' Any value other than "P1", including an empty one, falls through to ZINKMATT.
        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "P1" Then
            Farbe1 = "RAL 7001"
        Else
            Farbe1 = "ZINKMATT"
        End If

        V.AddColor("FARBE1", Farbe1.ToString)

        V.AddVariable("B", B)
        V.AddVariable("H", H)

        V.AddVariable("DS", DS)
        V.AddVariable("X", X)

        Return V
    End Function
    ''' <summary>
    ''' Reads width, height and depth, then uses part 01 option 03 to pick the R value, the feet
    ''' flag and the second color.
    ''' </summary>
    Protected Friend Shared Function VARSLite_ZL(ordercode As IOrderCode) As VdiVariableData
        Dim V As New VdiVariableData
        Dim B, H, T, R As Double
        Dim F As Integer = 0 '0=ohne Füße; 1=mit Füßen
        ' Farbe is never reassigned, so it is what goes out as FARBE.
        Dim Farbe As String = "RAL9010"
        Dim Farbe2 As String = String.Empty

        '**************************************************************************************************************
        'Ordercode übernehmen + Standardwerte dim.
        '**************************************************************************************************************
        B = (ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double))
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        T = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)

        ' R defaults to 15. Only "PLAF" raises it to 19 and also sets the feet flag F, so these
        ' two values always change together.
        R = 15
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "PLAF" Then
            R = 19
            F = 1
        End If
        ' Part 01 option 03 selects the second color, and "PLA" and "PLAF" share RAL 9005. An
        ' unrecognized value leaves Farbe2 empty, and that empty string is still passed to
        ' AddColor.
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "NWO" Then
            Farbe2 = "RAL 9001"
        ElseIf ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "PLA" Then
            Farbe2 = "RAL 9005"
        ElseIf ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "PLAF" Then
            Farbe2 = "RAL 9005"
        ElseIf ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "GAL" Then
            Farbe2 = "STAHLMATT"
        ElseIf ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "AL" Then
            Farbe2 = "ALUMINIUMMATT"
        End If


        V.AddVariable("F", F)
        V.AddVariable("B", B)
        V.AddVariable("H", H)
        V.AddVariable("T", T)
        V.AddVariable("R", R)

        V.AddColor("FARBE", Farbe)
        V.AddColor("FARBE2", Farbe2)
        Return V
    End Function
    ''' <summary>
    ''' Derives a set of lengths and heights from width, length and height. It also chooses one of
    ''' four direction flags, a frame dimension set and a color.
    ''' </summary>
    Protected Friend Shared Function VARSLite_DID642(ordercode As IOrderCode) As VdiVariableData
        Dim V As New VdiVariableData
        Dim B, L, C, H, T, R, E, R1, R2, R3, R4, H2, H3, D, DA As Double
        Dim RR, LL, RL, LR As Integer
        Dim Farbe1 As String = String.Empty
        Dim Farbe2 As String = String.Empty
        ' Three option strings are read up front. EKS picks the direction flag, Rahmen picks the
        ' frame dimensions and TDR decides whether a custom color applies.
        Dim EKS As String = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation
        Dim Rahmen As String = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation
        Dim TDR As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        '**************************************************************************************************************
        'Ordercode übernehmen + Variablendeklarieren
        '**************************************************************************************************************
        B = (ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double))
        L = (ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double))
        H2 = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)

        ' C, DA and T are fixed values and do not depend on the order code.
        C = 45
        DA = 12
        T = 45
        C = 45

        RR = 0
        LL = 0
        RL = 0
        LR = 0

        Farbe1 = "RAL 9010"
        '**************************************************************************************************************
        ' Berechnung der Formeln
        '**************************************************************************************************************
        If EKS = "RR" Then
            RR = 1
        ElseIf EKS = "LL" Then
            LL = 1
        ElseIf EKS = "RL" Then
            RL = 1
        Else
            LR = 1
        End If

        ' Lengths are derived from B and L. Example with B=1000 and L=600: R=538, E=410, R3=938,
        ' R1=263 and R2=(400+53)/2-26=200.5.
        R = L - 62
        E = B - L + 10
        R3 = B - 62
        R1 = (L - 74) / 2
        R2 = ((B - L) + 53) / 2 - 26

        ' Only the exact heights 593, 598 and 618 map to their own H value. Every other height
        ' gives 208, and H is published under the key "E".
        If H2 = 593 Then
            H = 193
        ElseIf H2 = 598 Then
            H = 195
        ElseIf H2 = 618 Then
            H = 205
        Else
            H = 208
        End If

        ' "123" and "2x123" select the smaller frame set. Any other Rahmen value, including an
        ' empty one, selects the larger set.
        If Rahmen = "123" Or Rahmen = "2x123" Then
            H3 = 170
            R4 = 99
            D = 123
        Else
            H3 = 205
            R4 = 116.5
            D = 158
        End If

        ' Only "P1" reads the color text from part 05 option 02. Otherwise Farbe1 stays RAL 9010.
        If TDR = "P1" Then
            Farbe1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        End If

        ' Keys are renamed on output: B→L, C→LA, R→L1, E→L3, R3→L5, R1→L6, R2→L9, H2→B, T→C, H3→H,
        ' R4→HS and H→E. Any change here must be matched by the consumer of these keys.
        V.AddVariable("L", B)
        V.AddVariable("LA", C)
        V.AddVariable("L1", R)
        V.AddVariable("L3", E)
        V.AddVariable("L5", R3)
        V.AddVariable("L6", R1)
        V.AddVariable("L9", R2)
        V.AddVariable("B", H2)
        V.AddVariable("C", T)
        V.AddVariable("D", D)
        V.AddVariable("H", H3)
        V.AddVariable("HS", R4)
        V.AddVariable("RR", RR)
        V.AddVariable("LL", LL)
        V.AddVariable("RL", RL)
        V.AddVariable("LR", LR)
        V.AddVariable("DA", DA)
        V.AddVariable("E", H)
        ' The same color value is written once as a plain color and once as a shaded color under
        ' the name "Farbe2".
        V.AddColor("Farbe1", Farbe1.ToString)
        V.AddColorShaded("Farbe2", Farbe1.ToString)


        Return V
    End Function

    ''' <summary>
    ''' Chooses a length pair from the width and the wall option, then fills the remaining
    ''' dimensions from a fixed table keyed by exact width.
    ''' </summary>
    Protected Friend Shared Function VARSLite_VMRK_Lab_Vari(ordercode As IOrderCode) As VdiVariableData
        Dim V As New VdiVariableData
        Dim Wand As String
        Dim B, T, L, L1, L2, H, H3, H2, ML, PML, M1, M2 As Double
        Dim SK As Integer
        '**************************************************************************************************************
        'Standardmaße + Werte
        '**************************************************************************************************************
        Wand = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        L2 = 189
        SK = 0

        ' The width ranges overlap, and the first matching branch wins. Example: width 225 takes
        ' the 400/129 (FL) branch, while 250 and above take the 600/229 branch.
        If B < 250 And Wand = "FL" Then
            L = 400
            L1 = 129
        ElseIf B > 200 And Wand = "FL" Then
            L = 600
            L1 = 229
        ElseIf B < 250 And Wand = "" Then
            L = 394
            L1 = 127
        ElseIf B > 200 And Wand = "" Then
            L = 594
            L1 = 227
        End If

        ' The FL branch also sets M1 and the thickness T, which the other branch leaves at 0.
        ' Widths 125, 160 and 200 leave H and H2 at 0, and widths 250 and above leave PML at 0. A
        ' width missing from the table leaves every table value at 0.
        If Wand = "FL" Then
            If B = 125 Then
                M1 = 185
                M2 = 145
                H3 = 195
                ML = 130
                PML = 76

                T = 8

            ElseIf B = 160 Then
                M1 = 230
                M2 = 180
                H3 = 230
                ML = 163
                PML = 93
                T = 8

            ElseIf B = 200 Then
                M1 = 270
                M2 = 270
                H3 = 270
                ML = 203
                PML = 113
                T = 8

            ElseIf B = 250 Then
                M1 = 320
                M2 = 270
                H3 = 320
                ML = 265
                T = 8

                H = 100
                H2 = 80
            ElseIf B = 315 Then
                M1 = 395
                M2 = 335
                H3 = 385
                ML = 343.5
                SK = 1
                T = 10


                H = 120
                H2 = 100
            ElseIf B = 400 Then

                M1 = 475
                M2 = 420
                H3 = 470
                ML = 425.5
                SK = 1
                T = 10

                H = 150
                H2 = 130
            End If
        Else
            If B = 125 Then
                M2 = 145
                H3 = 195
                ML = 130
                PML = 76

            ElseIf B = 160 Then
                M2 = 180
                H3 = 230
                ML = 163
                PML = 93
            ElseIf B = 200 Then
                M2 = 270
                H3 = 270
                ML = 203
                PML = 113

            ElseIf B = 250 Then
                M2 = 270
                H3 = 320

                ML = 265
                H = 100
                H2 = 80
            ElseIf B = 315 Then
                M2 = 335
                H3 = 385
                ML = 343.5
                SK = 1

                H = 120
                H2 = 100
            ElseIf B = 400 Then
                M2 = 420

                H3 = 470
                ML = 425.5
                SK = 1

                H = 150
                H2 = 130

            End If
        End If

        ' Keys are renamed on output: B→D, M1→D2, M2→H3, H3→B3, H→M1 and H2→M2.
        V.AddVariable("D", B)
        V.AddVariable("D2", M1)
        V.AddVariable("H3", M2)
        V.AddVariable("B3", H3)
        V.AddVariable("ML", ML)
        V.AddVariable("PML", PML)
        V.AddVariable("L", L)
        V.AddVariable("L1", L1)
        V.AddVariable("L2", L2)
        V.AddVariable("SK", SK)
        V.AddVariable("T", T)
        V.AddVariable("M1", H)
        V.AddVariable("M2", H2)


        Return V
    End Function
    ''' <summary>
    ''' Publishes the width, a fixed height and an angle chosen by part 01 option 01, plus a color
    ''' taken from part 05.
    ''' </summary>
    Protected Friend Shared Function VARSLite_QSH(ordercode As IOrderCode) As VdiVariableData
        Dim V As New VdiVariableData
        Dim B, C, D As Double
        Dim Farbe1 As String = String.Empty
        Dim Farbe2 As String = String.Empty

        '**************************************************************************************************************
        'Werte Übernehmen
        '**************************************************************************************************************
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        ' D is fixed at 825 and published as H, while the width B is published as D.
        D = 825
        Farbe1 = "ZINKMATT"

        ' "T" gives C=45. Every other value, including an empty one, gives 90.
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "T" Then
            C = 45
        Else
            C = 90
        End If

        ' "P0" selects RAL 9010, and "P1" takes the color text from option 02. Any other value
        ' keeps ZINKMATT.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P0" Then
            Farbe1 = "RAL 9010"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        End If

        V.AddVariable("C", C)
        V.AddVariable("D", B)
        V.AddVariable("H", D)

        V.AddColor("Farbe1", Farbe1.ToString)
        V.AddColorShaded("Farbe2", Farbe1.ToString)

        Return V
    End Function
    ''' <summary>
    ''' Follows the same structure as VARSLite_QSH, but uses C=55 for "T" and adds a fixed N.
    ''' </summary>
    Protected Friend Shared Function VARSLite_ISH(ordercode As IOrderCode) As VdiVariableData
        Dim V As New VdiVariableData
        Dim B, C, D, N As Double
        Dim Farbe1 As String = String.Empty
        Dim Farbe2 As String = String.Empty

        '**************************************************************************************************************
        'Werte übernehmen + Dim
        '**************************************************************************************************************
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        D = 825
        ' N is fixed at 6 and does not depend on the order code.
        N = 6
        Farbe1 = "ZINKMATT"


        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "T" Then
            C = 55
        Else
            C = 90
        End If

        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P0" Then
            Farbe1 = "RAL 9010"
        ElseIf ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        End If

        V.AddVariable("C", C)
        V.AddVariable("D", B)
        V.AddVariable("H", D)
        V.AddVariable("N", N)


        V.AddColor("Farbe1", Farbe1.ToString)
        V.AddColorShaded("Farbe2", Farbe1.ToString)


        Return V
    End Function
    ''' <summary>
    ''' Derives offsets, sizes, flags and two colors for the product. Returns Nothing for two part
    ''' 01 option 03 codes, so callers must handle a missing result.
    ''' </summary>
    Protected Friend Shared Function VARSLite_PL18(ordercode As IOrderCode) As VdiVariableData
        Dim VL As VdiVariableData
        Dim V As New VdiVariableData
        Dim AO, Seite, F, FZ, HK, R, G, LS, MS, BK As Double
        Dim DB, DOO, M, L, MO As Integer
        Dim Farbe1 As String = String.Empty
        Dim Farbe2 As String = String.Empty
        ' These five option strings are read before the early-exit check below, so they are
        ' evaluated even when the function returns Nothing.
        Dim Sichtteil As String = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation
        Dim ERZ As String = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation
        Dim TK As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim TT As String = ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation
        Dim VB As String = ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation

        ' "CD" or "BD" ends the function immediately with Nothing, and none of the values below
        ' are computed.
        If (ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "CD" Or ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "BD") Then
            VL = Nothing

            Return VL
        End If

        R = 60
        G = 42
        HK = 150
        F = 0
        FZ = 0
        DB = 0
        DOO = 0
        MO = 0
        M = 0
        L = 1
        LS = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        Seite = 0
        ' Options 01 and 02 are first read as strings. A value of "none" leaves Seite or AO at 0,
        ' and any other value is then read as a Double.
        If ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of String) <> "none" Then
            Seite = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        End If
        AO = 0
        If ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of String) <> "none" Then
            AO = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        End If

        ' "HA" sets BK to 100, with F at -41 for TK "1", -31 for TK "2" and 0 otherwise. "HS" sets
        ' BK to 100 with F at 0. Every other value sets BK to 138 with F at 0.
        If ERZ = "HA" Then
            BK = 100
            If TK = "1" Then
                F = -41

            ElseIf TK = "2" Then
                F = -31
            End If
        ElseIf ERZ = "HS" Then
            BK = 100
            F = 0
        Else
            BK = 138
        End If

        ' MS is 16 only for TK "1". Any other TK value gives 36.
        If TK = "1" Then
            MS = 16
        Else
            MS = 36
        End If

        ' FZ shifts by half the difference between Seite and AO, with the sign set by LE or RI.
        ' Example: Seite=800 and AO=600 give 100 for LE, -100 for RI, and 0 otherwise.
        If ordercode.GetPart("03").GetOption("05").CurrentSignature.Presentation = "LE" Then
            FZ = (Seite - AO) / 2
        ElseIf ordercode.GetPart("03").GetOption("05").CurrentSignature.Presentation = "RI" Then
            FZ = -(Seite - AO) / 2
        End If

        If ordercode.GetPart("03").GetOption("02").CurrentSignature.Presentation = "D" Then
            MO = 1
        End If

        If ordercode.GetPart("03").GetOption("03").CurrentSignature.Presentation = "LS" Then
            M = 1
        End If

        ' G starts at 42. Only LS values 98 and 123 change it, and every other value keeps 42.
        If LS = 78 Then
            G = 42
        ElseIf LS = 98 Then
            G = 50

        ElseIf LS = 123 Then
            G = 48
        End If

        ' "EP" sets only DB, while "EA" sets both DB and DOO. Any other value leaves both at 0.
        If Sichtteil = "EP" Then
            DB = 1
            DOO = 0
        ElseIf Sichtteil = "EA" Then
            DB = 1
            DOO = 1
        End If

        ' An empty TT gives ALUMINIUMPOLIERT, and "P1" takes the color text from part 07 option
        ' 02. Any other value leaves Farbe2 empty.
        If TT = "" Then
            Farbe2 = "ALUMINIUMPOLIERT"
        ElseIf TT = "P1" Then
            Farbe2 = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        End If

        ' VB chooses among three RAL colors. An unrecognized VB leaves Farbe1 empty.
        If VB = "" Then
            Farbe1 = "RAL 9005"
        ElseIf VB = "W" Then
            Farbe1 = "RAL 9010"
        ElseIf VB = "G" Then
            Farbe1 = "RAL 9006"
        End If


        ' The colors are published crossed: Farbe2 goes out as FARBE1 and Farbe1 goes out as
        ' FARBE2.
        V.AddColor("FARBE1", Farbe2.ToString)
        V.AddColor("FARBE2", Farbe1.ToString)



        ' Keys are renamed on output: AO→LK, LS→D, Seite→LS, F→XS, FZ→YS, M→DL, MO→MES, DB→EP and
        ' DOO→EA. L is always 1 and is published as HA.
        V.AddVariable("LK", AO)
        V.AddVariable("BK", BK)
        V.AddVariable("HK", HK)
        V.AddVariable("D", LS)
        V.AddVariable("R", R)
        V.AddVariable("G", G)
        V.AddVariable("LS", Seite)
        V.AddVariable("XS", F)
        V.AddVariable("YS", FZ)
        V.AddVariable("MS", MS)
        V.AddVariable("DL", M)
        V.AddVariable("MES", MO)
        V.AddVariable("EP", DB)
        V.AddVariable("EA", DOO)


        V.AddVariable("HA", L)

        VL = V
        Return VL
    End Function
    ''' <summary>
    ''' Reads the width and height from part 03 and derives two offsets from part 04. It fills three
    ''' color slots, with parts 12 and 13 able to override the defaults.
    ''' </summary>
    Protected Friend Shared Function VARSLite_EKJS(ordercode As IOrderCode) As VdiVariableData
        Dim V As New VdiVariableData
        Dim B, H, A1, A2 As Double

        Dim Farbe1 As String = String.Empty
        Dim Farbe2 As String = String.Empty
        Dim Farbe3 As String = String.Empty
        Dim EKS As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
        Dim Kom As String = ordercode.GetPart("04").GetOption("02").CurrentSignature.Presentation

        '**************************************************************************************************************
        'Werte Übernehmen
        '**************************************************************************************************************
        B = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)
        H = ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double)
        Farbe1 = "ZINKMATT"
        Farbe2 = "ZINKMATT"


        ' A1 is 3.2 only for "K". For "0", an empty value or any other code it stays 0.
        If EKS = "0" Or EKS = "" Then
            A1 = 0
        ElseIf EKS = "K" Then
            A1 = 3.2
        End If

        ' A2 has a base of 160 for heights below 200 and 200 from 200 upward, and "K" adds 3.2.
        ' Example: H=180 with "K" gives 163.2. Any other Kom value leaves A2 at 0.
        If Kom = "0" Or Kom = "" Then
            If H < 200 Then
                A2 = 160
            Else
                A2 = 200
            End If
        ElseIf Kom = "K" Then
            If H < 200 Then
                A2 = 160 + 3.2
            Else
                A2 = 200 + 3.2
            End If
        End If

        ' Part 12 overrides the first color on "P1", while part 13 overrides the second color on
        ' "P2".
        If ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe1 = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        End If

        If ordercode.GetPart("13").GetOption("01").CurrentSignature.Presentation = "P2" Then
            Farbe2 = ordercode.GetPart("13").GetOption("02").CurrentSignature.Presentation
        End If

        V.AddVariable("B", B)
        V.AddVariable("H", H)
        V.AddVariable("A1", A1)
        V.AddVariable("A2", A2)

        V.AddColor("Farbe1", Farbe1.ToString)
        V.AddColor("Farbe2", Farbe2.ToString)

        ' The shaded third color copies Farbe2, so an override from part 13 also reaches Farbe3.
        V.AddColorShaded("Farbe3", Farbe2.ToString)

        Return V
    End Function
    ''' <summary>
    ''' Builds a dimension set keyed by the nominal size DN. It then adjusts it for the option in
    ''' part 03 and sets a flag and a color.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TID(ordercode As IOrderCode) As VdiVariableData
        Dim V As New VdiVariableData
        Dim A, B, C, D, DA, D4, DK, DF, DN As Double
        Dim H, H3, H4, H5, N, Q1, Q3, QL1 As Double
        Dim Z, L As Integer
        Dim Farbe1 As String = String.Empty
        Dim Farbe2 As String = String.Empty

        '*************************************************************************************************************
        'Werte
        '*************************************************************************************************************
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        ' DN drives the size table below, and it is also published directly: D is DN-2 and D4
        ' equals DN.
        DN = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)
        L = 0

        ' These defaults stay in effect whenever DN matches none of 160, 200, 250 or 315.
        A = 170
        C = 50
        D = DN - 2
        DA = 98
        D4 = DN
        DK = 216
        DF = 33
        H = 66
        H3 = 255
        H4 = 195
        H5 = 8
        N = 8

        ' Q1 always follows the width as B-10, whatever the DN value.
        Q1 = B - 10
        Q3 = 216
        Z = 0
        Farbe1 = "RAL 9010"


        ' Each DN case overwrites only some values. For example, C stays 50 for DN 200 and 250,
        ' and H5 keeps 8 in every DN case.
        If DN = 160 Then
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
        ElseIf DN = 200 Then
            A = 194
            DA = 158
            DK = 351
            DF = 65
            H = 75
            H3 = 310
            H4 = 250
            N = 12
            Q3 = 290
        ElseIf DN = 250 Then
            A = 219
            DA = 198
            DK = 436
            DF = 80
            H = 76
            H3 = 355
            H4 = 295
            N = 14
            Q3 = 476
        ElseIf DN = 315 Then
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

        ' This step runs after the DN table, so the +1 for "LBS" applies to the table's H value.
        ' Example: DN=160 with "LBS" gives H=70 and QL1=B-2. "LBK" instead gives QL1=B-7 and
        ' H5=10. Both codes set Z to 1, and any other value leaves QL1 and Z at 0.
        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "LBK" Then
            QL1 = B - 7
            Z = 1
            H5 = 10
        ElseIf ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "LBS" Then
            QL1 = B - 2
            H = H + 1
            Z = 1
        End If

        ' L becomes 1 only for "L" in part 01 option 05.
        If ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "L" Then
            L = 1
        End If

        ' The override color from part 12 feeds both the plain color slot and the shaded color
        ' slot below.
        If ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe1 = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        End If

        V.AddVariable("A", A)
        V.AddVariable("C", C)
        V.AddVariable("D", D)
        V.AddVariable("DA", DA)
        V.AddVariable("D4", D4)
        V.AddVariable("DK", DK)
        V.AddVariable("DF", DF)
        V.AddVariable("H", H)
        V.AddVariable("H3", H3)
        V.AddVariable("H4", H4)
        V.AddVariable("H5", H5)
        V.AddVariable("N", N)
        V.AddVariable("Q1", Q1)
        V.AddVariable("Q3", Q3)
        V.AddVariable("QL1", QL1)
        V.AddVariable("L", L)
        V.AddVariable("Z", Z)
        V.AddColor("Farbe1", Farbe1.ToString)
        V.AddColorShaded("Farbe2", Farbe1.ToString)

        Return V
    End Function


End Class
