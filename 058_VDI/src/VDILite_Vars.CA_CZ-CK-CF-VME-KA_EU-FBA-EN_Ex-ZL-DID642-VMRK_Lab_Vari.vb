' Each shared function reads the selected options of one order code and turns them into named
' numbers and colour names for one product family. Every function follows the same path: it reads
' option signatures from numbered parts, as text through Presentation or as a number through
' GetValue(Of Double), sets defaults, and then overwrites them through chains of range checks and
' exact-value lookups. It finally stores the results with AddVariable, AddColor or AddColorShaded
' in a new VdiVariableData, which it returns. The functions share no state and can be called in
' any order, because each one touches only its own locals and the order code passed in.
Imports System.Math
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Business.Configuration
Imports CYSADEX.Business.Plugins
Imports CYSADEX.Core.Plugins

Partial Public Class VDILite_Vars

    ''' <summary>
    ''' Builds the variable set from the part 01 and part 02 options. L is shortened by 120. DA0
    ''' comes from a table keyed by the text of part 02 option 04 and by DN, B, B1, K and N come
    ''' from DN bands, and the flag exported as C_L depends only on the text of part 01 option 03.
    ''' </summary>
    Protected Friend Shared Function VARSLite_CA_CZ(ByVal ordercode As IOrderCode) As VdiVariableData


        '''Reserve data
        Dim variables As New VdiVariableData

        '''Variables for the object
        Dim DA0 As Double
        Dim DN As Double
        Dim L As Double
        Dim R_DN As Double
        Dim D2 As Double
        Dim C As String
        Dim B1 As Double
        Dim B As Double
        Dim K As Double
        Dim N As Integer
        Dim L_DN As Integer
        Dim C_L As Integer


        ' L is read as a number and reduced by 120 further down before export, so a selection of
        ' 1000 is exported as 880.
        L = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()

        C = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation

        '''Check Article
        Dim check As String
        check = ordercode.GetPart("02").GetOption("04").CurrentSignature.Presentation
        DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        ' 180 is the fallback for DA0. It is kept when check is none of "25", "50" or "100", or
        ' when check is "25" and DN is not one of the five sizes listed for it.
        DA0 = 180

        ' These defaults are replaced by the DN bands below for every DN up to 2000. A DN above
        ' 2000 keeps B 20, B1 4, K 108 and N 4.
        L_DN = 1
        B = 20
        B1 = 4
        K = 108
        N = 4

        L = L - 120

        ' The three branches pick DA0 from DN. For "50" and "100" a formula gives the value and
        ' the listed sizes override it. Example: "50" with DN 200 gives 200 + 100 = 300, while DN
        ' 250 gives the table value 355 instead of 350.
        If check = "25" Then


            If DN = 80 Then
                DA0 = 125
            ElseIf DN = 100 Then
                DA0 = 150
            ElseIf DN = 125 Then
                DA0 = 180
            ElseIf DN = 160 Then
                DA0 = 200
            ElseIf DN = 200 Then
                DA0 = 250
            End If

        ElseIf check = "50" Then


            DA0 = DN + 100

            If DN = 125 Then
                DA0 = 224
            ElseIf DN = 160 Then
                DA0 = 250
            ElseIf DN = 250 Then
                DA0 = 355
            ElseIf DN = 315 Then
                DA0 = 400
            End If

        ElseIf check = "100" Then

            ' Example: DN 400 is not listed, so DA0 = 400 + 200 = 600. DN 710 is listed and gives
            ' 900, the same as DN 630.
            DA0 = DN + 200

            If DN = 125 Then
                DA0 = 315
            ElseIf DN = 160 Then
                DA0 = 355
            ElseIf DN = 315 Then
                DA0 = 500
            ElseIf DN = 450 Then
                DA0 = 630
            ElseIf DN = 500 Then
                DA0 = 710
            ElseIf DN = 560 Then
                DA0 = 800
            ElseIf DN = 630 Then
                DA0 = 900
            ElseIf DN = 710 Then
                DA0 = 900
            End If

        End If

        ' L_DN is what goes out under the name C_L: 1 for the text "D2" and 0 for any other text,
        ' including empty.
        If C = "D2" Then
            L_DN = 1
        Else
            L_DN = 0
        End If

        ' The bands are half-open, so DN 140 falls in the second band and gets B 25, B1 5 and K =
        ' 140 + 35 = 175. The last band also accepts exactly 2000, and that band sets no K formula
        ' of its own.
        If DN < 140 Then
            B = 20
            B1 = 4
            K = DN + 30
        ElseIf 140 <= DN And DN < 280 Then
            B = 25
            B1 = 5
            K = DN + 35
        ElseIf 280 <= DN And DN < 560 Then
            B = 30
            B1 = 6
            K = DN + 40
        ElseIf 560 <= DN And DN < 1120 Then
            B = 35
            B1 = 6
            K = DN + 40
        ElseIf 1120 <= DN And DN <= 2000 Then
            B = 40
            B1 = 8

        End If
        ' The exact sizes from 1120 to 2000 replace K with table values. A DN from 1120 to 2000
        ' that is not listed keeps the default K of 108, and sizes below 1120 keep their band
        ' formula.
        If DN = 1120 Then
            K = 1174
        ElseIf DN = 1250 Then
            K = 1311
        ElseIf DN = 1400 Then
            K = 1465
        ElseIf DN = 1600 Then
            K = 1637
        ElseIf DN = 1800 Then
            K = 1830
        ElseIf DN = 2000 Then
            K = 2047
        End If

        ' N uses its own bands, finer than those for B. For example, DN 400 gives N 12 while B
        ' stays 30.
        If DN < 140 Then
            N = 4
        ElseIf 140 <= DN And DN < 280 Then
            N = 6
        ElseIf 280 <= DN And DN < 400 Then
            N = 8
        ElseIf 400 <= DN And DN < 560 Then
            N = 12
        ElseIf 560 <= DN And DN < 800 Then
            N = 16
        ElseIf 800 <= DN And DN < 1600 Then
            N = 24
        ElseIf 1600 <= DN And DN <= 2000 Then
            N = 32
        End If

        'add variables
        variables.AddVariable("DA", DA0)
        variables.AddVariable("L", L)
        variables.AddVariable("D2", D2)
        variables.AddVariable("B", B)
        variables.AddVariable("B1", B1)
        variables.AddVariable("K", K)
        variables.AddVariable("DN", DN)
        variables.AddVariable("N", N)
        variables.AddVariable("C_L", L_DN)

        Return variables

    End Function

    ''' <summary>
    ''' Builds the variable set from the numeric part 02 options DN, LN, D and T. The text of part
    ''' 01 option 03 sets the DL flag and decides whether B, K and N are computed at all. For any
    ''' text other than "FL" or "FK", those three stay 0.
    ''' </summary>
    Protected Friend Shared Function VARSLite_CK(ByVal ordercode As IOrderCode) As VdiVariableData


        '''Reserve data
        Dim variables As New VdiVariableData

        '''Variables for the object
        Dim DN As Double
        Dim D3 As Double
        Dim LN As Double
        Dim KL As Double
        Dim B As Double
        Dim K As Double
        Dim T As Double
        Dim DL As Integer
        Dim N As Integer
        Dim D As Double
        Dim Farbe As String

        DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        LN = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()
        D = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)()
        T = ordercode.GetPart("02").GetOption("05").CurrentSignature.GetValue(Of Double)()

        Dim C As String
        C = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation

        ' KL is LN less 240, except that LN 1500 is replaced by a fixed 1200 below; the formula
        ' would give 1260.
        KL = LN - 240
        B = 0
        K = 0
        DL = 0
        N = 0
        ' The default colour changes to "ZINKMATT" only when the text of part 01 option 02 is
        ' empty.
        Farbe = "ALUMINIUMMATT"

        ' DL becomes 1 for "D2" or "AS" and stays 0 for any other text.
        If C = "D2" Or C = "AS" Then
            DL = 1
        End If

        ' B depends only on DN. Exactly 250 gives 25, above 250 and below 560 gives 30, and 560 or
        ' more gives 35. DN below 250 leaves B at 0.
        If C = "FL" Or C = "FK" Then
            If DN = 250 Then
                B = 25
            ElseIf DN > 250 Then
                If DN < 560 Then
                    B = 30
                Else : B = 35
                End If
            End If
        End If

        ' K keys on the B chosen above, so this block must follow it. Example: DN 315 has B 30 and
        ' is below 400, so K = 352. DN 450 gets 488, DN 1000 or more always gets DN + 41, and DN
        ' below 250 has B 0 and falls to DN + 40.
        If C = "FL" Or C = "FK" Then
            If DN < 1000 Then
                If B = 25 Then
                    K = DN + 33
                ElseIf B = 30 Then
                    If DN < 400 Then
                        K = DN + 37
                    Else
                        K = DN + 38
                    End If
                Else
                    K = DN + 40
                End If
            Else
                K = DN + 41
            End If
        End If

        ' N also keys on B. From DN 800 up it is 16 whatever B is, and a DN below 250 has B 0 and
        ' leaves N at 0.
        If C = "FL" Or C = "FK" Then
            If DN < 800 Then
                If B = 25 Then
                    N = 26
                ElseIf B = 30 Then
                    N = 8
                ElseIf B = 35 Then
                    N = 12
                End If
            Else
                N = 16
            End If
        End If

        If LN = 1500 Then
            KL = 1200
        End If

        ' D3 is a table keyed by D and DN. Any pair not listed, including any D other than 50 or
        ' 100, leaves D3 at the Double default of 0.
        If D = 50 Then
            If DN = 250 Then
                D3 = 354
            ElseIf DN = 315 Then
                D3 = 405
            ElseIf DN = 400 Then
                D3 = 505
            End If
        ElseIf D = 100 Then
            If DN = 250 Then
                D3 = 455
            ElseIf DN = 315 Then
                D3 = 505
            ElseIf DN = 400 Then
                D3 = 605
            ElseIf DN = 450 Then
                D3 = 636
            ElseIf DN = 500 Then
                D3 = 716
            ElseIf DN = 560 Then
                D3 = 806
            ElseIf DN = 630 Then
                D3 = 806
            ElseIf DN = 710 Then
                D3 = 908
            ElseIf DN = 800 Then
                D3 = 1008
            ElseIf DN = 900 Then
                D3 = 1128
            ElseIf DN = 1000 Then
                D3 = 1258
            End If
        End If

        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "" Then
            Farbe = "ZINKMATT"
        End If

        'add variables
        variables.AddVariable("DN", DN)
        variables.AddVariable("D3", D3)
        variables.AddVariable("LN", LN)
        variables.AddVariable("T", T)
        variables.AddVariable("KL", KL)
        variables.AddVariable("DL", DL)
        variables.AddVariable("B", B)
        variables.AddVariable("K", K)
        variables.AddVariable("N", N)

        ' Farbe is stored with AddColor, not AddVariable, under the key "Farbe".
        variables.AddColor("Farbe", Farbe)

        Return variables

    End Function

    ''' <summary>
    ''' Builds the variable set in three steps. The text of part 01 option 01 chooses an offset for
    ''' D3, DN drives the values D, D1, D2 and D3, and the text of part 04 option 01 adjusts the
    ''' length, D and the DL flag.
    ''' </summary>
    Protected Friend Shared Function VARSLite_CF(ByVal ordercode As IOrderCode) As VdiVariableData

        '''Reserve data
        Dim variables As New VdiVariableData

        '''Variables for the object
        Dim DN As Double
        Dim D As Double
        Dim D1 As Double
        Dim D2 As Double
        Dim D3 As Double
        Dim DL As Integer = 1
        Dim L As Double
        Dim L1 As Double
        Dim LTyp As Double

        Dim mdn As String
        mdn = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        L1 = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()
        Dim mel As String
        mel = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation

        ' At this point LTyp is only the offset added to DN for D3. Example: "025" with DN 100
        ' gives LTyp 60 and D3 160. Any other text with DN 250 gives 116 and D3 366, and with DN
        ' 80 it gives 112 and D3 192.
        If mdn = "025" Then
            LTyp = 61
            If DN = 80 Then
                LTyp = 55
            ElseIf DN = 100 Then
                LTyp = 60
            ElseIf DN = 125 Then
                LTyp = 66
            End If
        Else
            LTyp = 111
            If DN <= 100 Then
                LTyp = 112
            ElseIf DN = 250 Then
                LTyp = 116
            End If
        End If

        ' Example with DN 200: D = 199 and D2 = 213. D1 is 210 at first and becomes 211 in the
        ' step for DN 160 and up.
        D = DN - 1
        D1 = DN + 8 + 2

        D2 = DN + 13
        D3 = DN + LTyp

        ' From DN 160 up, D1 is DN + 11 instead of DN + 10.
        If DN >= 160 Then
            D1 = (DN + 9) + 2
        End If

        ' D3 is already computed, so LTyp is reused from here on as the total length: L1 + 150 by
        ' default. The raw L1 goes out under "L1" and LTyp under "L", so reordering these steps
        ' would change D3.
        L = L1
        LTyp = L1 + 150

        ' "BK2" uses 138 instead of 150, "AS2" sets D back to DN, and empty text clears DL. Any
        ' other text keeps DL at its start value of 1.
        If mel = "BK2" Then
            LTyp = L1 + 138
        ElseIf mel = "AS2" Then
            D = DN
        ElseIf mel = "" Then
            DL = 0
        End If

        'add variables
        variables.AddVariable("DN", DN)
        variables.AddVariable("D", D)
        variables.AddVariable("D1", D1)
        variables.AddVariable("D2", D2)
        variables.AddVariable("D3", D3)
        variables.AddVariable("DL", DL)
        variables.AddVariable("L", LTyp)
        variables.AddVariable("L1", L)

        Return variables

    End Function

    ''' <summary>
    ''' Builds the variable set from width B and height H in part 02. The text of the same height
    ''' option, Wandstaerke, also sets M1, M2, A1 and A2, and the series name can fix H1.
    ''' </summary>
    Protected Friend Shared Function VARSLite_VME(ByVal ordercode As IOrderCode) As VdiVariableData


        '''Reserve data
        Dim variables As New VdiVariableData

        '''Variables for the object
        Dim L0 As Double
        Dim L As Double
        Dim B As Double
        Dim H0 As Double
        Dim H As Double
        Dim H1 As Double
        Dim A11 As Double
        Dim A1 As Double
        Dim A22 As Double
        Dim A2 As Double
        Dim M1 As Integer
        Dim M2 As Integer

        Dim Wandstaerke As String


        ' Wandstaerke and H come from the same option, once as text and once as a number. The
        ' comparisons below against numbers depend on Visual Basic converting that text to a
        ' number.
        Wandstaerke = ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        ' The exported "L" is always the fixed 400.
        L0 = 400
        ' H1 defaults to H + 60, for example 260 for H 200. For the series "VME-Vari-2014" it
        ' becomes 350 when the value is below 400.
        H1 = H + 60
        M1 = 1
        M2 = 1
        A11 = 0
        A22 = 0


        ' Values 100 to 400 clear M1 and set only A2, and 100 also clears M2 while setting neither
        ' A. Values 500 and above set both A1 and A2 and keep M1 and M2 at 1. Any other value
        ' leaves M1 = M2 = 1 and A1 = A2 = 0.
        If Wandstaerke = 100 Then
            M1 = 0
            M2 = 0
        ElseIf Wandstaerke = 200 Then
            A22 = 120
            M1 = 0
        ElseIf Wandstaerke = 300 Then
            A22 = 220
            M1 = 0
        ElseIf Wandstaerke = 400 Then
            A22 = 320
            M1 = 0
        ElseIf Wandstaerke = 500 Then
            A11 = 121
            A22 = 178
        ElseIf Wandstaerke = 600 Then
            A11 = 135
            A22 = 250
        ElseIf Wandstaerke = 800 Then
            A11 = 190
            A22 = 340
        ElseIf Wandstaerke = 1000 Then
            A11 = 245
            A22 = 430
        End If

        If ordercode.Serie = "VME-Vari-2014" Then
            If Wandstaerke < 400 Then
                H1 = 350

            End If
        End If

        'add variables
        variables.AddVariable("L", L0)
        variables.AddVariable("B", B)
        variables.AddVariable("H", H)
        variables.AddVariable("H1", H1)
        variables.AddVariable("A1", A11)
        variables.AddVariable("A2", A22)
        variables.AddVariable("M1", M1)
        variables.AddVariable("M2", M2)

        Return variables

    End Function

    ''' <summary>
    ''' Builds the variable set from width B, height H and length L in part 03. A colour is chosen
    ''' by part 01 option 01, and flags and offsets are chosen by the code text in part 06 option
    ''' 01.
    ''' </summary>
    Protected Friend Shared Function VARSLite_KA_EU(ByVal ordercode As IOrderCode) As VdiVariableData


        '''Reserve data
        Dim variables As New VdiVariableData

        '''Variables for the object

        Dim B As Double
        Dim H As Double
        Dim L As Double
        Dim W As Double
        Dim Z As Double
        Dim SM As Integer
        Dim SMS As Integer
        Dim SAHR As Integer
        Dim SAHL As Integer
        Dim LW As Double
        Dim LP As Double
        Dim HAH As Double
        Dim HMR As Double
        Dim LHM As Double
        Dim LGS As Double

        'Reserve variables
        Dim Farbe As String = "ALUMINIUMMATT"
        Dim Schuerze As String
        ' These defaults hold unless the code text or the B and H matches below change them. HAH,
        ' LP and W each have exactly one other outcome.
        SM = 0
        SMS = 1
        SAHL = 0
        SAHR = 0
        HAH = 60
        LP = 66.5
        W = 160


        Schuerze = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        B = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)()
        H = ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double)()
        L = ordercode.GetPart("03").GetOption("03").CurrentSignature.GetValue(Of Double)()
        Dim Arbeitshoehe As String
        Arbeitshoehe = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation

        ' Only the text "2" switches the colour to "ZINKMATT".
        If Schuerze = "2" Then
            Farbe = "ZINKMATT"
        End If

        'Variables
        Dim H1 As Double
        Dim H2 As Double
        Dim H3 As Double
        Dim ZL As Double
        LP = 66.5
        ' LW starts at B + 167, that is B + 300 − 133, and each "Z02L…" or "Z02R…" code adds 66.5.
        ' For B from 250 to 600, however, the Select Case below overwrites LW with 267.
        LW = B + 300 - 133
        HMR = -(B / 4) - 55
        LHM = 110
        LGS = 85
        ' "Z02" sets only SM. The codes with L set SAHL, and the codes with R set SAHR and zero
        ' LP. The codes ending in U also raise HAH from 60 to 190. Any other text leaves all three
        ' flags at 0.
        If Arbeitshoehe = "Z00" Then
            SM = 0
        ElseIf Arbeitshoehe = "Z02" Then

            SM = 1
        ElseIf Arbeitshoehe = "Z02LU" Then
            SAHL = 1
            LW = LW + 66.5
            HAH = 190
        ElseIf Arbeitshoehe = "Z02LO" Then
            SAHL = 1
            LW = LW + 66.5
        ElseIf Arbeitshoehe = "Z02RU" Then
            LP = 0
            SAHR = 1
            LW = LW + 66.5
            HAH = 190
        ElseIf Arbeitshoehe = "Z02RO" Then
            LP = 0
            SAHR = 1
            LW = LW + 66.5
        Else
            SM = 0
            SAHR = 0
            SAHL = 0
        End If
        ' B is matched exactly, except for the range 250 to 600. That range clears SMS and fixes
        ' ZL, LW, HMR, LHM and LGS. A B that is not covered, such as 650 or 1300, keeps ZL at 0
        ' and LHM at 110.
        Select Case B
            Case 250 To 600
                SMS = 0
                ZL = 85
                LW = 267
                HMR = -55
                LHM = 110
                LGS = 94
            Case 700
                ZL = 285
                LHM = 610
            Case 800
                ZL = 335
                LHM = 610
            Case 900
                ZL = 385
                LHM = 710
            Case 1000
                ZL = 435
                LHM = 810
            Case 1100
                ZL = 485
                LHM = 910
            Case 1200
                ZL = 535
                LHM = 1010

        End Select
        ' This HMR replaces both earlier assignments and reduces to −LHM / 2. Example: B 900 with
        ' LHM 710 gives (900 − 710) / 2 − 450 = −355.
        HMR = (B - LHM) / 2 - B / 2

        ' W stays at its default of 160 unless H is 300, 400 or 500. Each listed value gives W = H
        ' − 65.
        Select Case H
            Case 500
                W = 435
            Case 400
                W = 335
            Case 300
                W = 235
        End Select

        variables.AddColor("FARBE1", Farbe.ToString)
        variables.AddVariable("B", B)
        variables.AddVariable("H", H)
        variables.AddVariable("L", L)
        variables.AddVariable("W", W)
        variables.AddVariable("Z", ZL)
        variables.AddVariable("SM", SM)
        variables.AddVariable("SMS", SMS)
        variables.AddVariable("SAHR", SAHR)
        variables.AddVariable("SAHL", SAHL)
        variables.AddVariable("LW", LW)
        variables.AddVariable("LP", LP)
        variables.AddVariable("HAH", HAH)
        variables.AddVariable("HMR", HMR)
        variables.AddVariable("LHM", LHM)
        variables.AddVariable("LGS", LGS)
        Return variables

    End Function

    ''' <summary>
    ''' Builds the variable set with K, H1, D and H2 fixed. Part 01 options choose the colour and
    ''' the flags KLS, SFS and SSM, and ND from part 02 sets AIR.
    ''' </summary>
    Protected Friend Shared Function VARSLite_FBA(ByVal ordercode As IOrderCode) As VdiVariableData

        '''Reserve data
        Dim variables As New VdiVariableData

        '''Variables for the object
        Dim ND As Double
        Dim K As Double
        Dim H1 As Double
        Dim D As Double
        Dim H2 As Double
        Dim KLS As Integer
        Dim SFS As Integer
        Dim SSM As Integer
        Dim SFH As Double
        Dim AIR As Integer
        Dim SP As Integer = 0

        K = 250
        H1 = 150
        D = 123
        H2 = 84

        'Reserve variables
        Dim Farbe As String
        Dim Bodenrahmen As String
        Farbe = String.Empty
        AIR = 0
        KLS = 0
        SFH = 70
        SFS = 0
        Bodenrahmen = ""

        'Read parameters
        Dim Ausfuehrung As String
        Dim EigenefarbeRahmen As String

        Ausfuehrung = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        EigenefarbeRahmen = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        ND = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Bodenrahmen = ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation


        ' "A" gives "ALUMINIUMMATT" unless option 02 is "3". Any other text gives "RAL 7037"
        ' unless option 02 is "2", and both overrides give "RAL 9005".
        If Ausfuehrung = "A" Then
            Farbe = "ALUMINIUMMATT"
            If EigenefarbeRahmen = "3" Then
                Farbe = "RAL 9005"

            End If
        Else : Farbe = "RAL 7037"
            If EigenefarbeRahmen = "2" Then
                Farbe = "RAL 9005"

            End If
        End If

        If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "KF" Then
            KLS = 1
        End If


        ' "SV" sets SFH 167, SFS and SSM. "SM" sets SFH 163 and SFS only, leaving SSM at the
        ' Integer default of 0. Any other text keeps SFH at 70.
        If Bodenrahmen = "SV" Then
            SFH = 167
            SFS = 1
            SSM = 1
        ElseIf Bodenrahmen = "SM" Then
            SFH = 163
            SFS = 1
        End If

        ' AIR is set only for ND exactly 150.
        If ND = 150 Then AIR = 1
        'add variables
        variables.AddColor("FARBE1", Farbe.ToString)
        variables.AddColor("FARBE3", Farbe.ToString)
        variables.AddVariable("ND", ND)
        variables.AddVariable("KLS", KLS)
        variables.AddVariable("SFS", SFS)
        variables.AddVariable("SSM", SSM)
        variables.AddVariable("SFH", SFH)
        variables.AddVariable("AIR", AIR)
        variables.AddVariable("K", K)
        variables.AddVariable("H1", H1)
        variables.AddVariable("D", D)
        variables.AddVariable("H2", H2)
        Return variables

    End Function

    ''' <summary>
    ''' Builds the variable set from B and H in part 02. The text "D" in part 01 option 01 sets DS,
    ''' H exactly 100 sets X, and part 01 option 02 chooses the colour.
    ''' </summary>
    Protected Friend Shared Function VARSLite_EN_Ex(ByVal ordercode As IOrderCode) As VdiVariableData

        '''Reserve data
        Dim variables As New VdiVariableData

        '''Variables for the object
        Dim B As Double
        Dim H As Double
        Dim DS As Integer
        Dim X As Integer
        Dim FARBE1 As String = String.Empty


        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        DS = 0
        X = 0

        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "D" Then
            DS = 1
        End If
        If H = 100 Then
            X = 1
        End If


        ' "P1" selects "RAL 7001", and any other text, including empty, selects "ZINKMATT".
        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "P1" Then
            FARBE1 = "RAL 7001"
        Else
            FARBE1 = "ZINKMATT"
        End If

        'add variables
        variables.AddColor("FARBE1", FARBE1.ToString)
        variables.AddVariable("B", B)
        variables.AddVariable("H", H)
        variables.AddVariable("DS", DS)
        variables.AddVariable("X", X)
        Return variables

    End Function

    ''' <summary>
    ''' Builds the variable set from B, H and T in part 02. The text of part 01 option 03 chooses R,
    ''' the flag F and the second colour, while FARBE stays fixed at "RAL9010".
    ''' </summary>
    Protected Friend Shared Function VARSLite_ZL(ByVal ordercode As IOrderCode) As VdiVariableData


        '''Reserve data
        Dim variables As New VdiVariableData

        '''Variables for the object
        Dim F As Integer
        Dim B As Double
        Dim H As Double
        Dim T As Double
        Dim R As Double
        Dim FARBE As String = "RAL9010"

        'Reserve variables
        Dim FARBE2 As String = String.Empty

        'read parameters
        B = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        H = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        T = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()
        R = 15
        F = 0
        ' Only "PLAF" changes R from 15 to 19 and F from 0 to 1.
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "PLAF" Then
            R = 19
            F = 1
        End If
        ' The same option text selects FARBE2, and any text not listed leaves FARBE2 empty. "PLAF"
        ' passes through both checks, so it gets R 19, F 1 and "RAL 9005".
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "NWO" Then
            FARBE2 = "RAL 9001"

        ElseIf ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "PLA" Then
            FARBE2 = "RAL 9005"
        ElseIf ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "PLAF" Then
            FARBE2 = "RAL 9005"
        ElseIf ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "GAL" Then
            FARBE2 = "STAHLMATT"
        ElseIf ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "AL" Then
            FARBE2 = "ALUMINIUMMATT"

        End If


        'add variables
        variables.AddVariable("F", F)
        variables.AddVariable("B", B)
        variables.AddVariable("H", H)
        variables.AddVariable("T", T)
        variables.AddVariable("R", R)
        variables.AddColor("FARBE", FARBE)
        variables.AddColor("FARBE2", FARBE2)
        Return variables

    End Function


    ''' <summary>
    ''' Builds the variable set from lengths L and LN and height H in part 02, plus a position code,
    ''' a drill pattern and a drill diameter code. Most exported lengths are linear in L and LN, and
    ''' the position code sets four exclusive flags and the offset E.
    ''' </summary>
    Protected Friend Shared Function VARSLite_DID642(ByVal ordercode As IOrderCode) As VdiVariableData

        '''Reserve data
        Dim variables As New VdiVariableData
        Dim Bohrbild As String
        Dim Bohrdurchmesser As String
        Dim AuflageHinten As String

        '''Variables for the object
        Dim L As Double
        Dim LA As Double
        Dim L1 As Double
        Dim L2 As Double
        Dim L3 As Double
        Dim L5 As Double
        Dim L6 As Double
        Dim L7 As Double
        Dim L8 As Double
        Dim L9 As Double
        Dim B As Double
        Dim C As Double
        Dim D As Double
        Dim D2 As Double
        Dim H As Double
        Dim HS As Double
        Dim RR As Integer
        Dim LL As Integer
        Dim RL As Integer
        Dim LR As Integer
        Dim DA As Double
        Dim E As Double
        Dim LN As Double

        Dim FARBE1 As String
        FARBE1 = String.Empty
        Dim FARBE2 As String
        FARBE2 = String.Empty
        Dim Position As String
        Position = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation
        Dim Bohrung As String
        Bohrung = ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation
        Bohrbild = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation
        Bohrdurchmesser = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
        AuflageHinten = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        L = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        LN = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        H = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()
        LA = 45

        DA = 12
        C = 45
        ' LA ends as 65 unless the text of part 01 option 06 is empty, which sets it back to 45
        ' below.
        LA = 65
        RR = 0
        LL = 0
        RL = 0
        LR = 0
        FARBE1 = "RAL 9010"
        ' Exactly one of RR, LL, RL and LR becomes 1. Any text other than "RR", "LL" or "RL",
        ' including empty, selects LR.
        If Position = "RR" Then
            RR = 1
        ElseIf Position = "LL" Then
            LL = 1
        ElseIf Position = "RL" Then
            RL = 1
        Else
            LR = 1
        End If


        ' Example with L 1000 and LN 800: L1 738, L2 369, L3 210, L5 938, L6 363, L7 368, L8 185,
        ' and L9 = (200 + 53) / 2 − 26 = 100.5.
        L1 = LN - 62
        L2 = (LN - 62) / 2
        L3 = L - LN + 10
        L5 = L - 62
        L6 = (LN - 74) / 2
        L7 = (LN - 64) / 2
        L8 = (LN - 60) / 4
        L9 = (L - LN + 53) / 2 - 26

        'Reserve variables
        Dim HS0 As Double
        Dim H0 As Double
        Dim D0 As Double
        Dim D20 As Double
        Dim E0 As Double
        ' E0 is looked up from H, with 208 for any height not listed. For "RR" and the LR fallback
        ' it is then replaced by (H − 224) − E0, so H 598 gives 374 − 195 = 179.
        If H = 593 Then
            E0 = 193
        ElseIf H = 598 Then
            E0 = 195
        ElseIf H = 618 Then
            E0 = 205
        Else
            E0 = 208
        End If

        If Position = "RR" Or LR = 1 Then
            E0 = (H - 224) - E0
        End If


        ' Pattern "123" or "2x123" selects H0 170, HS0 99 and D0 123. Any other text selects 205,
        ' 116.5 and 158.
        If Bohrbild = "123" Or Bohrbild = "2x123" Then
            H0 = 170
            HS0 = 99
            D0 = 123
        Else
            H0 = 205
            HS0 = 116.5
            D0 = 158
        End If

        ' The diameter code "158" forces H0 and HS0 to the larger values whatever the pattern, so
        ' this step must follow the pattern step. "123" leaves them as they are, and any other
        ' text gives D20 0.
        If Bohrdurchmesser = "123" Then
            D20 = 123
        ElseIf Bohrdurchmesser = "158" Then
            D20 = 158
            HS0 = 116.5
            H0 = 205
        Else
            D20 = 0
        End If

        If Bohrung = "" Then
            LA = 45
        End If

        ' With "P1" the colour is taken as free text from part 05 option 02. Otherwise it stays
        ' "RAL 9010".
        If AuflageHinten = "P1" Then
            FARBE1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        End If
        'add variables
        variables.AddVariable("L", L)
        variables.AddVariable("LA", LA)
        variables.AddVariable("L1", L1)
        variables.AddVariable("L2", L2)
        variables.AddVariable("L3", L3)
        variables.AddVariable("L5", L5)
        variables.AddVariable("L6", L6)
        variables.AddVariable("L7", L7)
        variables.AddVariable("L8", L8)
        variables.AddVariable("L9", L9)
        ' The export names differ from the local names: H goes out as "B", D0 as "D", D20 as "D2",
        ' H0 as "H", HS0 as "HS" and E0 as "E".
        variables.AddVariable("B", H)
        variables.AddVariable("C", C)
        variables.AddVariable("D", D0)
        variables.AddVariable("D2", D20)
        variables.AddVariable("H", H0)
        variables.AddVariable("HS", HS0)
        variables.AddVariable("RR", RR)
        variables.AddVariable("LL", LL)
        variables.AddVariable("RL", RL)
        variables.AddVariable("LR", LR)
        variables.AddVariable("DA", DA)
        variables.AddVariable("LN", LN)
        variables.AddVariable("E", E0)
        variables.AddColor("Farbe1", FARBE1.ToString)
        ' The same FARBE1 text is stored twice, as "Farbe1" through AddColor and as "Farbe2"
        ' through AddColorShaded.
        variables.AddColorShaded("Farbe2", FARBE1.ToString)
        Return variables

    End Function


    ''' <summary>
    ''' Builds the variable set from diameter D in part 02 and the text of part 01 option 03. D
    ''' picks sizes from a table, and the text "FL" adds the values D1, D2, N and T.
    ''' </summary>
    Protected Friend Shared Function VARSLite_VMRK_Lab_Vari(ByVal ordercode As IOrderCode) As VdiVariableData

        '''Reserve data
        Dim variables As New VdiVariableData

        '''Variables for the object
        Dim D As Double
        Dim D1 As Double
        Dim D2 As Double
        Dim H3 As Double
        Dim B3 As Double
        Dim ML As Double
        Dim PML As Double
        Dim L As Double
        Dim N As Double
        Dim T As Double
        Dim SK As Integer
        Dim SWT As Integer
        Dim G As Integer

        Dim Befestigungsart As String = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation
        D = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()

        SK = 0
        SWT = 0
        ' SWT is 1 only for the series "VMRK-Lab-2014".
        If ordercode.Serie = "VMRK-Lab-2014" Then SWT = 1

        G = 0
        L = 394
        D1 = 0
        D2 = 0
        T = 0
        N = 0

        ' L is 394 up to D 250 and 594 above it.
        If Not D > 250 Then

        Else : L = 594
        End If

        ' Only the six listed diameters get H3, B3 and ML. PML is set only for 125, 160 and 200,
        ' SK only from 250 up, and G only at exactly 250. Any other D leaves all of them at 0.
        If D = 125 Then
            H3 = 145
            B3 = 195
            PML = 76
            ML = 130
        ElseIf D = 160 Then
            H3 = 180
            B3 = 230
            PML = 93
            ML = 163
        ElseIf D = 200 Then
            H3 = 270
            B3 = 270
            PML = 113
            ML = 203
        ElseIf D = 250 Then
            H3 = 270
            B3 = 320
            ML = 265
            SK = 1
            G = 1
        ElseIf D = 315 Then
            H3 = 335
            B3 = 385
            ML = 343.5
            SK = 1
        ElseIf D = 400 Then
            H3 = 420
            B3 = 470
            ML = 425.5
            SK = 1
        End If

        ' Only "FL" fills these values, and any other text leaves D1, D2, N and T at 0. T follows
        ' the same split at 250 as L: 8 up to 250 and 10 above.
        If Befestigungsart = "FL" Then

            If D = 125 Then
                D1 = 165
                D2 = 185
                N = 8
            ElseIf D = 160 Then
                D1 = 200
                D2 = 230
                N = 8
            ElseIf D = 200 Then
                D1 = 240
                D2 = 270
                N = 8
            ElseIf D = 250 Then
                D1 = 290
                D2 = 320
                N = 12
            ElseIf D = 315 Then
                D1 = 350
                D2 = 395
                N = 12
            ElseIf D = 400 Then
                D1 = 445
                D2 = 475
                N = 16
            End If

            If Not D > 250 Then
                T = 8
            Else : T = 10
            End If

        End If

        'add variables
        variables.AddVariable("D", D)
        variables.AddVariable("D1", D1)
        variables.AddVariable("D2", D2)
        variables.AddVariable("H3", H3)
        variables.AddVariable("B3", B3)
        variables.AddVariable("ML", ML)
        variables.AddVariable("PML", PML)
        variables.AddVariable("L", L)
        variables.AddVariable("N", N)
        variables.AddVariable("T", T)
        variables.AddVariable("SK", SK)
        variables.AddVariable("SWT", SWT)
        variables.AddVariable("G", G)
        Return variables

    End Function

End Class
