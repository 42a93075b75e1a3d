' Turns a configured order code into a VdiVariableData set of named numbers and colours, with one
' function per product family. Each function reads option signatures by part and option key,
' either as parsed numbers through GetValue(Of Double) or as Presentation text. It derives sizes,
' flags and band counts through chains of If branches, then publishes them with AddVariable,
' AddColor and AddColorShaded. The functions share no state, and each returns its own new set.
' Within a function the order of steps matters, because later branches overwrite values set
' earlier.
Imports CYSADEX.Core.Model.IOC

Partial Public Class VDILite_Vars

  ''' <summary>
  ''' Builds the DG2X set: frame and roof-shape values chosen from the part 01 option 01 code ("D",
  ''' "R", "RA" or empty) and the height, plus width bands, frame flags, outer sizes and two base
  ''' colours, each with a shaded partner. A variable that no branch reaches is still published at
  ''' its starting value or type default of 0.
  ''' </summary>
  Protected Friend Shared Function VARSLite_DG2X(ByVal ordercode As IOrderCode) As VdiVariableData
    Dim varData As New VdiVariableData

    ' H and B are read as numbers from part 03, not as presentation text; every size rule below
    ' compares these numbers.
    Dim H As Double = ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double)()
    Dim B As Double = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)()

    Dim TGES As Double
    Dim QRA As Double
    Dim BRA As Double
    Dim BQRA As Double
    Dim HRA As Double
    Dim FZ As Double
    Dim BX As Integer = 0
    Dim V As Integer = 0
    Dim ZA As Integer = 0
    Dim NO As Integer = 1
    Dim PFH As Double = 0
    Dim YTG As Double = 0
    Dim BZUS As Double = 0
    Dim MSH As Integer
    Dim MSV As Integer
    Dim BDR As Double
    Dim HDR As Double
    Dim HDR2 As Double
    Dim ETGE As Double
    Dim FARBE3 As String
    Dim FARBE1 As String
    Dim FA As Integer
    Dim RB As Double
    Dim SW As Double
    Dim M As Double
    Dim VX As Double
    Dim HRA1 As Double
    Dim HX As Double
    Dim EB As Double
    Dim EH As Double
    Dim DL As Integer
    Dim XD As Double
    Dim ZD As Double

    Dim ZT As Double

    MSV = 0
    MSH = 0
    BRA = 0 ' Blendschutz muss als Flügelrahmen ausgeführt werden (14.04.03)
    QRA = 0
    PFH = 0
    YTG = 0
    BZUS = 0 '2008-06-04, ESC-11

    ' The "D" variant takes HRA, RB and FA from the option 13 code. DL becomes 1 only for an empty
    ' option 13, so every F code leaves it at 0. An unlisted code leaves HRA, RB and FA at 0.
    If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "D" Then
      If ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "" Then
        HRA = 2.8
        RB = 50
        FA = 1
        DL = 1
      ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F01" Then
        HRA = 0.75
        RB = 10
        FA = 0
      ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F02" Then
        HRA = 0.75
        RB = 20
        FA = 0
      ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F03" Then
        HRA = 2.3
        RB = 20
        FA = 1
      ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F04" Then
        HRA = 0.75
        RB = 30
        FA = 0
      ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F05" Then
        HRA = 2.3
        RB = 30
        FA = 1
      ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F06" Then
        HRA = 0.75
        RB = 40
        FA = 0
      ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F07" Then
        HRA = 2.8
        RB = 40
        FA = 1
      ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F08" Then
        HRA = 0.75
        RB = 50
        FA = 0
      ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F09" Then
        HRA = 2.8
        RB = 60
        FA = 1
      ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F10" Then
        HRA = 2.8
        RB = 70
        FA = 1
      ElseIf ordercode.GetPart("01").GetOption("13").CurrentSignature.Presentation = "F11" Then
        HRA = 0
        RB = 0
        FA = 0
      End If
    Else
    End If

    ' Dachformen-Parameter abhängig von der gewählten Höhe und Breite
    If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Or ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then
      ' Only heights of exactly 100, 150, 200, 250 and 300 match. Any other R/RA height leaves
      ' QRA, BRA, BQRA, HRA, XD and ZD at 0. From 250 up, QRA is 0 for "R" and only "RA" sets it,
      ' while BQRA carries the size used for the drop values below.
      If H = 100 Then
        QRA = 21
        BQRA = QRA
        BRA = 60
        HRA = 6
        XD = 0.978148
        ZD = 0.207912
      ElseIf H = 150 Then
        QRA = 21
        BQRA = QRA
        BRA = 65
        HRA = 11
        XD = 0.978148
        ZD = 0.207912
      ElseIf H = 200 Then
        QRA = 21
        BQRA = QRA
        BRA = 70
        HRA = 16
        XD = 0.978148
        ZD = 0.207912
      ElseIf H = 250 Then
        QRA = 0
        BQRA = 24.5
        BRA = 110
        HRA = 15
        XD = 0.981627
        ZD = 0.190809

        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then QRA = 24.5
      ElseIf H = 300 Then
        QRA = 0
        BQRA = 26
        BRA = 137
        HRA = 23
        XD = 0.965926
        ZD = 0.258819

        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then QRA = 25
        ' BZUS is set only for height 300: option 14 "VH" gives 3, and any other code gives -0.5.
        If ordercode.GetPart("01").GetOption("14").CurrentSignature.Presentation = "VH" Then
          BZUS = 3
        Else
          BZUS = -0.5
        End If
      End If

      ' Since sin 90° is 1, HDR is BQRA·sin 40°, BDR is BQRA·sin 50° and HDR2 is BQRA·tan 40°. For
      ' BQRA = 21 these give HDR ≈ 13.50, BDR ≈ 16.09 and HDR2 ≈ 17.62; with BQRA = 0 all three
      ' are 0.
      HDR = BQRA / Math.Sin(90 * System.Math.PI / 180) * Math.Sin(40 * System.Math.PI / 180)
      BDR = BQRA / Math.Sin(90 * System.Math.PI / 180) * Math.Sin(50 * System.Math.PI / 180)
      HDR2 = BQRA / Math.Sin(50 * System.Math.PI / 180) * Math.Sin(40 * System.Math.PI / 180)
    End If

    ' REHA Dachfenster nur 300 tief bei 50 x 100
    If (ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Or ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA") And H = 50 Then
      ' Height 50 is not in the table above, so this later step sets HRA, BRA and HDR directly.
      ' BDR and HDR2 stay 0 because BQRA was never set.
      HRA = 1
      If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
        BRA = 21.4
        HDR = 7.8
      Else
        BRA = 28.6
        HDR = 13
      End If
    End If

    ' BX counts width bands; for example, B = 1500 falls in the third band and gives 3. Widths
    ' above 2000 leave BX at 0.
    If B < 600 Then
      BX = 1
    ElseIf B <= 1200 Then
      BX = 2
    ElseIf B <= 1800 Then
      BX = 3
    ElseIf B <= 2000 Then
      BX = 4
    Else
    End If


    ' NO starts at 1 and drops to 0 for the part 08 codes "NO" and "SL".
    If ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation = "NO" Or ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation = "SL" Then NO = 0

    ' For R/RA, TGES adds the roof HRA to 39, so height 200 gives 39 + 16 = 55. The "D" variant
    ' and any other code leave it at 0.
    If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Or ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then
      TGES = 39 + HRA
    ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "" Then
      TGES = 40
    Else
    End If


    '10.03.2009 Rückwand-Spezialrahmen hinzufügen
    If H > 666 Then MSV = 1
    ' Each side over 666 raises its own flag: MSV follows the height and MSH the width,
    ' independently of each other.
    If B > 666 Then MSH = 1


    ' M grows with the width by tan 5°; for example, B = 1000 gives 25 + 1009 × 0.0875 ≈ 113.3.
    M = 25 + (B + 9) * Math.Tan(5 * System.Math.PI / 180)

    ' VX is non-zero only for R/RA and only when the height presentation is not "50". It is 1 −
    ' HRA, so height 200 gives −15.
    If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "" Then
      VX = 0
    ElseIf ordercode.GetPart("03").GetOption("02").CurrentSignature.Presentation = "50" Then
      VX = 0
    ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
      VX = -HRA + 1
    ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "RA" Then
      VX = -HRA + 1
    Else
    End If

    ' DL, set to 1 only in the "D" branch, is cleared again when part 08 option 02 is "ER".
    If ordercode.GetPart("08").GetOption("02").CurrentSignature.Presentation = "ER" Then DL = 0

    ' EB and EH are the outer sizes. "SL" adds 20 to both; any other code adds 15 to the width and
    ' 10 to the height.
    If ordercode.GetPart("08").GetOption("01").CurrentSignature.Presentation = "SL" Then
      EB = B + 20
      EH = H + 20
    Else
      EB = B + 15
      EH = H + 10
    End If

    ' Visual Basic evaluates And before Or, so "AS" sets EH = H + 15 at any height, while "SAS"
    ' does so only above 299. This overrides the EH chosen just above, including the "SL" one.
    If ordercode.GetPart("04").GetOption("06").CurrentSignature.Presentation = "AS" Or ordercode.GetPart("04").GetOption("06").CurrentSignature.Presentation = "SAS" And H > 299 Then EH = H + 15


    ' Zuweisung der Farbe 1
    If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P0" Then
      FARBE1 = "RAL 9010"
    ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
      FARBE1 = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
    ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "PS" Then
      FARBE1 = ordercode.GetPart("07").GetOption("03").CurrentSignature.Presentation
    ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "S9" Then
      FARBE1 = "ZINKMATT"
    ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "S8" Then
      FARBE1 = "ZINKMATT"
    Else
      FARBE1 = "ZINKMATT"
    End If


    ' Zuweisung FARBE3
    If ordercode.GetPart("04").GetOption("07").CurrentSignature.Presentation = "A35" Then
      FARBE3 = "ALUMINIUMMATT"
    Else
      FARBE3 = "ZINKMATT"
    End If

    varData.AddVariable("H", H)
    varData.AddVariable("B", B)
    varData.AddVariable("TGES", TGES)

    varData.AddVariable("QRA", QRA)
    varData.AddVariable("BRA", BRA)
    varData.AddVariable("BQRA", BQRA)
    varData.AddVariable("HRA", HRA)

    varData.AddVariable("BX", BX)
    varData.AddVariable("NO", NO)
    varData.AddVariable("MSH", MSH)
    varData.AddVariable("MSV", MSV)

    varData.AddVariable("BDR", BDR)
    varData.AddVariable("HDR", HDR)
    varData.AddVariable("HDR2", HDR2)

    varData.AddVariable("BZUS", BZUS)

    varData.AddVariable("FA", FA)
    varData.AddVariable("RB", RB)
    varData.AddVariable("M", M)
    varData.AddVariable("VX", VX)
    varData.AddVariable("EB", EB)
    varData.AddVariable("EH", EH)
    varData.AddVariable("DL", DL)

    varData.AddVariable("XD", XD)
    varData.AddVariable("ZD", ZD)

    ' Each base colour is added once plainly and once through AddColorShaded under the next
    ' number, so FARBE2 and FARBE4 follow FARBE1 and FARBE3.
    varData.AddColor("FARBE1", FARBE1.ToString)
    varData.AddColorShaded("FARBE2", FARBE1.ToString)
    varData.AddColor("FARBE3", FARBE3.ToString)
    varData.AddColorShaded("FARBE4", FARBE3.ToString)

    Return varData
  End Function

  ''' <summary>
  ''' Builds the FKA2_EU set from width, height, the part 03 option 03 code (VEI), the part 05 code
  ''' (ESP) and the part 01 colour code. V and ZA are published under the names VBS and VES.
  ''' </summary>
  Protected Friend Shared Function VARSLite_FKA2_EU(ByVal ordercode As IOrderCode) As VdiVariableData
    Dim varData As New VdiVariableData

    Dim H As Double
    Dim B As Double
    Dim GK As Double
    Dim KB As Double
    Dim L As Integer
    Dim V As Integer
    Dim ZA As Integer
    Dim FARBE1 As String = String.Empty
    Dim FARBE3 As String = String.Empty
    Dim ESP As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
    Dim VEI As String = ordercode.GetPart("03").GetOption("03").CurrentSignature.Presentation
    Dim FO As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
    Dim GSK As String = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation

    ' For the GSK codes XFM10 and XFM20, the function returns a set with no variables and no
    ' colours.
    If GSK = "XFM10" Or GSK = "XFM20" Then
      Return varData
    End If

    '========================================================
    ' Variablen abfüllen
    '========================================================

    B = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)()
    H = ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double)()

    L = 0
    V = 0
    ZA = 0
    KB = 1
    GK = 30

    ' VEI "500" sets L here and clears KB two steps below.
    If VEI = "500" Then L = 1

    ' And binds before Or, so GK becomes 40 for B > 600 with H > 400, or for B > 200 with H > 500.
    ' For example, B = 700 with H = 400 stays 30, while B = 300 with H = 550 gives 40.
    If B > 600 And H > 400 Or B > 200 And H > 500 Then GK = 40

    If VEI = "500" Then KB = 0

    ' These branches apply only when an ESP code is present. The first branch takes every height
    ' below 450, so the second, though written as H > 400, is reached only from 450 up. H = 420
    ' sets just ZA, while H = 500 sets V, ZA and L. For VEI "500" above 400, V and ZA are set, and
    ' L is already 1.
    If ESP <> "" And VEI = "305" And H < 450 Then
      ZA = 1
    ElseIf ESP <> "" And VEI = "305" And H > 400 Then
      V = 1
      ZA = 1
      L = 1
    ElseIf ESP <> "" And VEI = "500" And H > 400 Then
      V = 1
      ZA = 1
    End If


    ' FO codes other than empty, "1" or "2" leave FARBE1 as String.Empty, and that empty value is
    ' still added as a colour.
    If FO = "" Then
      FARBE1 = "ZINKMATT"
    ElseIf FO = "1" Then
      FARBE1 = "RAL 7001"
    ElseIf FO = "2" Then
      FARBE1 = "ALUMINIUMPOLIERT"
    End If

    varData.AddColor("FARBE1", FARBE1.ToString)
    varData.AddColorShaded("FARBE2", FARBE1.ToString)


    varData.AddVariable("L", L)
    varData.AddVariable("H", H)
    varData.AddVariable("B", B)
    varData.AddVariable("GK", GK)
    varData.AddVariable("KB", KB)
    varData.AddVariable("VBS", V)
    varData.AddVariable("VES", ZA)

    Return varData
  End Function

  ''' <summary>
  ''' Applies the same rules and outputs as VARSLite_FKA2_EU but is written out separately, so a
  ''' change to one does not reach the other.
  ''' </summary>
  Protected Friend Shared Function VARSLite_FK2_EU_AirTran(ByVal ordercode As IOrderCode) As VdiVariableData
    Dim varData As New VdiVariableData

    Dim H As Double
    Dim B As Double
    Dim GK As Double
    Dim KB As Double
    Dim L As Integer
    Dim V As Integer
    Dim ZA As Integer
    Dim FARBE1 As String = String.Empty
    Dim FARBE3 As String = String.Empty
    Dim ESP As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
    Dim VEI As String = ordercode.GetPart("03").GetOption("03").CurrentSignature.Presentation
    Dim FO As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
    Dim GSK As String = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation

    ' The same GSK codes return a set with no variables and no colours.
    If GSK = "XFM10" Or GSK = "XFM20" Then
      Return varData
    End If

    '========================================================
    ' Variablen abfüllen
    '========================================================

    B = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)()
    H = ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double)()


    L = 0
    V = 0
    ZA = 0
    KB = 1
    GK = 30

    If VEI = "500" Then L = 1

    ' The same And-before-Or grouping applies here: the result is (B > 600 And H > 400) Or (B >
    ' 200 And H > 500).
    If B > 600 And H > 400 Or B > 200 And H > 500 Then GK = 40

    If VEI = "500" Then KB = 0

    ' The same branch order applies: the first branch covers all heights below 450 before the H >
    ' 400 branch is tested.
    If ESP <> "" And VEI = "305" And H < 450 Then
      ZA = 1
    ElseIf ESP <> "" And VEI = "305" And H > 400 Then
      V = 1
      ZA = 1
      L = 1
    ElseIf ESP <> "" And VEI = "500" And H > 400 Then
      V = 1
      ZA = 1
    End If


    If FO = "" Then
      FARBE1 = "ZINKMATT"
    ElseIf FO = "1" Then
      FARBE1 = "RAL 7001"
    ElseIf FO = "2" Then
      FARBE1 = "ALUMINIUMPOLIERT"
    End If

    varData.AddColor("FARBE1", FARBE1.ToString)
    varData.AddColorShaded("FARBE2", FARBE1.ToString)


    varData.AddVariable("L", L)
    varData.AddVariable("H", H)
    varData.AddVariable("B", B)
    varData.AddVariable("GK", GK)
    varData.AddVariable("KB", KB)
    varData.AddVariable("VBS", V)
    varData.AddVariable("VES", ZA)

    Return varData
  End Function

  ''' <summary>
  ''' Publishes only KR (1 when part 01 option 05 is "KR", otherwise 0) and two fixed colours.
  ''' Unlike the other functions, it adds FARBE2 with AddColor as a separate colour rather than as a
  ''' shade of FARBE1.
  ''' </summary>
  Protected Friend Shared Function VARSLite_SCHOOLAIR_B(ByVal ordercode As IOrderCode) As VdiVariableData
    ' Bestehend aus SCHOOLAIR DLR und FKD
    Dim varData As New VdiVariableData
    Dim turm As String
    Dim KR As Double

    turm = ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation

    KR = 0
    If (turm = "KR") Then KR = 1
    varData.AddVariable("KR", KR)

    varData.AddColor("FARBE1", "ZINKMATT")
    varData.AddColor("FARBE2", "RAL 7016")

    Return varData
  End Function

End Class
