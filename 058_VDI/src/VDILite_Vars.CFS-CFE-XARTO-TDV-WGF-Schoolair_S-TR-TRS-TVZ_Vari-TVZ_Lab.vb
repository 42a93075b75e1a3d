' Builds, for each of several product families, a VdiVariableData holding named numeric variables
' and colour strings derived from the selections in an order code. Each shared function reads part
' and option pairs by two-digit keys, as Presentation text or as a Double through GetValue. It
' starts from constant defaults, overrides them through chains of exact string or Double
' comparisons, then adds every result to a new container and returns it. The functions touch no
' shared state, so they are independent and need no call order.
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Signature
Imports CYSADEX.Core.Model.IOC
Imports VDI.Script.ExtensionMethods

Partial Public Class VDILite_Vars

    '***************************************************************************************
    'Cable Feed
    Protected Friend Shared Function VARSLite_CFS(ByVal ordercode As IOrderCode) As VdiVariableData

        ' A new container per call; values reach it only through the AddVariable and AddColor
        ' calls at the end of the function.
        Dim varData As New VdiVariableData

        'LocalVariables
        Dim getFarbeDeck1 As String
        Dim getFarbeDeck2 As String = "RAL 9005"

        '________________________________________________________________________
        'Get Variables

        'Feature D
        Dim featureD As Double = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)()
        'Feature H
        Dim featureH As Double = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()
        'Feature L
        Dim featureL As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()

        ' Part 03 option 03 drives the DL flag, part 12 option 01 decides whether Farbe1 comes
        ' from the order, and part 06 option 01 picks Farbe2.
        Dim getMaterialDeck As String = ordercode.GetPart("03").GetOption("03").CurrentSignature.Presentation
        Dim getMaterialDeckNr As String = ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation
        Dim getOberflaeche As String = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation

        ' The two size codes together select P in the table below; every test is an exact match on
        ' the Presentation string.
        Dim getGroesse1 As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim getGroesse2 As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation

        '________________________________________________________________________
        'initial values

        Dim vDisplay As Integer = 0
        ' DL and DB are 0/1 flags, passed on as integers.
        Dim vDeckel As Integer = 0

        'Feature A
        Dim featureA As Double = 100.0
        'Feature P
        Dim featureP As Double = 115.0

        ' Default Farbe1, kept unless part 12 option 01 is P1.
        getFarbeDeck1 = "ALUMINIUMPOLIERT"

        '________________________________________________________________________
        'initial ordercode data

        If ordercode.GetPart("03").GetOption("02").CurrentSignature.Presentation = "D" Then
            ' DB becomes 1 only for an exact D; any other presentation, empty included, leaves 0.
            vDeckel = 1
        End If

        If getMaterialDeck = "LS" Then
            vDisplay = 1
        End If
        ' Size 35 with second code 2 gives P = 82. For sizes 18 and 50 every second code other
        ' than 1 takes the larger value (55 or 115), and a first code outside 18, 35 and 50 keeps
        ' the default 115.
        If getGroesse1 = "18" Then
            If getGroesse2 = "1" Then
                featureP = 38
            Else
                featureP = 55
            End If
        ElseIf getGroesse1 = "35" Then
            If getGroesse2 = "1" Then
                featureP = 55
            ElseIf getGroesse2 = "2" Then
                featureP = 82
            Else
                featureP = 109
            End If
        ElseIf getGroesse1 = "50" Then
            If getGroesse2 = "1" Then
                featureP = 70
            Else
                featureP = 115
            End If
        End If


        '________________________________________________________________________
        'if variables

        If featureD = 98 Then
            ' A follows D by exact Double equality: D = 123 gives A = 82, while a D that is not
            ' exactly 98, 123 or 138, such as 124, keeps A = 100.
            featureA = 70
        ElseIf featureD = 123 Then
            featureA = 82
        ElseIf featureD = 138 Then
            featureA = 90
        End If

        If getMaterialDeckNr = "P1" Then
            ' With P1 the Farbe1 string is copied as is from part 12 option 02, so whatever text
            ' that option shows becomes the colour name.
            getFarbeDeck1 = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        End If

        ' W and G give their own colour for Farbe2; empty and any other surface code give RAL 9005.
        If getOberflaeche = "" Then
            getFarbeDeck2 = "RAL 9005"
        ElseIf getOberflaeche = "W" Then
            getFarbeDeck2 = "RAL 9010"
        ElseIf getOberflaeche = "G" Then
            getFarbeDeck2 = "RAL 9006"
        End If


        '________________________________________________________________________
        'set Variables

        varData.AddVariable("L", featureL)
        varData.AddVariable("H", featureH)
        varData.AddVariable("D", featureD)
        varData.AddVariable("A", featureA)
        varData.AddVariable("P", featureP)
        varData.AddVariable("DL", vDisplay)
        varData.AddVariable("DB", vDeckel)


        ' Here both colours go through AddColor; CFE adds its Farbe2 through AddColorShaded
        ' instead.
        varData.AddColor("Farbe1", getFarbeDeck1.ToString())
        varData.AddColor("Farbe2", getFarbeDeck2.ToString())


        Return varData
    End Function


    '***************************************************************************************
    'Cable Feed
    Protected Friend Shared Function VARSLite_CFE(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim varData As New VdiVariableData


        'LocalVariables
        Dim getFarbeDeck2 As String


        'Feature H
        Dim featureH As Double = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()
        'Feature L 
        Dim featureL As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        'Feature N
        Dim featureTN As Double = ordercode.GetPart("04").GetOption("01").CurrentSignature.GetValue(Of Double)()

        ' Only P1 in part 12 option 01 replaces the default colour.
        Dim getMaterialDeckNr As String = ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation

        'Feature TL
        Dim featureTL As Double
        'Feature TR
        Dim featureTR As Double


        ' Default colour, used for both Farbe entries unless P1 overrides it.
        getFarbeDeck2 = "RAL 9010"

        ' Part 01 option 01 picks the fixed allowance taken off TN (45 for Z, 70 for T), and
        ' option 03 picks an even split or an explicit left value. Any other combination assigns
        ' neither TL nor TR, so both stay at the Double default of 0.
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "Z" Then
            If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "" Then
                ' Even split: TN = 245 gives TL = TR = (245 - 45) / 2 = 100.
                featureTL = (featureTN - 45) / 2
                featureTR = (featureTN - 45) / 2
            ElseIf (ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "A") Then
                featureTL = ordercode.GetPart("04").GetOption("02").CurrentSignature.GetValue(Of Double)()
                ' TR takes the remainder, so TL + TR + 45 equals TN: TN = 245 with TL = 80 gives
                ' TR = 120. A TL above TN - 45 yields a negative TR, which is passed on as is.
                featureTR = featureTN - featureTL - 45
            End If
        ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "T" Then
            If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "" Then
                ' Same split with the 70 allowance: TN = 270 gives TL = TR = 100.
                featureTL = (featureTN - 70) / 2
                featureTR = (featureTN - 70) / 2
            ElseIf (ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "A") Then
                featureTL = ordercode.GetPart("04").GetOption("02").CurrentSignature.GetValue(Of Double)()
                ' Remainder with the 70 allowance: TN = 270 with TL = 90 gives TR = 110.
                featureTR = featureTN - featureTL - 70
            End If
        End If
        If getMaterialDeckNr = "P1" Then
            getFarbeDeck2 = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        End If


        'set Variables

        varData.AddVariable("L", featureL)
        varData.AddVariable("H", featureH)
        varData.AddVariable("TN", featureTN)
        varData.AddVariable("TL", featureTL)
        varData.AddVariable("TR", featureTR)

        ' Both colour entries carry the same string; Farbe2 goes through AddColorShaded rather
        ' than AddColor.
        varData.AddColor("Farbe1", getFarbeDeck2.ToString())
        varData.AddColorShaded("Farbe2", getFarbeDeck2.ToString())


        Return varData
    End Function

    '***************************************************************************************
    'XARTO
    Protected Friend Shared Function VARSLite_XARTO(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim varData As New VdiVariableData


        'LocalVariables
        Dim getFarbeSeite As String
        ' Default side colour, replaced by part 05 option 02 when option 01 is P1.
        getFarbeSeite = "RAL 9010"

        'Feature Q
        Dim featureQ As Double
        'Feature D1
        Dim featureD1 As Double
        'Feature H1
        Dim featureH1 As Double
        'Feature A
        Dim featureA As Double
        'Feature H3
        Dim featureH3 As Double
        'Feature D3
        Dim featureD3 As Double
        'Feature C
        Dim featureC As Double
        'Feature D
        Dim featureD As Double
        'Feature SKF
        Dim featureSKF As Double


        ' This code of part 01 option 01 selects the A, H3 and C set below.
        Dim getBodenQuer As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation

        ' ModAnz is read as a Double and feeds both Q and D1.
        Dim getModAnz As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()

        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1" Then
            getFarbeSeite = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        End If

        '________________________________________________________________________

        featureQ = getModAnz - 2
        ' D1 is ModAnz unchanged and Q is two less: ModAnz 600 gives Q = 598 and D1 = 600.
        featureD1 = getModAnz

        ' H1, D3, D and SKF are constants that do not depend on the order code.
        featureH1 = 8
        featureD3 = 248
        featureD = 462
        featureSKF = 1

        ' Exact R1 to R4 or C1 to C6 give A = 205 and H3 = 356, with C = 60 for R codes and 80 for
        ' C codes. Any other code, empty included, gives A = 220, H3 = 371 and C = 60.
        If getBodenQuer = "R1" Or getBodenQuer = "R2" Or getBodenQuer = "R3" Or getBodenQuer = "R4" Then
            featureA = 205
            featureH3 = 356
            featureC = 60
        ElseIf getBodenQuer = "C1" Or getBodenQuer = "C2" Or getBodenQuer = "C3" Or getBodenQuer = "C4" Or getBodenQuer = "C5" Or getBodenQuer = "C6" Then
            featureA = 205
            featureH3 = 356
            featureC = 80
        Else
            featureA = 220
            featureH3 = 371
            featureC = 60
        End If


        'set Variables

        varData.AddColor("FARBE1", getFarbeSeite.ToString())
        ' ND republishes the raw ModAnz.
        varData.AddVariable("ND", getModAnz)
        varData.AddVariable("Q", featureQ)
        varData.AddVariable("D1", featureD1)
        varData.AddVariable("A", featureA)
        varData.AddVariable("H1", featureH1)
        varData.AddVariable("H3", featureH3)
        varData.AddVariable("C", featureC)
        varData.AddVariable("D", featureD3)
        varData.AddVariable("D3", featureD)
        varData.AddVariable("SKF", featureSKF)


        Return varData
    End Function


    '***************************************************************************************
    'TDV
    Protected Friend Shared Function VARSLite_TDV(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim varData As New VdiVariableData


        'LocalVariables
        Dim getFarbeSeite As String
        Dim getFarbeProfile As String

        'Feature Q1
        Dim featureQ1 As Double
        'Feature H
        Dim featureH As Double
        'Feature D2
        Dim featureD2 As Double
        'Feature D1
        Dim featureD1 As Double
        'Feature H3
        Dim featureH3 As Double
        'Feature Q3
        Dim featureQ3 As Double
        'Feature D
        Dim featureD As Double
        'Feature A
        Dim featureA As Double
        'Feature C
        Dim featureC As Double
        'Feature D3
        Dim featureD3 As Double
        'Feature D4
        Dim featureD4 As Double
        'Feature H4
        Dim featureH4 As Double
        'Feature M
        Dim featureM As Integer
        'Feature LD
        Dim featureLD As Integer

        ' Part 01 options 01 and 03 drive the floor adjustments to H3 and A, and options 04 and 05
        ' drive the M and LD flags.
        Dim getBodenQuer As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim getBodenTeilung As String = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation
        Dim getRostgewebe1 As String = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation
        Dim getRostgewebe2 As String = ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation

        ' ModAnz selects D2 and the profile dimension set below.
        Dim getModAnz As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()

        ' Only Q21 in part 04 option 01 switches the profile colour.
        Dim getInfoblech As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation

        ' The fan code decides whether the side colour comes from option 02 of the same part.
        Dim getLuefter As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        Dim getLuefterFarbe As String = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation

        '________________________________________________________________________

        featureQ1 = getModAnz - 2
        ' H is constant, and D1 and Q1 follow ModAnz as in XARTO: ModAnz 400 gives Q1 = 398.
        featureH = 8
        featureD1 = getModAnz


        ' Baseline set, kept for any ModAnz not matched below.
        featureQ3 = 290
        featureH3 = 250
        featureD = 158
        featureA = 139
        featureC = 50
        featureD3 = 275
        featureD2 = 254
        featureD4 = 278
        featureH4 = 250


        ' These starting values are replaced unconditionally by the If/Else tests that follow.
        featureM = 1
        featureLD = 1

        ' LD is 1 exactly when part 01 option 05 is non-empty, and M likewise for option 04.
        If getRostgewebe2 = "" Then
            featureLD = 0
        Else
            featureLD = 1
        End If
        If getRostgewebe1 = "" Then
            featureM = 0
        Else
            featureM = 1
        End If


        ' D2 by exact ModAnz: 300 gives 254, 400 gives 336, 500 gives 440, 600 or 625 gives 530,
        ' and any other value keeps 254.
        If getModAnz = 300 Then
            featureD2 = 254
        ElseIf getModAnz = 400 Then
            featureD2 = 336
        ElseIf getModAnz = 500 Then
            featureD2 = 440
        ElseIf getModAnz = 600 Or getModAnz = 625 Then
            featureD2 = 530
        End If


        'Gitterstäbe
        'Profildurchgangsboden
        If getModAnz = 300 Then
            ' ModAnz 300 changes only H3 to 285 and A to 174; the other dimensions stay at the
            ' baseline.
            featureH3 = 285
            featureA = 174
        ElseIf getModAnz = 400 Or getModAnz = 500 Then
            ' 400 and 500 share this block. 500 is then refined by the next If, so this block has
            ' to run first.
            featureQ3 = 372
            featureD3 = 364
            featureH3 = 330
            featureD4 = 362
            featureH4 = 295
            featureD = 198
            featureA = 199
            featureC = 50
        ElseIf getModAnz = 600 Or getModAnz = 625 Then
            featureQ3 = 567
            featureD3 = 559
            featureH3 = 380
            featureD4 = 557
            featureH4 = 345
            featureD = 248
            featureA = 234
            featureC = 48
        End If

        ' For 500 only, three shared values are overridden, giving final Q3 = 476, D3 = 462 and D4
        ' = 460, while H3 = 330, H4 = 295, D = 198, A = 199 and C = 50 stay from the shared block.
        If getModAnz = 500 Then
            featureQ3 = 476
            featureD4 = 460
            featureD3 = 462

        End If


        ' Both floor rules take 35 off H3 and A, and only one can fire because BodenQuer cannot be
        ' R and Q at once. ModAnz 400 with Q gives H3 = 295 and A = 164.
        If getBodenQuer = "R" AndAlso getBodenTeilung = "H" Then
            featureH3 = featureH3 - 35
            featureA = featureA - 35
        End If

        If getBodenQuer = "Q" Then
            featureH3 = featureH3 - 35
            featureA = featureA - 35
        End If

        ' This runs after the subtractions, so a V division sets H3 to 200 whatever the size or
        ' floor type, while A keeps any reduction.
        If getBodenTeilung = "V" Then
            featureH3 = 200
        End If


        ' Profile colour is one of two fixed strings, chosen by the Q21 test.
        If getInfoblech = "Q21" Then
            getFarbeProfile = "RAL 9010"
        Else
            getFarbeProfile = "RAL 9005"
        End If

        ' With no fan code the side colour is fixed. With any fan code it is copied from part 05
        ' option 02, even when that option is empty.
        If getLuefter = "" Then
            getFarbeSeite = "RAL 9010"
        Else
            getFarbeSeite = getLuefterFarbe
        End If


        '________________________________________________________________________
        'set Variables

        varData.AddVariable("Q1", featureQ1)
        varData.AddVariable("H", featureH)
        varData.AddVariable("D2", featureD2)
        varData.AddVariable("D1", featureD1)
        varData.AddVariable("H3", featureH3)
        varData.AddVariable("Q3", featureQ3)
        varData.AddVariable("D", featureD)
        varData.AddVariable("A", featureA)
        varData.AddVariable("C", featureC)
        varData.AddVariable("D3", featureD3)
        varData.AddVariable("D4", featureD4)
        varData.AddVariable("H4", featureH4)
        varData.AddVariable("M", featureM)
        varData.AddVariable("LD", featureLD)

        varData.AddColor("FARBE1", getFarbeSeite.ToString())
        varData.AddColor("FARBE2", getFarbeProfile.ToString())


        Return varData
    End Function


    '***************************************************************************************
    'WGF
    Protected Friend Shared Function VARSLite_WGF(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim varData As New VdiVariableData


        'LocalVariables
        Dim getFarbeDeck As String = String.Empty
        Dim getFarbeProfile As String = String.Empty

        '________________________________________________________________________
        'Variables

        'Feature H
        Dim featureH As Double
        'Feature B
        Dim featureB As Double
        'Feature N
        Dim featureN As Double
        'Feature WI
        Dim featureWI As Double


        ' Part 01 option 01 matters only when the maintenance code is empty; option 03 sets both
        ' the profile colour and WI.
        Dim getLuefterNr As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim getMaterialDeckNr As String = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation

        Dim getA1 As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim getModAnz As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()

        ' Part 06 option 01 chooses which of options 02 to 04 supplies the deck colour.
        Dim getWartung As String = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation
        Dim getHoheBildung As String = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
        Dim getSD As String = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
        Dim getHD As String = ordercode.GetPart("06").GetOption("04").CurrentSignature.Presentation
        '________________________________________________________________________
        featureH = getModAnz
        ' H is ModAnz and B is A1, both taken unchanged from part 02.
        featureB = getA1

        ' The 1 for N is overwritten at once, while the 2 for WI survives unless it is zeroed
        ' below.
        featureN = 1
        featureWI = 2

        ' N counts from H in steps of 125: H = 500 gives 500 / 125 - 1 = 3. A height that is not a
        ' multiple of 125 gives a fractional N; 560 gives 3.48.
        featureN = featureH / 125 - 1

        ' Empty or 1 gives ZINKMATT, and every other code gives ALUMINIUMPOLIERT.
        If getMaterialDeckNr = "" Or getMaterialDeckNr = "1" Then
            getFarbeProfile = "ZINKMATT"
        Else
            getFarbeProfile = "ALUMINIUMPOLIERT"
        End If

        ' An empty maintenance code uses fixed names chosen by the fan code. P1 and PS read
        ' options 02 and 03, and any other non-empty code reads option 04.
        If getWartung = "" Then
            If getLuefterNr = "" Then
                getFarbeDeck = "ZINKMATT"
            Else
                getFarbeDeck = "ALUMINIUMMATT"
            End If
        ElseIf getWartung = "P1" Then
            getFarbeDeck = getHoheBildung
        ElseIf getWartung = "PS" Then
            getFarbeDeck = getSD
        Else
            getFarbeDeck = getHD
        End If

        ' WI is 0 for an empty code or 2 and stays 2 otherwise, so code 1 pairs WI = 2 with
        ' ZINKMATT.
        If getMaterialDeckNr = "" Or getMaterialDeckNr = "2" Then
            featureWI = 0
        End If

        '________________________________________________________________________
        'set Variables
        varData.AddVariable("H", featureH)
        varData.AddVariable("B", featureB)
        varData.AddVariable("N", featureN)
        varData.AddVariable("WI", featureWI)

        varData.AddColor("FARBE1", getFarbeDeck.ToString())
        varData.AddColor("FARBE2", getFarbeProfile.ToString())


        Return varData
    End Function

    '***************************************************************************************
    'Schoolair_S
    Protected Friend Shared Function VARSLite_Schoolair_S(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim varData As New VdiVariableData


        'LocalVariables
        Dim getFarbeDeck2 As String
        Dim getFarbeDeck3 As String

        ' Only P1 takes the first colour from part 12 option 02; anything else uses RAL 9010.
        Dim getModMov As String = ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation

        If getModMov = "P1" Then
            getFarbeDeck2 = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        Else
            getFarbeDeck2 = "RAL 9010"
        End If

        ' Part 13 follows the same pattern, keyed on P2 with the default RAL 7012.
        If ordercode.GetPart("13").GetOption("01").CurrentSignature.Presentation = "P2" Then
            getFarbeDeck3 = ordercode.GetPart("13").GetOption("02").CurrentSignature.Presentation
        Else
            getFarbeDeck3 = "RAL 7012"
        End If


        ' The only numeric variable is the constant 0; apart from it, the output holds only
        ' colours.
        varData.AddVariable("dummy", 0)

        varData.AddColor("FARBE1", getFarbeDeck2)
        varData.AddColor("FARBE2", getFarbeDeck3)

        ' FARBE2 and FARBE3 carry the same string, FARBE3 through AddColorShaded.
        varData.AddColorShaded("FARBE3", getFarbeDeck3.ToString())


        Return varData
    End Function


    '***************************************************************************************
    'TR
    '***************************************************************************************

    Protected Friend Shared Function VARSLite_TR(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim varData As New VdiVariableData


        'LocalVariables
        Dim getFarbeDeck As String = String.Empty

        Dim featureH As Double
        Dim featureL As Double
        Dim featureN As Double
        Dim featureCH As Double
        Dim featureF As Double
        Dim featureM As Double
        Dim featureNB As Double
        Dim featureE As Double


        Dim getOberflaeche As String = ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation
        Dim getBefestigung As String = ordercode.GetPart("07").GetOption("06").CurrentSignature.Presentation
        ' L1 and A1 from part 09 become L and H unchanged.
        Dim getL1 As Double = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim getA1 As Double = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)()
        Dim getAnwendung As String = ordercode.GetPart("10").GetOption("01").CurrentSignature.Presentation
        Dim getFarbe As String = ordercode.GetPart("11").GetOption("01").CurrentSignature.Presentation
        Dim getMaterialDeckNr As String = ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation
        Dim getVerzinkung As String = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation

        featureH = getA1
        featureL = getL1

        ' Starting values. N is recomputed at once, CH and NB are reassigned by If/Else tests, and
        ' F and E keep 0 unless the conditions below match. M gets its value only in the L test
        ' further down.
        featureN = 4
        featureCH = 1
        featureF = 0
        featureNB = 2
        featureE = 0

        ' N = (H - 25) / 20: H = 225 gives 10, and an H that is not 25 above a multiple of 20
        ' gives a fraction.
        featureN = (featureH - 25) / 20

        ' An empty code gives RAL 9010, S7 gives ZINKMATT, and any other code copies part 12
        ' option 02.
        If getMaterialDeckNr = "" Then
            getFarbeDeck = "RAL 9010"
        ElseIf getMaterialDeckNr = "S7" Then
            getFarbeDeck = "ZINKMATT"
        Else
            getFarbeDeck = getVerzinkung
        End If


        ' CH is 1 exactly when part 11 option 01 is empty.
        If getFarbe = "" Then
            featureCH = 1
        Else
            featureCH = 0
        End If

        If getAnwendung = "A1" Then
            featureF = 1
        End If

        ' EF is tested after A1, so with both codes F ends at 1.7 and E at 1.
        If getOberflaeche = "EF" Then
            featureF = 1.7
            featureE = 1
        End If


        ' NB grows with L: below 426 gives 2, 426 to under 826 gives 3, and 826 or more gives 4; L
        ' = 600 gives 3.
        If featureL < 426 Then
            featureNB = 2
        ElseIf featureL < 826 Then
            featureNB = 3
        Else
            featureNB = 4
        End If


        ' M is 1 only when L is strictly above 625, so L = 625 gives 0.
        If featureL > 625 Then
            featureM = 1
        Else
            featureM = 0
        End If



        '________________________________________________________________________
        'set Variables
        varData.AddVariable("H", featureH)
        varData.AddVariable("L", featureL)
        varData.AddVariable("N", featureN)
        varData.AddVariable("CH", featureCH)
        varData.AddVariable("F", featureF)
        varData.AddVariable("M", featureM)
        varData.AddVariable("NB", featureNB)
        varData.AddVariable("E", featureE)
        varData.AddColor("FARBE1", getFarbeDeck.ToString())


        Return varData
    End Function


    '***************************************************************************************
    'TRS
    Protected Friend Shared Function VARSLite_TRS(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim varData As New VdiVariableData


        'LocalVariables
        Dim getFarbeDeck As String = String.Empty

        Dim featureH As Double
        Dim featureL As Double
        Dim featureN As Double
        Dim featureCH As Double
        Dim featureF As Double
        Dim featureNB As Double
        Dim featureE As Double

        Dim getOberflaeche As String = ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation

        Dim getBefestigung As String = ordercode.GetPart("07").GetOption("06").CurrentSignature.Presentation

        Dim getL1 As Double = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)()

        Dim getA1 As Double = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)()

        Dim getAnwendung As String = ordercode.GetPart("10").GetOption("01").CurrentSignature.Presentation

        Dim getFarbe As String = ordercode.GetPart("11").GetOption("01").CurrentSignature.Presentation

        Dim getMaterialDeckNr As String = ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation
        Dim getVerzinkung As String = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation

        'Feature H
        featureH = getA1
        'Feature L
        featureL = getL1
        'Feature N
        featureN = 4
        'Feature CH
        featureCH = 1
        'Feature F
        featureF = 0
        'Feature NB
        featureNB = 2
        'Feature E
        featureE = 0

        ' Unlike TR, N comes from L and one more is taken off: L = 425 gives (425 - 25) / 20 - 1 =
        ' 19.
        featureN = (featureL - 25) / 20 - 1

        ' Same colour rule as TR: empty, S7, or a copy of part 12 option 02.
        If getMaterialDeckNr = "" Then
            getFarbeDeck = "RAL 9010"
        ElseIf getMaterialDeckNr = "S7" Then
            getFarbeDeck = "ZINKMATT"
        Else
            getFarbeDeck = getVerzinkung
        End If

        If getFarbe = "" Then
            featureCH = 1
        Else
            featureCH = 0
        End If


        If getAnwendung = "A1" Then
            featureF = 1
        End If

        ' EF overrides an A1 value of F, as in TR.
        If getOberflaeche = "EF" Then
            featureF = 1.7
            featureE = 1
        End If


        ' Same NB thresholds as TR: L = 900 gives 4.
        If featureL < 426 Then
            featureNB = 2
        ElseIf featureL < 826 Then
            featureNB = 3
        Else
            featureNB = 4
        End If


        '________________________________________________________________________
        'set Variables
        varData.AddVariable("H", featureH)
        varData.AddVariable("L", featureL)
        varData.AddVariable("N", featureN)
        varData.AddVariable("CH", featureCH)
        varData.AddVariable("F", featureF)
        ' Unlike TR, no M variable is published.
        varData.AddVariable("NB", featureNB)
        varData.AddVariable("E", featureE)
        varData.AddColor("FARBE1", getFarbeDeck.ToString())


        Return varData
    End Function


    '***************************************************************************************
    'TVZ_Vari
    Protected Friend Shared Function VARSLite_TVZ_Vari(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim varData As New VdiVariableData

        'LocalVariables

        Dim featureB, featureD, featureL, featureA, featureH3, featureW, featureH, featureH5, featureH7, featureH11, featureH4, featureD4 As Double
        ' D1 is an Integer flag; the other features are Double.
        Dim featureD1 As Integer

        ' ModAnz selects the size row below and whether H4 is 75 or 100.
        Dim getModAnz As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()


        ' An empty cover code sets D1 to 0; any other code keeps 1.
        Dim getAbdeckung As String = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation
        Dim getMat1 As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        ' Bauform sets H, H5 and H7 and picks the D4 group.
        Dim getBauform As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation

        'Get variables

        'Feature B
        featureB = 200
        'Feature D
        featureD = 150
        'Feature L
        featureL = 1185
        'Feature A
        featureA = 150
        'Feature H3
        featureH3 = 236
        'Feature W
        featureW = 115
        'Feature D1
        featureD1 = 1
        'Feature H
        featureH = 700
        'Feature H5
        featureH5 = 300
        'Feature H7
        featureH7 = 300
        'Feature H11
        featureH11 = 0


        ' D1 keeps its default 1 for any non-empty cover code.
        If getAbdeckung = "" Then
            featureD1 = 0
        End If


        ' Size rows by exact ModAnz. Any other value, such as 125, keeps the defaults above (B
        ' 200, D 150, L 1185, A 150, H3 236, W 115). ModAnz 250 gives B 600, D 200, L 1690, A 250,
        ' H3 311 and W 215.
        If getModAnz = 160 Then
            featureB = 310
            featureD = 150
            featureL = 1235
            featureA = 200
            featureH3 = 236
            featureW = 115
        ElseIf getModAnz = 200 Then
            featureB = 460
            featureD = 210
            featureL = 1520
            featureA = 200
            featureH3 = 281
            featureW = 115
        ElseIf getModAnz = 250 Then
            featureB = 600
            featureD = 200
            featureL = 1690
            featureA = 250
            featureH3 = 311
            featureW = 215
        ElseIf getModAnz = 315 Then
            featureB = 800
            featureD = 250
            featureL = 1690
            featureA = 250
            featureH3 = 361
            featureW = 215
        ElseIf getModAnz = 400 Then
            featureB = 900
            featureD = 350
            featureL = 2070
            featureA = 250
            featureH3 = 446
            featureW = 215
        End If

        ' This reads as (getMat1 = "D") = True, so it fires only on an exact D. It runs after the
        ' size row: ModAnz 200 with D gives A = 160, H3 = 361, W = 155 and H11 = 80.
        If getMat1 = "D" = True Then
            featureH11 = 80
            featureA = featureA - 40
            featureH3 = featureH3 + 80
            featureW = featureW + 40
        End If

        ' The first four codes give 900/350/400 for H, H5 and H7. The eleven codes of the second
        ' group give H = 400 with H5 and H7 at 300, and every other code keeps 700/300/300.
        If getBauform = "TUN" Or getBauform = "TUS" Or getBauform = "TUSD" Or getBauform = "ELAB" Then
            featureH = 900
            featureH5 = 350
            featureH7 = 400
        ElseIf getBauform = "Easy" Or getBauform = "BC0" Or getBauform = "BM0" Or getBauform = "BL0" Or getBauform = "BM0-J6" Or getBauform = "LN0" Or getBauform = "LK0" Or getBauform = "XB0" Or getBauform = "XD0" Or getBauform = "XF0" Or getBauform = "XSMB0" Then
            featureH = 400
        End If


        'Spalten XB4 XD4 XF4
        If getBauform = "XB4" Or getBauform = "XD4" Or getBauform = "XF4" Then
            ' H4 depends only on ModAnz (75 for 125, 160 or 200, otherwise 100). D4 depends only
            ' on the Bauform group: 400, 420, 550, or 0 for any other code.
            If getModAnz = 125 Or getModAnz = 160 Or getModAnz = 200 Then
                featureH4 = 75
                featureD4 = 400
            Else
                featureH4 = 100
                featureD4 = 400
            End If
        ElseIf getBauform = "BUDN" Or getBauform = "BUDNF" Or getBauform = "BUSN" Or getBauform = "BUSNF" Or getBauform = "BUSS" Or getBauform = "BURN" Or getBauform = "BURNF" Or getBauform = "BUPN" Or getBauform = "BUPNF" Then
            If getModAnz = 125 Or getModAnz = 160 Or getModAnz = 200 Then
                featureH4 = 75
                featureD4 = 420
            Else
                featureH4 = 100
                featureD4 = 420
            End If
        ElseIf getBauform = "TUN" Or getBauform = "TUNF" Or getBauform = "TUS" Or getBauform = "TUSD" Then
            If getModAnz = 125 Or getModAnz = 160 Or getModAnz = 200 Then
                featureH4 = 75
                featureD4 = 550
            Else
                featureH4 = 100
                featureD4 = 550
            End If
        Else
            If getModAnz = 125 Or getModAnz = 160 Or getModAnz = 200 Then
                featureH4 = 75
                featureD4 = 0
            Else
                featureH4 = 100
                featureD4 = 0
            End If
        End If


        'Set variables

        varData.AddVariable("H", featureD)
        ' Published names differ from the locals: H carries featureD, X carries featureH, and Y,
        ' Z, P, PA and PB carry H5, H7, H11, H4 and D4.
        varData.AddVariable("B", featureB)
        varData.AddVariable("L", featureL)
        varData.AddVariable("A", featureA)
        varData.AddVariable("H3", featureH3)
        varData.AddVariable("W", featureW)
        varData.AddVariable("D1", featureD1)
        ' DN republishes the raw ModAnz.
        varData.AddVariable("DN", getModAnz)
        varData.AddVariable("X", featureH)
        varData.AddVariable("Y", featureH5)
        varData.AddVariable("Z", featureH7)
        varData.AddVariable("P", featureH11)
        varData.AddVariable("PA", featureH4)
        varData.AddVariable("PB", featureD4)

        Return varData
    End Function


    '***************************************************************************************
    'TVZ_Lab
    Protected Friend Shared Function VARSLite_TVZ_Lab(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim varData As New VdiVariableData

        'LocalVariables

        Dim featureH, featureH1, featureH2, featureH11, featureA, featureW, featureP As Double
        ' D and P2 are Integer 0/1 flags; the rest are Double.
        Dim featureD, featureP2 As Integer

        Dim getModAnz As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim getAbdeckung As String = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation
        Dim getMat1 As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation


        'Variable B
        featureH1 = 200.0
        'Variable H
        featureH = 150.0
        'Variable L
        featureH2 = 1185.0
        'Variable A
        featureH11 = 150.0
        'Variable H3
        featureA = 236.0
        'Variable W
        featureW = 115.0
        'Variable D1
        featureD = 1

        ' PA value: 75 by default, set to 100 in the rows for ModAnz 250, 315 and 400.
        featureP = 75
        ' The PD flag stays 0 unless the material code is D.
        featureP2 = 0


        ' An empty cover code gives D1 = 0.
        If getAbdeckung = "" Then
            featureD = 0
        End If


        ' Same size rows as TVZ_Vari, held in differently named locals. An unmatched ModAnz keeps
        ' the defaults and PA = 75.
        If getModAnz = 160 Then
            featureH1 = 310
            featureH = 150
            featureH2 = 1235
            featureH11 = 200
            featureA = 236
            featureW = 115
        ElseIf getModAnz = 200 Then
            featureH1 = 460
            featureH = 210
            featureH2 = 1520
            featureH11 = 200
            featureA = 281
            featureW = 115
        ElseIf getModAnz = 250 Then
            featureH1 = 600
            featureH = 200
            featureH2 = 1690
            featureP = 100
            featureH11 = 250
            featureA = 311
            featureW = 215
        ElseIf getModAnz = 315 Then
            featureH1 = 800
            featureH = 250
            featureH2 = 1690
            featureP = 100
            featureH11 = 250
            featureA = 361
            featureW = 215
        ElseIf getModAnz = 400 Then
            featureH1 = 900
            featureH = 350
            featureH2 = 2070
            featureP = 100
            featureH11 = 250
            featureA = 446
            featureW = 215
        End If

        ' Material D lowers the published A by 40, raises H3 by 80 and W by 40, and sets PD to 1;
        ' no extra height variable is added here. ModAnz 315 with D gives A = 210, H3 = 441 and W
        ' = 255.
        If getMat1 = "D" Then
            featureH11 = featureH11 - 40
            featureA = featureA + 80
            featureW = featureW + 40
            featureP2 = 1
        End If


        'set variables
        varData.AddVariable("H", featureH)
        ' Published names differ from the locals: B from featureH1, L from featureH2, A from
        ' featureH11, H3 from featureA, D1 from featureD.
        varData.AddVariable("B", featureH1)
        varData.AddVariable("L", featureH2)
        varData.AddVariable("A", featureH11)
        varData.AddVariable("H3", featureA)
        varData.AddVariable("W", featureW)
        varData.AddVariable("D1", featureD)
        varData.AddVariable("DN", getModAnz)
        varData.AddVariable("PA", featureP)
        varData.AddVariable("PD", featureP2)


        Return varData
    End Function


End Class
