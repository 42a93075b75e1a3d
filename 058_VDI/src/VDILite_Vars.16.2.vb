' Builds, for each of several product families, a VdiVariableData holding named dimensions, 0/1
' switch flags and colour names derived from an order code. Each shared function reads selections
' at fixed part/option positions through GetPart, GetOption and CurrentSignature, either as
' Presentation text or typed through GetValue. It turns them into values through fixed lookup
' tables, simple formulas or branch chains, then writes them with AddVariable, AddColor and
' AddColorShaded and returns the new object. The functions keep only local variables and each
' creates its own data object, so they share no state and can be called in any order. A value that
' no branch assigns keeps its initial or default value and is still written.
Imports CYSADEX.Core.Model.ProjMan
Imports CYSADEX.Core.Model.Enums
Imports CYSADEX.Core.Model.Product
Imports CYSADEX.Core.Model.Attributes
Imports CYSADEX.Business.Material
Imports CYSADEX.Business.Product
Imports CYSADEX.Interchange

Partial Public Class VDILite_Vars

#Region "FKR_EU"
    ''' <summary>
    ''' Derives the body sizes from the nominal width read from part 03, then sets flags, lengths
    ''' and offsets from the seal code (part 01 option 01) and the version code (part 05). The
    ''' material code (part 01 option 02) picks the colour.
    ''' </summary>
    Protected Friend Shared Function VARSLite_FKR_EU(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim FKR_EU_Data As New VdiVariableData


        ' The seal, version and material selections are read as Presentation text so they can be
        ' compared against literal codes below; only the nominal width is read as a number.
        Dim AusfuehrungO = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        Dim DichtungO = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim MaterialO = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        Dim Nennweite As Double = (ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)())


        ' With a nominal width of 500 this gives DA = 504 and LB = 700.
        Dim DA As Double = (Nennweite + 4)
        Dim B As Double = 30
        Dim LB As Double = (Nennweite + 200)

        ' GG is not rounded: 500 gives (500-4)/8 = 62, while 450 gives 55.75.
        Dim GG As Double = ((Nennweite - 4) / 8)

        ' A_, L3 and L4 are never reassigned below, so they are always written as 0.
        Dim A_ As Double = 0
        Dim A1 As Double = 0
        Dim A2 As Double = 0

        Dim LBS As Double = 0

        Dim LES As Double = 0

        Dim L1 As Integer = 0
        Dim L2 As Integer = 0
        Dim L3 As Integer = 0
        Dim L4 As Integer = 0
        Dim L5 As Integer = 0
        Dim L6 As Integer = 0
        ' S starts at 1 and is cleared only in the empty-seal branch when the nominal width
        ' exceeds 400.
        Dim S As Integer = 1


        ' Empty seal code: each version code sets its own combination of flags and lengths. A
        ' version code not listed here leaves all flags and lengths at 0.
        If DichtungO = "" Then
            If Nennweite > 400 Then S = 0

            If AusfuehrungO = "" Then
                ' The empty version code is the only case that sets both L1 and L2 and no length.
                L1 = 1 : L2 = 1
            ElseIf AusfuehrungO = "S0" Then
                L2 = 1
                ' In a single-line If, every colon-separated statement belongs to the Then part,
                ' so LBS becomes 175 only when the width is exactly 800.
                If Nennweite = 800 Then L5 = 1 : LBS = 175
            ElseIf AusfuehrungO = "0S" Then
                L1 = 1 : L6 = 1 : LES = 175
                ' LES defaults to 175 and switches to 370 only above 500: a width of 500 keeps
                ' 175, while 630 gives 370.
                If Nennweite > 500 Then LES = 370
            ElseIf AusfuehrungO = "SS" Then
                L6 = 1 : LES = 175
                If Nennweite > 500 Then LES = 370

                If Nennweite = 800 Then L5 = 1 : LBS = 175
            ElseIf AusfuehrungO = "A0" Then
                L2 = 1 : L5 = 1 : LBS = 175
            ElseIf AusfuehrungO = "0A" Then
                L1 = 1 : L6 = 1 : LES = 175
                If Nennweite > 500 Then LES = 370

            ElseIf AusfuehrungO = "SA" Then
                L6 = 1 : LES = 175
                If Nennweite > 500 Then LES = 370

                If Nennweite = 800 Then L5 = 1 : LBS = 175
            ElseIf AusfuehrungO = "AS" Then
                L5 = 1 : LBS = 175
                L6 = 1 : LES = 175
                If Nennweite > 500 Then LES = 370

            End If
        Else
            ' Non-empty seal: an S on either side adds an offset of 180 to A1 (first letter) or A2
            ' (second letter). Here LES switches at 450 instead of 500, and L5 is set for any
            ' width above 630 rather than only at 800. S stays 1 and L1/L2 stay 0 in this branch.
            If AusfuehrungO = "S0" Then
                A1 = 180
                If Nennweite > 630 Then L5 = 1 : LBS = 175
            ElseIf AusfuehrungO = "0S" Then
                A2 = 180
                L6 = 1 : LES = 175
                If Nennweite > 450 Then LES = 370
            ElseIf AusfuehrungO = "SS" Then
                A1 = 180
                A2 = 180
                L6 = 1 : LES = 175
                If Nennweite > 450 Then LES = 370

                If Nennweite > 630 Then L5 = 1 : LBS = 175
            ElseIf AusfuehrungO = "A0" Then
                ' A0 with a seal sets nothing except L5/LBS, and only at a width of exactly 800.
                If Nennweite = 800 Then L5 = 1 : LBS = 175
            ElseIf AusfuehrungO = "0A" Then
                L6 = 1 : LES = 175
                If Nennweite > 450 Then LES = 370

            ElseIf AusfuehrungO = "SA" Then
                A1 = 180
                L6 = 1 : LES = 175
                If Nennweite > 450 Then LES = 370
                If Nennweite > 630 Then L5 = 1 : LBS = 175
            ElseIf AusfuehrungO = "AS" Then
                A2 = 180
                L6 = 1 : LES = 175
                If Nennweite > 450 Then LES = 370

                If Nennweite = 800 Then L5 = 1 : LBS = 175
            End If
        End If

        Dim Farbe1 As String = String.Empty

        ' Maps the material code to a colour name; any other code leaves Farbe1 as String.Empty.
        If MaterialO = "" Then
            Farbe1 = "ZINKMATT"
        ElseIf MaterialO = "1" Then
            Farbe1 = "RAL 7001"

        ElseIf MaterialO = "2" Then
            Farbe1 = "ALUMINIUMPOLIERT"
        End If

        FKR_EU_Data.AddColor("FARBE1", Farbe1.ToString())
        FKR_EU_Data.AddVariable("LBS", LBS)
        FKR_EU_Data.AddVariable("GG", GG)
        FKR_EU_Data.AddVariable("LES", LES)
        FKR_EU_Data.AddVariable("DN", Nennweite)
        FKR_EU_Data.AddVariable("DA", DA)
        ' B (always 30) is written under the name A, and A_ is written under the name B.
        FKR_EU_Data.AddVariable("A", B)
        FKR_EU_Data.AddVariable("A1", A1)
        FKR_EU_Data.AddVariable("A2", A2)
        FKR_EU_Data.AddVariable("LB", LB)
        FKR_EU_Data.AddVariable("B", A_)
        FKR_EU_Data.AddVariable("L1", L1)
        FKR_EU_Data.AddVariable("L2", L2)
        FKR_EU_Data.AddVariable("L3", L3)
        FKR_EU_Data.AddVariable("L4", L4)
        FKR_EU_Data.AddVariable("L5", L5)
        FKR_EU_Data.AddVariable("L6", L6)
        FKR_EU_Data.AddVariable("S", S)

        Return FKR_EU_Data
    End Function

#End Region


#Region "WD"
    ''' <summary>
    ''' Looks up flange dimensions from the fitting code (part 01 option 02), the design (part 01
    ''' option 01) and the hose size text (part 02 option 02). It derives two seal flags and a
    ''' colour, then writes everything together with the nominal width.
    ''' </summary>
    Protected Friend Shared Function VARSLite_WD(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim WD_Data As New VdiVariableData

        Dim B As Double
        Dim D2 As Double
        Dim Q3 As Double
        Dim H2 As Double
        Dim H3 As Double
        Dim H4 As Double
        ' H1 is never reassigned, so 30 is always written.
        Dim H1 As Double = 30 ' Default
        Dim NW As Double

        Dim LIP As Integer
        Dim [ME] As Integer

        Dim FarbeO As String = String.Empty

        Dim BauartO As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim NWSchlaucheO As String = ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation
        Dim BustungO As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        Dim Dichtung_ZylinderO As String = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation

        ' NW is passed through unchanged; the hose size is compared separately as text, so the two
        ' are not required to agree.
        NW = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()

        ' ------ Flansche mit AK
        If BustungO = "AK" Then
            ' ------------------ Din 5025
            If BauartO = "RQ" Then
                ' RQ rows never assign H4, so H4 stays 0 for this design. A hose size other than
                ' 300, 400 or 500, or a design other than RQ/R, leaves every dimension at 0.
                If NWSchlaucheO = "300" Then
                    D2 = 198 : Q3 = 372 : H2 = 164 : H3 = 295 : B = 272
                ElseIf NWSchlaucheO = "400" Then
                    D2 = 198 : Q3 = 476 : H2 = 164 : H3 = 295 : B = 296
                ElseIf NWSchlaucheO = "500" Then
                    D2 = 248 : Q3 = 567 : H2 = 199 : H3 = 345 : B = 387
                End If
            ElseIf BauartO = "R" Then
                If NWSchlaucheO = "300" Then
                    D2 = 198 : Q3 = 372 : H2 = 199 : H3 = 330 : H4 = 362 : B = 272
                ElseIf NWSchlaucheO = "400" Then
                    D2 = 198 : Q3 = 476 : H2 = 199 : H3 = 330 : H4 = 460 : B = 296
                ElseIf NWSchlaucheO = "500" Then
                    D2 = 248 : Q3 = 590 : H2 = 224 : H3 = 380 : H4 = 578 : B = 387
                End If
            End If
        End If
        ' ------ Ende Flansche mit AK

        ' ------ Flansche mit AKH
        If BustungO = "AKH" Then
            ' ------------------ Din 5025
            If BauartO = "RQ" Then
                If NWSchlaucheO = "300" Then
                    ' AKH matches AK except for two values: H3 here is 287.5 instead of 295 for RQ
                    ' 300, and the R rows set H4 equal to the hose size (300/400/500) instead of
                    ' 362/460/578.
                    D2 = 198 : Q3 = 372 : H2 = 164 : H3 = 287.5 : B = 272
                ElseIf NWSchlaucheO = "400" Then
                    D2 = 198 : Q3 = 476 : H2 = 164 : H3 = 295 : B = 296
                ElseIf NWSchlaucheO = "500" Then
                    D2 = 248 : Q3 = 567 : H2 = 199 : H3 = 345 : B = 387
                End If
            ElseIf BauartO = "R" Then
                If NWSchlaucheO = "300" Then
                    D2 = 198 : Q3 = 372 : H2 = 199 : H3 = 330 : H4 = 300 : B = 272
                ElseIf NWSchlaucheO = "400" Then
                    D2 = 198 : Q3 = 476 : H2 = 199 : H3 = 330 : H4 = 400 : B = 296
                ElseIf NWSchlaucheO = "500" Then
                    D2 = 248 : Q3 = 590 : H2 = 224 : H3 = 380 : H4 = 500 : B = 387
                End If
            End If
        End If
        ' ------ Ende Flasche mit AKH

        ' --------------------- LIP und ME
        If Dichtung_ZylinderO = "M0" Then
            ' M0, ML and 0L set the two flags; any other code leaves both at their Integer default
            ' of 0.
            LIP = 0 : [ME] = 1
        ElseIf Dichtung_ZylinderO = "ML" Then
            LIP = 1 : [ME] = 1
        ElseIf Dichtung_ZylinderO = "0L" Then
            LIP = 1 : [ME] = 0
        End If
        ' --------------------- Ende LIP und ME

        ' --------------------- Default

        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "" Then
            ' An empty colour code gives RAL 9010 and P1 takes the free colour from option 02. Any
            ' other code leaves FarbeO empty.
            FarbeO = "RAL 9010"
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FarbeO = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        End If

        WD_Data.AddColor("FARBE", FarbeO.ToString())
        WD_Data.AddVariable("B", B)
        WD_Data.AddVariable("D2", D2)
        ' The value held in H4 is written under the name D4.
        WD_Data.AddVariable("D4", H4)
        WD_Data.AddVariable("Q3", Q3)
        WD_Data.AddVariable("H2", H2)
        WD_Data.AddVariable("H3", H3)
        WD_Data.AddVariable("H1", H1)
        WD_Data.AddVariable("NW", NW)
        WD_Data.AddVariable("LIP", LIP)
        WD_Data.AddVariable("ME", [ME])

        Return WD_Data
    End Function
#End Region

#Region " QLE "
    ''' <summary>
    ''' Derives the width, height and two derived sizes from part 02, an open/closed flag pair from
    ''' part 01 option 01, and a colour from part 05.
    ''' </summary>
    Protected Friend Shared Function VARSLite_QLE(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim QLE_Data As New VdiVariableData

        'VARIABLEN definieren 
        Dim A As Double ' Größe A immer Breite 
        Dim H As Double
        Dim B1 As Double
        Dim H1 As Double
        Dim B4 As Double
        Dim S As Integer
        Dim O As Integer ' Offen-Geschlossen
        'VARIABLEN initialisieren
        S = 1
        ' Every default assigned here is overwritten below, so none of them reaches the output.
        O = 0
        'Defaultwerte
        A = 1000
        H = 150
        B1 = 1060
        H1 = 272
        B4 = 350

        ' The code U gives S = 1, O = 0; any other value gives the opposite pair. S is written
        ' under the name U.
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.GetValue(Of String)() = "U" Then

            S = 1
            O = 0
        Else
            S = 0
            O = 1
        End If

        A = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        ' B1 = A + 60 and H1 = H + 122, so a height of 450 gives H1 = 572.
        B1 = A + 60
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        H1 = H + 122

        ' B4 bands on H1: below 572 gives 350, exactly 572 gives 485, from 572 up to but not
        ' including 872 gives 700, and 872 or more gives 770. For example, a height of 750 gives
        ' H1 = 872 and therefore 770.
        If H1 < 572 Then
            B4 = 350
        ElseIf H1 = 572 Then
            B4 = 485
        ElseIf H1 > 572 And H1 < 872 Then
            B4 = 700
        Else
            B4 = 770
        End If

        Dim Farbe1 As String
        'attribute Farbe
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            Farbe1 = "RAL 9010"
        End If

        QLE_Data.AddVariable("U", S)
        QLE_Data.AddVariable("O", O)
        QLE_Data.AddVariable("B", A)
        QLE_Data.AddVariable("H", H)
        QLE_Data.AddVariable("B1", B1)
        QLE_Data.AddVariable("B4", B4)
        QLE_Data.AddVariable("H1", H1)


        ' The same colour name is written twice, as a plain colour (FARBE1) and as a shaded colour
        ' (FARBE2).
        QLE_Data.AddColor("FARBE1", Farbe1.ToString)
        QLE_Data.AddColorShaded("FARBE2", Farbe1.ToString())
        Return QLE_Data
    End Function
#End Region

#Region "QLF"

    ''' <summary>
    ''' Reads the width and height from part 02, two flags from part 01, and selects three
    ''' depth/width sizes by exact width match.
    ''' </summary>
    Protected Friend Shared Function VARSLite_QLF(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim QLF_Data As New VdiVariableData


        Dim B1 As Double
        Dim B4 As Double
        Dim T1 As Double
        Dim T4 As Double
        Dim B As Double
        Dim H As Double
        Dim U As Integer
        Dim O As Integer
        Dim D As Integer

        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        ' B1 = B + 70, so a width of 600 gives 670.
        B1 = B + 70
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()

        ' The flags default to open (O = 1); only the code U switches them to U = 1, O = 0.
        U = 0
        O = 1

        If ordercode.GetPart("01").GetOption("01").CurrentSignature.GetValue(Of String)() = "U" Then
            U = 1
            O = 0
        End If

        ' D stays 1 unless part 01 option 02 is exactly the text 1.
        D = 1

        If ordercode.GetPart("01").GetOption("02").CurrentSignature.GetValue(Of String)() = "1" Then
            D = 0
        End If

        ' Widths are matched exactly as Doubles. Any width not listed, such as 1250 or 0, takes
        ' the last row (890/200/287). For example, a width of 600 gives B4 = 360, T4 = 150 and T1
        ' = 235.
        If B = 300 Then
            B4 = 160 : T4 = 80 : T1 = 185
        ElseIf B = 450 Then
            B4 = 300 : T4 = 80 : T1 = 185
        ElseIf B = 600 Then
            B4 = 360 : T4 = 150 : T1 = 235
        ElseIf B = 750 Then
            B4 = 625 : T4 = 150 : T1 = 235
        ElseIf B = 1000 Then
            B4 = 715 : T4 = 200 : T1 = 287
        Else
            B4 = 890 : T4 = 200 : T1 = 287
        End If

        Dim Farbe1 As String
        'attribute Farbe
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            Farbe1 = "RAL 9010"
        End If

        QLF_Data.AddVariable("B4", B4)
        QLF_Data.AddVariable("H", H)
        QLF_Data.AddVariable("T1", T1)
        QLF_Data.AddVariable("T4", T4)

        QLF_Data.AddVariable("B", B)
        QLF_Data.AddVariable("O", O)
        QLF_Data.AddVariable("U", U)
        QLF_Data.AddVariable("D", D)
        QLF_Data.AddVariable("B1", B1)

        QLF_Data.AddColor("FARBE1", Farbe1.ToString())
        QLF_Data.AddColorShaded("FARBE2", Farbe1.ToString)

        Return QLF_Data

    End Function

#End Region

#Region "QLV"

    ''' <summary>
    ''' Sets four 0/1 flags from part 01 and part 03, reads the diameter and height from part 02,
    ''' looks up dependent sizes by diameter, and picks a colour from part 05.
    ''' </summary>
    Protected Friend Shared Function VARSLite_QLV(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim QLV_Data As New VdiVariableData

        ' In VB, names in a comma list without their own As take the type of the next As clause,
        ' so B, H, BT, D, N2 and A are Double, and so are W and Z.
        Dim U As Integer, O As Integer, LI As Integer, WB As Integer, B, H, BT, D, N2, A As Double, [ME] As Integer, W, Z As Double
        ' ------------------------------------------------------------
        ' Default Werte
        ' ------------------------------------------------------------
        U = 1               ' Unverschlossen 
        O = 0               ' Verschlossen
        LI = 0              ' Anschluss links
        WB = 0              ' Zusätzliche Breite Wirkbereich links
        [ME] = 0              ' Muster ein
        ' ------------------------------------------------------------
        ' Werte aus O-Datei
        ' ------------------------------------------------------------
        If (ordercode.GetPart("01").GetOption("02").CurrentSignature.GetValue(Of String)() = "O") Then
            O = 1 : U = 0
        End If
        If (ordercode.GetPart("01").GetOption("03").CurrentSignature.GetValue(Of String)() = "M") Then
            [ME] = 1
        End If
        If (ordercode.GetPart("01").GetOption("04").CurrentSignature.GetValue(Of String)() = "L") Then
            LI = 1
        End If
        ' WB becomes 1 only for the code W0 in part 03.
        If (ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of String)() = "W0") Then
            WB = 1
        End If

        D = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()



        ' The table is keyed on exact diameters. Any other value, such as 630, takes the last row
        ' (710/750/350/277/524).
        If D = 160 Then
            B = 240 : BT = 240 : A = 115 : W = 82 : Z = 161
        ElseIf D = 200 Then
            B = 280 : BT = 295 : A = 135 : W = 99 : Z = 194
        ElseIf D = 250 Then
            B = 330 : BT = 350 : A = 160 : W = 120 : Z = 235
        ElseIf D = 315 Then
            B = 395 : BT = 420 : A = 193 : W = 147 : Z = 286
        ElseIf D = 400 Then
            B = 480 : BT = 510 : A = 235 : W = 182 : Z = 351
        ElseIf D = 500 Then
            B = 580 : BT = 615 : A = 285 : W = 223 : Z = 427
        Else
            B = 710 : BT = 750 : A = 350 : W = 277 : Z = 524
        End If

        ' N2 is half of B without rounding: a diameter of 315 gives B = 395 and N2 = 197.5.
        N2 = B / 2



        Dim Farbe1 As String
        'attribute Farbe
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf (ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "S7") Then
            Farbe1 = "ALUMINIUMMATT"
        Else
            Farbe1 = "RAL 9010"
        End If

        QLV_Data.AddVariable("U", U)
        QLV_Data.AddVariable("O", O)
        QLV_Data.AddVariable("LI", LI)
        QLV_Data.AddVariable("WB", WB)
        QLV_Data.AddVariable("B", B)
        QLV_Data.AddVariable("H", H)
        QLV_Data.AddVariable("BT", BT)
        QLV_Data.AddVariable("D", D)
        QLV_Data.AddVariable("N2", N2)
        QLV_Data.AddVariable("A", A)
        QLV_Data.AddVariable("ME", [ME])
        QLV_Data.AddVariable("W", W)
        QLV_Data.AddVariable("Z", Z)

        QLV_Data.AddColor("FARBE1", Farbe1.ToString)
        QLV_Data.AddColorShaded("FARBE2", Farbe1.ToString())
        Return QLV_Data


    End Function
#End Region

#Region " QLV Lite 360 - deaktiviert"
    ''' <summary>
    ''' Works like the QLV builder but emits a smaller set: flags U/O/ME/LI/BE, diameter-based sizes
    ''' A and BT, and the height. It reads the colour from part 04 instead of part 05.
    ''' </summary>
    Protected Friend Shared Function VARSLite_QLV_360(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim QLV360_Data As New VdiVariableData

        Dim A As Double ' Größe A immer Breite
        Dim BT As Double ' Durchmesser/Breite
        Dim D As Double
        Dim H As Double
        ' All five flags are Integer because the single As clause applies to the whole list.
        Dim U, O, LI, BE, [ME] As Integer

        'Variablen zuweisen
        U = 1
        O = 0
        LI = 1
        BE = 1
        [ME] = 1


        If ordercode.GetPart("01").GetOption("02").CurrentSignature.GetValue(Of String)() = "O" Then
            O = 1 : U = 0
        Else
            O = 0 : U = 1
        End If

        If ordercode.GetPart("01").GetOption("03").CurrentSignature.GetValue(Of String)() = "M" Then
            [ME] = 1
        Else
            [ME] = 0
        End If

        If ordercode.GetPart("01").GetOption("04").CurrentSignature.GetValue(Of String)() = "L" Then
            LI = 1
        Else
            LI = 0
        End If

        ' BE follows the code B0 in part 03.
        If ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of String)() = "B0" Then
            BE = 1
        Else
            BE = 0
        End If

        D = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        ' There is no row for 500, so 500 and every unlisted diameter fall to the last row: A =
        ' 355, BT = 710.
        If D = 160 Then
            A = 120 : BT = 240
        ElseIf D = 200 Then
            A = 140 : BT = 280
        ElseIf D = 250 Then
            A = 165 : BT = 330
        ElseIf D = 315 Then
            A = 197 : BT = 395
        ElseIf D = 400 Then
            A = 240 : BT = 480
        Else
            A = 355 : BT = 710
        End If

        Dim Farbe1 As String
        'attribute Farbe
        If ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe1 = ordercode.GetPart("04").GetOption("02").CurrentSignature.Presentation
        ElseIf (ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation = "S7") Then
            Farbe1 = "ALUMINIUMMATT"
        Else
            Farbe1 = "RAL 9010"
        End If
        QLV360_Data.AddVariable("U", U)
        QLV360_Data.AddVariable("O", O)
        QLV360_Data.AddVariable("LI", LI)
        QLV360_Data.AddVariable("BT", BT)
        QLV360_Data.AddVariable("H", H)
        QLV360_Data.AddVariable("D", D)
        QLV360_Data.AddVariable("A", A)
        QLV360_Data.AddVariable("ME", [ME])
        QLV360_Data.AddVariable("BE", BE)

        QLV360_Data.AddColor("FARBE1", Farbe1.ToString)
        QLV360_Data.AddColorShaded("FARBE2", Farbe1.ToString())
        Return QLV360_Data
    End Function
#End Region


#Region " RA "

    ''' <summary>
    ''' Emits only a height chosen by flange size and a second diameter, plus a colour.
    ''' </summary>
    Protected Friend Shared Function VARSLite_RA(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim RA_Data As New VdiVariableData


        Dim H As Double
        Dim DN As Double ' Durchmesser/Breite
        Dim Farbe1 As String = String.Empty

        ' H stays 95 for any flange code other than 125, 180 or 250.
        H = 95
        ' A signature key of none yields DN = 0, and GetValue is not called in that case.
        If ordercode.GetPart("02").GetOption("02").CurrentSignature.SignaturKey.Equals("none") Then
            DN = 0
        Else
            DN = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        End If

        '------  Angaben der Flanschdurchmesser in mm 


        If ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation = "125" Then
            ' Flange sizes are compared as Presentation text, not as numbers.
            H = 93.75
        ElseIf ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation = "180" Then
            H = 109.5
        ElseIf ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation = "250" Then
            H = 139.5
        End If


        Farbe1 = "RAL 9010"
        ' The default RAL 9010 is replaced only when the colour code is P1.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then Farbe1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation

        RA_Data.AddColor("FARBE1", Farbe1.ToString())
        RA_Data.AddVariable("H", H)
        RA_Data.AddVariable("DN", DN)

        Return RA_Data
    End Function

#End Region

#Region " LOEV "

    ''' <summary>
    ''' Looks up the outer diameter, height, thickness and length by nominal width for mode H or L
    ''' (part 01 option 06), and picks a colour from part 07.
    ''' </summary>
    Protected Friend Shared Function VARSLite_LOEV(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim LOEV_Data As New VdiVariableData


        Dim DN As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim L, H, S, DA As Double

        ' Mode H sets all four values; for example, a width of 200 gives DA = 380, H = 322, S =
        ' 29, L = 196. A mode other than H/L, or a width not listed, leaves all four at 0.
        If ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation = "H" Then
            If DN = 100 Then
                DA = 243 : H = 172 : S = 24 : L = 131
            ElseIf DN = 125 Then
                DA = 243 : H = 210 : S = 24 : L = 152
            ElseIf DN = 160 Then
                DA = 282 : H = 262 : S = 29 : L = 170
            ElseIf DN = 200 Then
                DA = 380 : H = 322 : S = 29 : L = 196
            ElseIf DN = 250 Then
                DA = 416 : H = 397 : S = 38 : L = 238
            ElseIf DN = 315 Then
                DA = 525 : H = 494 : S = 38 : L = 282
            End If
        End If

        ' Mode L uses the same DA, L and S as mode H but never sets H, so H is written as 0.
        If ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation = "L" Then

            If DN = 100 Then
                DA = 243 : L = 131 : S = 24
            ElseIf DN = 125 Then
                DA = 243 : L = 152 : S = 24
            ElseIf DN = 160 Then
                DA = 282 : L = 170 : S = 29
            ElseIf DN = 200 Then
                DA = 380 : L = 196 : S = 29
            ElseIf DN = 250 Then
                DA = 416 : L = 238 : S = 38
            ElseIf DN = 315 Then
                DA = 525 : L = 282 : S = 38
            End If
        End If
        Dim Farbe1 As String
        ' P1 takes the colour from option 02, NCS takes it from option 03, and anything else gives
        ' RAL 9003.
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
            Farbe1 = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "NCS" Then
            Farbe1 = ordercode.GetPart("07").GetOption("03").CurrentSignature.Presentation
        Else
            Farbe1 = "RAL 9003"

        End If

        LOEV_Data.AddColor("FARBE1", Farbe1.ToString())
        LOEV_Data.AddVariable("L", L)
        LOEV_Data.AddVariable("H", H)
        ' The nominal width DN is written under the name D.
        LOEV_Data.AddVariable("D", DN)
        LOEV_Data.AddVariable("S", S)
        LOEV_Data.AddVariable("DA", DA)

        LOEV_Data.AddColorShaded("FARBE2", Farbe1.ToString())


        Return LOEV_Data
    End Function

#End Region

#Region " PKV "
    ''' <summary>
    ''' Sets the size, edge and hole values from part 01 and part 02, then picks two colours from
    ''' parts 03 and 04. Many of the written values are fixed constants.
    ''' </summary>
    Protected Friend Shared Function VARSLite_PKV(ByVal ordercode As CYSADEX.Core.Model.IOC.IOrderCode) As VdiVariableData

        Dim PKV_Data As New VdiVariableData

        Dim FarbeO As String = String.Empty
        ' Farbe2 stays EISENMATT unless part 04 is G3.
        Dim Farbe2 As String = "EISENMATT"
        Dim FarbeRA As String = String.Empty
        ' Output variabeln
        Dim L As Double
        Dim B As Double
        Dim H As Double
        Dim WN As Double
        Dim LOCH As Double
        Dim F As Double
        Dim R As Double
        Dim W As Double
        Dim BR As Double
        Dim WX As Double
        Dim WY As Double
        Dim WZ As Double
        Dim X As Double
        Dim LT As Double
        Dim LS As Double
        Dim WT As Double
        Dim RZ As Double
        Dim RL As Double
        Dim BRX As Double
        Dim BRY As Double
        Dim BRL As Double

        ' variablen DEFAULT
        L = 1000
        B = 280
        H = 110
        WN = 0
        LOCH = 1
        F = 18
        R = 6
        W = 240
        BR = 0
        WX = 35
        WY = 34
        WZ = 60
        X = 150
        LT = 27
        LS = 1
        WT = 1.5
        RZ = 25
        RL = 58
        BRX = 15
        BRY = 27
        BRL = 29

        ' ----------------------------------------------------------------------------------------------------------------------------------------------------------------

        ' Attribute Workpiece Ende 
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
            ' F is 18 for code R and 0 otherwise; the colour choice below depends on it.
            F = 18
        Else
            F = 0
        End If
        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "L" Then
            LOCH = 1
        Else
            LOCH = 0
        End If
        ' G gives R = 6, BR = 0; any other code swaps them, so exactly one of the two is 6.
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "G" Then
            R = 6 : BR = 0
        Else
            R = 0 : BR = 6
        End If

        ' VARPOSITIONEN für das ausfüllen von Massbildern -----------------------------------------------------

        L = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        ' The limit is strict: a length of 1500 keeps WN = 0, while 1501 gives 1.
        If L > 1500 Then WN = 1 Else WN = 0
        B = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        ' W = B - 40, so the default width of 280 gives 240, the same value as the default W.
        W = B - 40
        H = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()

        ' VARPOSITIONEN FARBE # -----------------------------------------------------

        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "P1" Then
            FarbeO = ordercode.GetPart("03").GetOption("02").CurrentSignature.Presentation
        ElseIf F = 0 And LOCH = 0 Then
            FarbeO = "RAL 9005"
        Else
            FarbeO = "RAL 9010"
        End If

        If ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation = "G3" Then Farbe2 = "RAL 9005"

        PKV_Data.AddVariable("L", L)
        PKV_Data.AddVariable("B", B)
        PKV_Data.AddVariable("H", H)
        PKV_Data.AddVariable("WN", WN)
        PKV_Data.AddVariable("LOCH", LOCH)
        PKV_Data.AddVariable("F", F)
        PKV_Data.AddVariable("R", R)
        PKV_Data.AddVariable("W", W)
        PKV_Data.AddVariable("BR", BR)
        PKV_Data.AddVariable("WX", WX)
        PKV_Data.AddVariable("WY", WY)
        PKV_Data.AddVariable("WZ", WZ)
        PKV_Data.AddVariable("X", X)
        PKV_Data.AddVariable("LT", LT)
        PKV_Data.AddVariable("LS", LS)
        PKV_Data.AddVariable("WT", WT)
        PKV_Data.AddVariable("RZ", RZ)
        PKV_Data.AddVariable("RL", RL)
        PKV_Data.AddVariable("BRX", BRX)
        PKV_Data.AddVariable("BRY", BRY)
        PKV_Data.AddVariable("BRL", BRL)


        ' The first colour is written both plain (FARBE1) and shaded (FARBE3); the second colour
        ' goes to FARBE2.
        PKV_Data.AddColor("FARBE1", FarbeO.ToString())
        PKV_Data.AddColorShaded("FARBE3", FarbeO.ToString())
        PKV_Data.AddColor("FARBE2", Farbe2.ToString())
        Return PKV_Data

    End Function
#End Region
End Class
