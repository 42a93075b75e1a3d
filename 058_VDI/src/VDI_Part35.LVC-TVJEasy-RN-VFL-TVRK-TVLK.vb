' Turns an order code into a dictionary of named dimension values and letter flags, with one
' private function per product family. Each function first forms a lookup key, either from
' order-code options or from a string handed in, and reads integer codes per eSatzart from that
' V110.V800 entry. It passes those codes with an index to CopyIndexToString and CopyIndexToDic.
' The SA700 code then picks a V110 record, whose sArray and V730 sub-record arrays supply raw
' numbers that are combined into derived values and added under fixed keys, plus the index string
' under VDIIND. The functions share only the V110 data and do not depend on one another or on call
' order.
Imports CYSADEX.Business.Product.Interfaces
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Enum
Imports VDI.VDI100
Imports Tools.Interchange.Extensions
Imports Tools.Interchange

Partial Public Class VDI_Part35
    Inherits VDI

#Region "Class"

    '----------------------------------------------------------------------------------
    'Abhängige Variablen aussuchen
    'LVC/B04  ... B05 und B06
    Private Function Vars_LVC(ByVal ordercode As IOrderCode) As Dictionary(Of String, String)
        ' i is the index handed to CopyIndexToString and CopyIndexToDic; below it is also decoded
        ' into hundreds, tens and units to choose LC, DG, LPC and the AF letters. The decode runs
        ' only when i is above 1.
        Dim i As Integer = 1

        Dim CurrentPresentation As String
        Dim z_BaureiheB As String
        Dim sValueB, sValueC, sValueD, sValueE, sValueF, sValueG As Integer
        Dim sValueH, sValueI, sValueJ, sValueK, sValueL, sValueM, sValueN As Integer
        Dim SA71001, SA760 As Integer

        CurrentPresentation = ordercode.GetOptionByReference("02", "01").CurrentPresentation
        ' The key is the fixed prefix "LVC/" followed by the presentation of option 01 in part 02,
        ' so a presentation of "B05" gives "LVC/B05".
        z_BaureiheB = String.Format("LVC/{0}", CurrentPresentation)


        ' Each read takes the V800 entry for the key and returns its integer code for one record
        ' type. These codes feed both the index string and the choice of the SA700 record below.
        sValueB = V110.V800(z_BaureiheB)(eSatzart.SA200)
        sValueC = V110.V800(z_BaureiheB)(eSatzart.SA250)
        sValueD = V110.V800(z_BaureiheB)(eSatzart.SA260)
        sValueE = V110.V800(z_BaureiheB)(eSatzart.SA300)
        sValueF = V110.V800(z_BaureiheB)(eSatzart.SA350)
        sValueG = V110.V800(z_BaureiheB)(eSatzart.SA360)
        sValueH = V110.V800(z_BaureiheB)(eSatzart.SA400)
        sValueI = V110.V800(z_BaureiheB)(eSatzart.SA450)
        sValueJ = V110.V800(z_BaureiheB)(eSatzart.SA460)
        sValueK = V110.V800(z_BaureiheB)(eSatzart.SA500)
        sValueL = V110.V800(z_BaureiheB)(eSatzart.SA550)
        sValueM = V110.V800(z_BaureiheB)(eSatzart.SA560)
        sValueN = V110.V800(z_BaureiheB)(eSatzart.SA700)

        SA71001 = V110.V800(z_BaureiheB)(eSatzart.SA71001)
        SA760 = V110.V800(z_BaureiheB)(eSatzart.SA760)

        Dim DicianaryVars As Dictionary(Of String, String)
        ' The string form and the dictionary form of the index are built from the same 13 codes.
        ' The string is added later under VDIIND, and the dictionary becomes the result that the
        ' values below are added to.
        Dim strIndexA As String = CopyIndexToString(i, sValueB, sValueC, sValueD, sValueE, sValueF, sValueG, sValueH, sValueI, sValueJ, sValueK, sValueL, sValueM, sValueN)
        DicianaryVars = CopyIndexToDic(i, sValueB, sValueC, sValueD, sValueE, sValueF, sValueG, sValueH, sValueI, sValueJ, sValueK, sValueL, sValueM, sValueN)

        Dim x As Integer = i

        Dim ValLP, ValDN, ValL, ValLWL, ValBWL, ValH, ValT, ValG, ValLIP, ValLPC, ValDG, ValLC, ValStep As Double
        ' AF(0) is never written out; AF(1) to AF(6) start as E, A, B, A, B, A, and the branches
        ' below may only switch AF(2) and AF(4) to "B".
        Dim AF(6) As String

        AF(0) = ""
        AF(1) = "E"
        AF(2) = "A"
        AF(3) = "B"
        AF(4) = "A"
        AF(5) = "B"
        AF(6) = "A"

        ' CInt rounds the text half to even before it is stored as a Double, so a value of "62.5"
        ' becomes 62 and DN never carries a fraction. Non-numeric text throws here.
        ValDN = CInt(V110(sValueN).sArray(6))
        ValL = 310
        If (sValueN >= 2) Then
            ValL = 310
        End If

        ValLIP = 1

        'Electrischer Antrieb YEA
        ValLWL = CDbl(V110(sValueN).V730(1).sArray(3))
        ValBWL = CDbl(V110(sValueN).V730(1).sArray(4))
        ValH = CDbl(V110(sValueN).V730(1).sArray(5))
        ValT = CDbl(V110(sValueN).V730(1).sArray(6))
        ' LWL, BWL, H, T and G come from positions 3 to 7 of the first V730 sub-record of the
        ' SA700 record. CDbl parses them with the current culture.
        ValG = CDbl(V110(sValueN).V730(1).sArray(7))

        ' With L = 310 and DN = 50, LP is 360. LPC keeps this value unless the hundreds digit of i
        ' is 1 or 2.
        ValLP = ValL + ValDN

        ValLPC = ValLP

        'Drucktype  LC
        If i > 1 Then
            ' Indices 2 and 3 only switch AF(2) and leave LC and DG at 0.
            If i = 2 Or i = 3 Then
                AF(2) = "B"
            Else
                ' The index is split with exclusive limits. For 215: above 200 gives iHundreds 2,
                ' leaving 15; above 10 gives iTens 1, leaving 5. For exactly 100, iHundreds stays
                ' 0, iTens becomes 2 and i ends at 80, because the tens test does not stop at 29.
                Dim iHundreds As Integer = 0
                If i > 100 Then iHundreds = 1
                If i > 200 Then iHundreds = 2
                i = i - iHundreds * 100

                Dim iTens As Integer = 0
                If i > 10 Then iTens = 1
                If i > 20 Then iTens = 2
                i = i - iTens * 10

                ' The step is 25 for units up to 4 and 50 above, doubled when iTens is 1. For 215
                ' the units are 5, so the step is 50 and then 100.
                ValStep = 25
                If i > 4 Then ValStep = 50
                If iTens = 1 Then ValStep *= 2

                ' DG = DN + 2 × step, plus 11 when iTens is at least 2. For 215 with DN = 50 this
                ' gives 250. For 225 it gives 50 + 100 + 11 = 161, since the step is not doubled
                ' there.
                ValDG = ValDN + ValStep * 2
                If iTens >= 2 Then ValDG += 11

                ' LC follows the units digit: 1 or 5 gives 500, 2 or 6 gives 1000, 3 or 7 gives
                ' 1500, 4 or 8 gives 2000. Any other units value keeps 500.
                ValLC = 500
                If i = 2 Or i = 6 Then ValLC = 1000
                If i = 3 Or i = 7 Then ValLC = 1500
                If i = 4 Or i = 8 Then ValLC = 2000

                If iHundreds = 0 Then AF(2) = "B"
                ' With L = 310 and DN = 50, hundreds 1 gives LPC = 310 + 50 + 375 + 50 = 785.
                ' Hundreds 2 uses LWL in place of 375.
                If iHundreds = 1 Then
                    ValLPC = ValL + ValDN + 375 + ValDN
                    AF(2) = "B"
                    AF(4) = "B"
                End If
                If iHundreds = 2 Then
                    ValLPC = ValL + ValDN + ValLWL + ValDN
                    AF(2) = "B"
                    AF(4) = "B"
                End If
            End If
        End If

        ' Restores i from x, because the decode above changed it to its units digit.
        i = x

        '______________________________________________________________________________________________________________
        DicianaryVars.Add("DN", ValDN.ToString)
        ' Dictionary.Add throws if CopyIndexToDic already placed any of these keys.
        ' Double.ToString uses the current culture, so decimal separators in the output follow it.
        DicianaryVars.Add("L", ValL.ToString)
        DicianaryVars.Add("LIP", ValLIP.ToString)
        DicianaryVars.Add("LC", ValLC.ToString)
        DicianaryVars.Add("DG", ValDG.ToString)
        DicianaryVars.Add("LPC", ValLPC.ToString)
        DicianaryVars.Add("LWL", ValLWL.ToString)
        DicianaryVars.Add("BWL", ValBWL.ToString)
        DicianaryVars.Add("H", ValH.ToString)
        DicianaryVars.Add("T", ValT.ToString)
        DicianaryVars.Add("G", ValG.ToString)
        DicianaryVars.Add("LP", ValLP.ToString)
        DicianaryVars.Add("AF1", AF(1).ToString)
        DicianaryVars.Add("AF2", AF(2).ToString)
        DicianaryVars.Add("AF3", AF(3).ToString)
        DicianaryVars.Add("AF4", AF(4).ToString)
        DicianaryVars.Add("AF5", AF(5).ToString)
        DicianaryVars.Add("AF6", AF(6).ToString)
        ' VDIIND holds the index string built from the same codes that filled the dictionary.
        DicianaryVars.Add("VDIIND", strIndexA)

        Return DicianaryVars
    End Function

    '----------------------------------------------------------------------------------
    Private Function Vars_TVJEasy(ByVal ordercode As IOrderCode) As Dictionary(Of String, String)

        ' Builds the variable set for the TVJ-Easy family from two option presentations. With i at
        ' 1, none of the i branches below run.
        Dim i As Integer = 1

        Dim CurrentPresentation As String
        Dim CurrentPresentation2 As String
        Dim z_BaureiheB As String
        Dim sValueB, sValueC, sValueD, sValueE, sValueF, sValueG As Integer
        Dim sValueH, sValueI, sValueJ, sValueK, sValueL, sValueM, sValueN As Integer
        Dim SA71001, SA760 As Integer

        CurrentPresentation = ordercode.GetOptionByReference("02", "01").CurrentPresentation
        CurrentPresentation2 = ordercode.GetOptionByReference("02", "02").CurrentPresentation

        ' Part 01 presentations "TVJ-D" and "TVT-D" select the "TVJD-Easy" prefix. Options 01 =
        ' "200" and 02 = "100" would give "TVJ-Easy/200x100" otherwise.
        If ordercode.GetPart("01").CurrentPresentation = "TVJ-D" Or ordercode.GetPart("01").CurrentPresentation = "TVT-D" Then
            z_BaureiheB = String.Format("TVJD-Easy/{0}x{1}", CurrentPresentation, CurrentPresentation2)
        Else
            z_BaureiheB = String.Format("TVJ-Easy/{0}x{1}", CurrentPresentation, CurrentPresentation2)
        End If

        sValueB = V110.V800(z_BaureiheB)(eSatzart.SA200)
        sValueC = V110.V800(z_BaureiheB)(eSatzart.SA250)
        sValueD = V110.V800(z_BaureiheB)(eSatzart.SA260)
        sValueE = V110.V800(z_BaureiheB)(eSatzart.SA300)
        sValueF = V110.V800(z_BaureiheB)(eSatzart.SA350)
        sValueG = V110.V800(z_BaureiheB)(eSatzart.SA360)
        sValueH = V110.V800(z_BaureiheB)(eSatzart.SA400)
        sValueI = V110.V800(z_BaureiheB)(eSatzart.SA450)
        sValueJ = V110.V800(z_BaureiheB)(eSatzart.SA460)
        sValueK = V110.V800(z_BaureiheB)(eSatzart.SA500)
        sValueL = V110.V800(z_BaureiheB)(eSatzart.SA550)
        sValueM = V110.V800(z_BaureiheB)(eSatzart.SA560)
        sValueN = V110.V800(z_BaureiheB)(eSatzart.SA700)

        SA71001 = V110.V800(z_BaureiheB)(eSatzart.SA71001)
        SA760 = V110.V800(z_BaureiheB)(eSatzart.SA760)

        Dim DicianaryVars As Dictionary(Of String, String)
        Dim strIndexA As String = CopyIndexToString(i, sValueB, sValueC, sValueD, sValueE, sValueF, sValueG, sValueH, sValueI, sValueJ, sValueK, sValueL, sValueM, sValueN)
        DicianaryVars = CopyIndexToDic(i, sValueB, sValueC, sValueD, sValueE, sValueF, sValueG, sValueH, sValueI, sValueJ, sValueK, sValueL, sValueM, sValueN)

        Dim ValH, ValL, ValB, ValWS, ValLTX, ValS, ValRB, ValRD As Double
        Dim ValLPTX, ValG, ValE, ValF, ValA, ValD, ValR, ValLPWT As Double
        Dim ValNTX, ValNWT As Integer
        Dim AF(6) As String

        AF(0) = ""
        AF(1) = "E"
        AF(2) = "A"
        AF(3) = "B"
        AF(4) = "A"
        AF(5) = "B"
        AF(6) = "A"

        ' H, B and L are positions 3, 4 and 5 of the SA700 record, rounded half to even by CInt.
        ValH = CInt(V110(sValueN).sArray(3))
        ValB = CInt(V110(sValueN).sArray(4))
        ValL = CInt(V110(sValueN).sArray(5))

        '2 Wanddicke
        ValWS = 1
        ValLTX = 1500
        ValS = 50
        ValRB = 38
        ValRD = 1
        ' NTX is B / 100 rounded half to even: B = 250 gives 2.5, which becomes 2, and B = 350
        ' gives 4.
        ValNTX = CInt(ValB / 100)
        ValG = CDbl(V110(sValueN).V730(1).sArray(3))
        '8 Abstand Anschluss Breit
        ValE = ValH + 34
        '9 Abstand Anschluss Hoch
        ValF = ValB + 34
        '10 Abstand der Anschluss Achse
        ValA = 38
        '11 Abstand der Anschluss Achse
        ValD = 13
        ValR = CDbl(V110(sValueN).V730(1).sArray(4))
        ' NWT rounds (H − 28.713) / 42.426. For H = 200 this is 171.287 / 42.426 ≈ 4.04, which
        ' becomes 4.
        ValNWT = CInt((ValH - 28.713) / 42.426)

        ' LPTX and LPWT are set only for i = 2, 3 or 4; otherwise they stay at the Double default
        ' 0 and are written as "0".
        If i = 2 Then
            ValLPTX = ValL + (ValB + ValH) / 2
            AF(2) = "B"
        End If
        If i = 3 Then
            ValLPWT = ValL + (ValB + ValH) / 2
            AF(2) = "B"
        End If
        ' With L = 1000, B = 200, H = 100 and G = 50, half of B + H is 150, so LPWT = 1150 and
        ' LPTX = 1150 + 50 + 150 = 1350.
        If i = 4 Then
            ValLPWT = ValL + (ValB + ValH) / 2
            ValLPTX = ValLPWT + ValG + (ValB + ValH) / 2
            AF(2) = "B"
            AF(4) = "B"
        End If

        DicianaryVars.Add("H", ValH.ToString)
        DicianaryVars.Add("L", ValL.ToString)
        DicianaryVars.Add("B", ValB.ToString)
        DicianaryVars.Add("WS", ValWS.ToString)
        DicianaryVars.Add("LTX", ValLTX.ToString)
        DicianaryVars.Add("S", ValS.ToString)
        DicianaryVars.Add("RB", ValRB.ToString)
        DicianaryVars.Add("RD", ValRD.ToString)
        DicianaryVars.Add("LPTX", ValLPTX.ToString)
        DicianaryVars.Add("E", ValE.ToString)
        DicianaryVars.Add("F", ValF.ToString)
        DicianaryVars.Add("A", ValA.ToString)
        DicianaryVars.Add("D", ValD.ToString)
        DicianaryVars.Add("R", ValR.ToString)
        DicianaryVars.Add("LPWT", ValLPWT.ToString)
        DicianaryVars.Add("NTX", ValNTX.ToString)
        DicianaryVars.Add("NWT", ValNWT.ToString)
        DicianaryVars.Add("AF1", AF(1).ToString)
        DicianaryVars.Add("AF2", AF(2).ToString)
        DicianaryVars.Add("AF3", AF(3).ToString)
        DicianaryVars.Add("AF4", AF(4).ToString)
        DicianaryVars.Add("AF5", AF(5).ToString)
        DicianaryVars.Add("AF6", AF(6).ToString)
        DicianaryVars.Add("VDIIND", strIndexA)

        Return DicianaryVars

    End Function

    '----------------------------------------------------------------------------------

    Private Function Vars_RN(ByVal ordercode As IOrderCode) As Dictionary(Of String, String)

        ' Builds the RN variable set, using a key assembled from up to six order-code options.
        Dim i As Integer = 1

        Dim strBR, strG, strANSET13, strRNANART, strANSET11, strANSET12 As String
        Dim sValueB, sValueC, sValueD, sValueE, sValueF, sValueG As Integer
        Dim sValueH, sValueI, sValueJ, sValueK, sValueL, sValueM, sValueN As Integer
        Dim SA71001, SA760 As Integer

        strBR = ordercode.GetPart("01").GetOption("01").CurrentPresentation
        strG = ordercode.GetPart("01").GetOption("00").CurrentPresentation
        ' The null-conditional reads yield Nothing when an option is absent. The key builder below
        ' treats Nothing like an empty presentation.
        strANSET13 = ordercode.GetOptionByReference("01", "03")?.CurrentPresentation
        strRNANART = ordercode.GetOptionByReference("02", "01")?.CurrentPresentation
        strANSET11 = ordercode.GetOptionByReference("03", "01")?.CurrentPresentation
        strANSET12 = ordercode.GetOptionByReference("04", "01")?.CurrentPresentation

        ' Empty parts are dropped along with their separator. For example, BR "40", G "A", no
        ' ANSET13, RNANART "X", ANSET11 "1" and no ANSET12 give "RN40A/X/1". RNANART has no such
        ' check, so a missing value still leaves its "/".
        Dim m_Vdi800 As String = $"RN{IIf(String.IsNullOrEmpty(strBR), String.Empty, $"{strBR}")}{IIf(String.IsNullOrEmpty(strG), String.Empty, $"{strG}")}{IIf(String.IsNullOrEmpty(strANSET13), String.Empty, $"-{strANSET13}")}/{strRNANART}{IIf(String.IsNullOrEmpty(strANSET11), String.Empty, $"/{strANSET11}")}{IIf(String.IsNullOrEmpty(strANSET12), String.Empty, $"/{strANSET12}")}"

        sValueB = V110.V800(m_Vdi800)(eSatzart.SA200)
        sValueC = V110.V800(m_Vdi800)(eSatzart.SA250)
        sValueD = V110.V800(m_Vdi800)(eSatzart.SA260)
        sValueE = V110.V800(m_Vdi800)(eSatzart.SA300)
        sValueF = V110.V800(m_Vdi800)(eSatzart.SA350)
        sValueG = V110.V800(m_Vdi800)(eSatzart.SA360)
        sValueH = V110.V800(m_Vdi800)(eSatzart.SA400)
        sValueI = V110.V800(m_Vdi800)(eSatzart.SA450)
        sValueJ = V110.V800(m_Vdi800)(eSatzart.SA460)
        sValueK = V110.V800(m_Vdi800)(eSatzart.SA500)
        sValueL = V110.V800(m_Vdi800)(eSatzart.SA550)
        sValueM = V110.V800(m_Vdi800)(eSatzart.SA560)
        sValueN = V110.V800(m_Vdi800)(eSatzart.SA700)

        SA71001 = V110.V800(m_Vdi800)(eSatzart.SA71001)
        SA760 = V110.V800(m_Vdi800)(eSatzart.SA760)

        Dim DicianaryVars As Dictionary(Of String, String)
        Dim strIndexA As String = CopyIndexToString(i, sValueB, sValueC, sValueD, sValueE, sValueF, sValueG, sValueH, sValueI, sValueJ, sValueK, sValueL, sValueM, sValueN)
        DicianaryVars = CopyIndexToDic(i, sValueB, sValueC, sValueD, sValueE, sValueF, sValueG, sValueH, sValueI, sValueJ, sValueK, sValueL, sValueM, sValueN)

        Dim j As Integer = i
        Dim AF(6) As String
        Dim ValDN, ValL, ValLWL, ValBWL, ValH, ValT, ValG As Double
        Dim ValDLK, ValA, ValB, ValS, ValLIP, ValLD, ValDA, ValDG, ValLC, ValLP As Double
        Dim ValN, iHundreds, iTens As Integer

        AF(0) = ""
        AF(1) = "E"
        AF(2) = "A"
        AF(3) = "B"
        AF(4) = "A"
        AF(5) = "B"
        AF(6) = "A"

        ' CDbl keeps any fraction of DN here, unlike the CInt reads in the other functions.
        ValDN = CDbl(V110(sValueN).sArray(6))

        Dim ValL1 As Double = CDbl(V110(sValueN).V730(1).sArray(3))
        ' L1 and L2 are the two candidate lengths; the choice between them is made after all
        ' reads.
        Dim ValL2 As Double = CDbl(V110(sValueN).V730(1).sArray(4))

        ValDLK = CDbl(V110(sValueN).V730(1).sArray(5))
        ValB = CDbl(V110(sValueN).V730(1).sArray(6))
        ValS = CDbl(V110(sValueN).V730(1).sArray(7))
        ValN = CInt(V110(sValueN).V730(1).sArray(8))

        ' LD and DA are read only when the order code's text contains "-D"; otherwise they stay 0
        ' and are still written out.
        If ordercode.ToString().Contains("-D") Then
            ValLD = CInt(V110(sValueN).V730(1).sArray(9))
            ValDA = CInt(V110(sValueN).V730(1).sArray(10))
        End If

        ' LWL to G come from the second V730 sub-record, while the values above come from the
        ' first.
        ValLWL = CDbl(V110(sValueN).V730(2).sArray(3))
        ValBWL = CDbl(V110(sValueN).V730(2).sArray(4))
        ValH = CDbl(V110(sValueN).V730(2).sArray(5))
        ValT = CDbl(V110(sValueN).V730(2).sArray(6))
        ValG = CDbl(V110(sValueN).V730(2).sArray(7))

        ' L2 replaces L1 only when the SA350 code is 2.
        ValL = ValL1
        If sValueE = 2 Then ValL = ValL2

        ValA = 50

        ' This override runs after the L2 choice, so SA700 = 1 with SA200 = 2 always yields L =
        ' 332 and A = 40, whatever the SA350 code is.
        Dim isSpecial As Boolean = (sValueN = 1 And sValueB = 2)
        If isSpecial Then ValL = 332
        If isSpecial Then ValA = 40

        ValLIP = 0
        ' LIP is 1 only for SA360 code 3, else 0.
        If sValueF = 3 Then ValLIP = 1

        ' LP uses the final L, so in the special case it is 332 + DN.
        ValLP = ValL + ValDN

        If i = 2 Or i = 3 Then
            AF(2) = "A"
        Else
            ' This decode also allows tens up to 3. For 134: iHundreds 1 leaves 34, iTens 3 leaves
            ' 4, the step is 25, DG = DN + 50 + 11, and LC is 2000. In every branch AF(2) ends as
            ' "A", and hundreds 1 or 2 set AF(4) to "B".
            iHundreds = 0
            If i > 100 Then iHundreds = 1
            If i > 200 Then iHundreds = 2
            i = i - iHundreds * 100

            iTens = 0
            If i > 10 Then iTens = 1
            If i > 20 Then iTens = 2
            If i > 30 Then iTens = 3
            i = i - iTens * 10

            Dim ValStep As Double = 25
            If i > 4 Then ValStep = 50
            If iTens = 1 Then ValStep *= 2

            ValDG = ValDN + ValStep * 2
            If iTens >= 2 Then ValDG += 11

            ValLC = 500
            If i = 2 Or i = 6 Then ValLC = 1000
            If i = 3 Or i = 7 Then ValLC = 1500
            If i = 4 Or i = 8 Then ValLC = 2000

            If iHundreds = 0 Then AF(2) = "A"
            If iHundreds = 1 Then
                AF(2) = "A"
                AF(4) = "B"
            End If
            If iHundreds = 2 Then
                AF(2) = "A"
                AF(4) = "B"
            End If
        End If

        ' Restores i from j after the decode changed it.
        i = j

        '______________________________________________________________________________________________________________
        DicianaryVars.Add("DN", ValDN.ToString)
        DicianaryVars.Add("L", ValL.ToString)
        DicianaryVars.Add("LC", ValLC.ToString)
        DicianaryVars.Add("DG", ValDG.ToString)
        DicianaryVars.Add("DLK", ValDLK.ToString)
        DicianaryVars.Add("A", ValA.ToString)
        DicianaryVars.Add("B", ValB.ToString)
        DicianaryVars.Add("S", ValS.ToString)
        DicianaryVars.Add("LD", ValLD.ToString)
        DicianaryVars.Add("DA", ValDA.ToString)
        DicianaryVars.Add("LIP", ValLIP.ToString)
        DicianaryVars.Add("LWL", ValLWL.ToString)
        DicianaryVars.Add("BWL", ValBWL.ToString)
        DicianaryVars.Add("H", ValH.ToString)
        DicianaryVars.Add("T", ValT.ToString)
        DicianaryVars.Add("G", ValG.ToString)
        DicianaryVars.Add("N", ValN.ToString)
        DicianaryVars.Add("LP", ValLP.ToString)
        DicianaryVars.Add("AF1", AF(1).ToString)
        DicianaryVars.Add("AF2", AF(2).ToString)
        DicianaryVars.Add("AF3", AF(3).ToString)
        DicianaryVars.Add("AF4", AF(4).ToString)
        DicianaryVars.Add("AF5", AF(5).ToString)
        DicianaryVars.Add("AF6", AF(6).ToString)
        DicianaryVars.Add("VDIIND", strIndexA)

        Return DicianaryVars

    End Function

    ''' <summary>
    ''' Builds the VFL variable set keyed directly by the order code's own presentation. The index
    ''' comes from the SA160 code instead of a fixed value.
    ''' </summary>
    Private Function Vars_VFL(ByVal ordercode As IOrderCode) As Dictionary(Of String, String)
        Dim m_i As Integer
        Dim m_Color, m_Color1, m_Color2 As Integer
        Dim m_Vdi800 As String = ordercode.CurrentPresentation

        ' m_i, taken from SA160, is the index passed to both CopyIndexToString and CopyIndexToDic.
        m_i = V110.V800(m_Vdi800)(eSatzart.SA160)
        Dim sValueA As Integer = V110.V800(m_Vdi800)(eSatzart.SA200)
        Dim sValueB As Integer = V110.V800(m_Vdi800)(eSatzart.SA250)
        Dim sValueC As Integer = V110.V800(m_Vdi800)(eSatzart.SA260)
        Dim sValueD As Integer = V110.V800(m_Vdi800)(eSatzart.SA300)
        Dim sValueE As Integer = V110.V800(m_Vdi800)(eSatzart.SA350)
        Dim sValueF As Integer = V110.V800(m_Vdi800)(eSatzart.SA360)
        Dim sValueG As Integer = V110.V800(m_Vdi800)(eSatzart.SA400)
        Dim sValueH As Integer = V110.V800(m_Vdi800)(eSatzart.SA450)
        Dim sValueI As Integer = V110.V800(m_Vdi800)(eSatzart.SA460)
        Dim sValueJ As Integer = V110.V800(m_Vdi800)(eSatzart.SA500)
        Dim sValueK As Integer = V110.V800(m_Vdi800)(eSatzart.SA550)
        Dim sValueL As Integer = V110.V800(m_Vdi800)(eSatzart.SA560)
        Dim sValueM As Integer = V110.V800(m_Vdi800)(eSatzart.SA700)
        Dim sValueN As Integer = V110.V800(m_Vdi800)(eSatzart.SA71001)
        Dim sValueO As Integer = V110.V800(m_Vdi800)(eSatzart.SA760)

        Dim DicianaryVars As Dictionary(Of String, String)
        Dim strIndexA As String = CopyIndexToString(m_i, sValueA, sValueB, sValueC, sValueD, sValueE, sValueF, sValueG, sValueH, sValueI, sValueJ, sValueK, sValueL, sValueM)
        DicianaryVars = CopyIndexToDic(m_i, sValueA, sValueB, sValueC, sValueD, sValueE, sValueF, sValueG, sValueH, sValueI, sValueJ, sValueK, sValueL, sValueM)

        Dim ValDN, ValLength, ValH As Double

        ' Here sValueM holds the SA700 code, so it selects the record. The three values are
        ' rounded half to even by CInt.
        ValDN = CInt(V110(sValueM).sArray(6))
        ValLength = CInt(V110(sValueM).V730(1).sArray(3))
        ValH = CInt(V110(sValueM).V730(1).sArray(4))

        DicianaryVars.Add("DN", ValDN.ToString)
        ' Key DA receives position 3 of the first V730 sub-record, and key L receives position 4.
        DicianaryVars.Add("DA", ValLength.ToString)
        DicianaryVars.Add("L", ValH.ToString)
        DicianaryVars.Add("FARBE", m_Color.ToString)
        DicianaryVars.Add("FARBE1", m_Color1.ToString)
        DicianaryVars.Add("FARBE2", m_Color2.ToString)
        DicianaryVars.Add("VDIIND", strIndexA)

        Return DicianaryVars

    End Function

    ''' <summary>
    ''' Builds the TVRK variable set for a key supplied by the caller. It returns Nothing when no
    ''' V800 entry has that key, so callers must check for Nothing before use.
    ''' </summary>
    Private Function Vars_TVRK(ByVal ordercode As IOrderCode, ByVal vdi800 As String) As Dictionary(Of String, String)

        Dim i As Integer = 1
        Dim strIndexA As String
        Dim oVDI800 As VDI100.VDI800 = Nothing

        Dim sValueA As Integer
        Dim sValueB As Integer
        Dim sValueC As Integer
        Dim sValueD As Integer
        Dim sValueE As Integer
        Dim sValueF As Integer
        Dim sValueG As Integer
        Dim sValueH As Integer
        Dim sValueI As Integer
        Dim sValueJ As Integer
        Dim sValueK As Integer
        Dim sValueL As Integer
        Dim sValueM As Integer
        Dim sValueN As Integer
        Dim sValueO As Integer

        Dim DicianaryVars As Dictionary(Of String, String)

        ' Any checks the whole collection and First returns the first match, so with duplicate
        ' keys the earliest entry wins.
        If V110.V800.Any(Function(item) item.Key = vdi800) Then
            oVDI800 = V110.V800.First(Function(item) item.Key = vdi800)
        Else
            Return Nothing
        End If

        sValueA = oVDI800(eSatzart.SA200)
        sValueB = oVDI800(eSatzart.SA250)
        sValueC = oVDI800(eSatzart.SA260)
        sValueD = oVDI800(eSatzart.SA300)
        sValueE = oVDI800(eSatzart.SA350)
        sValueF = oVDI800(eSatzart.SA360)
        sValueG = oVDI800(eSatzart.SA400)
        sValueH = oVDI800(eSatzart.SA450)
        sValueI = oVDI800(eSatzart.SA460)
        sValueJ = oVDI800(eSatzart.SA500)
        sValueK = oVDI800(eSatzart.SA550)
        sValueL = oVDI800(eSatzart.SA560)
        sValueM = oVDI800(eSatzart.SA700)
        sValueN = oVDI800(eSatzart.SA71001)
        sValueO = oVDI800(eSatzart.SA760)

        strIndexA = CopyIndexToString(i, sValueA, sValueB, sValueC, sValueD, sValueE, sValueF, sValueG, sValueH, sValueI, sValueJ, sValueK, sValueL, sValueM)
        DicianaryVars = CopyIndexToDic(i, sValueA, sValueB, sValueC, sValueD, sValueE, sValueF, sValueG, sValueH, sValueI, sValueJ, sValueK, sValueL, sValueM)


        Dim ValA, ValB, ValC, ValD, ValE, ValG, ValK, ValM As Double
        Dim ValI As Integer

        Dim z As Integer = 1


        ValA = CDbl(V110(sValueM).sArray(6))
        ValB = 394

        ValK = 0

        ' DLK, DF, S and N are read only when the SA300 code is 2, which also raises L from 394 to
        ' 400; otherwise they stay 0.
        If sValueD = 2 Then
            ValB = 400
            ValC = CDbl(V110(sValueM).V730(1).sArray(4))
            ValD = CDbl(V110(sValueM).V730(1).sArray(5))
            ValE = CDbl(V110(sValueM).V730(1).sArray(6))
            ValI = CInt(V110(sValueM).V730(1).sArray(7))
        End If

        ' DN above 300 adds 200 to L, giving 594 or 600. For example, DN = 350 with SA300 = 2
        ' gives L = 600 and LP = 600 + 350 = 950.
        If ValA > 300 Then ValB += 200

        ' z is 1, so LP is L + DN.
        ValM = ValB + (ValA * z)

        ' For i of 2 or more, DG comes from position 3 of the sub-record and LC is 500, 1000 for 3
        ' and 1500 for 4; any index above 4 keeps 500.
        If i > 1 Then
            ValG = CDbl(V110(sValueM).V730(1).sArray(3))
            ValK = 500
            If i = 3 Then ValK = 1000
            If i = 4 Then ValK = 1500
        End If

        '______________________________________________________________________________________________________________
        DicianaryVars.Add("DN", ValA.ToString)
        DicianaryVars.Add("L", ValB.ToString)
        DicianaryVars.Add("DLK", ValC.ToString)
        DicianaryVars.Add("DF", ValD.ToString)
        DicianaryVars.Add("S", ValE.ToString)
        DicianaryVars.Add("N", ValI.ToString)
        DicianaryVars.Add("LC", ValK.ToString)
        DicianaryVars.Add("DG", ValG.ToString)
        DicianaryVars.Add("LP", ValM.ToString)
        DicianaryVars.Add("VDIIND", strIndexA)

        Return DicianaryVars

    End Function

    ''' <summary>
    ''' Builds the TVLK variable set for a caller-supplied key. It has no +200 length step and adds
    ''' the STK value.
    ''' </summary>
    Private Function Vars_TVLK(ByVal ordercode As IOrderCode, ByVal vdi800 As String) As Dictionary(Of String, String)

        ' Temporäre Maßnahme um neue Satzart 250 D08 -> D10 umzustellen
        If vdi800.StartsWith("TVLK/250-D08") Then
            ' The first 12 characters equal "TVLK/250-D08" here, and Replace swaps every
            ' occurrence of that text, so "TVLK/250-D08/X" becomes "TVLK/250-D10/X".
            vdi800 = vdi800.Replace(vdi800.Substring(0, 12), "TVLK/250-D10")
        End If

        Dim i As Integer = 1
        Dim strIndexA As String

        Dim sValueA As Integer
        Dim sValueB As Integer
        Dim sValueC As Integer
        Dim sValueD As Integer
        Dim sValueE As Integer
        Dim sValueF As Integer
        Dim sValueG As Integer
        Dim sValueH As Integer
        Dim sValueI As Integer
        Dim sValueJ As Integer
        Dim sValueK As Integer
        Dim sValueL As Integer
        Dim sValueM As Integer
        Dim sValueN As Integer
        Dim sValueO As Integer

        Dim DicianaryVars As Dictionary(Of String, String)

        sValueA = V110.V800(vdi800)(eSatzart.SA200)
        sValueB = V110.V800(vdi800)(eSatzart.SA250)
        sValueC = V110.V800(vdi800)(eSatzart.SA260)
        sValueD = V110.V800(vdi800)(eSatzart.SA300)
        sValueE = V110.V800(vdi800)(eSatzart.SA350)
        sValueF = V110.V800(vdi800)(eSatzart.SA360)
        sValueG = V110.V800(vdi800)(eSatzart.SA400)
        sValueH = V110.V800(vdi800)(eSatzart.SA450)
        sValueI = V110.V800(vdi800)(eSatzart.SA460)
        sValueJ = V110.V800(vdi800)(eSatzart.SA500)
        sValueK = V110.V800(vdi800)(eSatzart.SA550)
        sValueL = V110.V800(vdi800)(eSatzart.SA560)
        sValueM = V110.V800(vdi800)(eSatzart.SA700)
        sValueN = V110.V800(vdi800)(eSatzart.SA71001)
        sValueO = V110.V800(vdi800)(eSatzart.SA760)

        strIndexA = CopyIndexToString(i, sValueA, sValueB, sValueC, sValueD, sValueE, sValueF, sValueG, sValueH, sValueI, sValueJ, sValueK, sValueL, sValueM)
        DicianaryVars = CopyIndexToDic(i, sValueA, sValueB, sValueC, sValueD, sValueE, sValueF, sValueG, sValueH, sValueI, sValueJ, sValueK, sValueL, sValueM)


        Dim ValA, ValB, ValC, ValD, ValE, ValK, ValL As Double
        Dim ValM, ValG As Double
        Dim ValI As Integer

        Dim z As Integer = 1


        ValA = CDbl(V110(sValueM).sArray(6))
        ValB = 392


        ValK = 0
        ValL = 0
        ' STK is 100 for SA400 codes 2 or 4, 160 for 3 or 5, and 0 for any other code.
        If sValueG = 2 Or sValueG = 4 Then ValL = 100
        If sValueG = 3 Or sValueG = 5 Then ValL = 160

        If sValueD = 2 Then
            ValB = 400
            ValC = CDbl(V110(sValueM).V730(1).sArray(4))
            ValD = CDbl(V110(sValueM).V730(1).sArray(5))
            ValE = CDbl(V110(sValueM).V730(1).sArray(6))
            ValI = CInt(V110(sValueM).V730(1).sArray(7))
        End If

        ' Without an SA300 code of 2, DN = 200 gives LP = 392 + 200 = 592; with it, L is 400 and
        ' LP is 600.
        ValM = ValB + (ValA * z)

        ' For i of 2 or more, DG and LC follow the same rule as in the TVRK function.
        If i > 1 Then
            ValG = CDbl(V110(sValueM).V730(1).sArray(3))
            ValK = 500
            If i = 3 Then ValK = 1000
            If i = 4 Then ValK = 1500
        End If

        '______________________________________________________________________________________________________________
        DicianaryVars.Add("DN", ValA.ToString)
        DicianaryVars.Add("L", ValB.ToString)
        DicianaryVars.Add("STK", ValL.ToString)
        DicianaryVars.Add("DLK", ValC.ToString)
        DicianaryVars.Add("DF", ValD.ToString)
        DicianaryVars.Add("S", ValE.ToString)
        DicianaryVars.Add("LC", ValK.ToString)
        DicianaryVars.Add("DG", ValG.ToString)
        DicianaryVars.Add("LP", ValM.ToString)
        DicianaryVars.Add("N", ValI.ToString)
        DicianaryVars.Add("VDIIND", strIndexA)

        Return DicianaryVars

    End Function

#End Region

End Class
