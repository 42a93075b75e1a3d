' Turns one vdi800 key into a dictionary of named string values for several product families, with
' one private function per family in this part of the VDI_Part35 class. Each function looks up
' record indices in the table V110.V800(vdi800) by eSatzart member. It builds the VDIIND text and,
' in most functions, a starting dictionary from those indices, then reads dimensions from the
' record chosen by the SA700 index and adds them with fixed defaults or option-driven rules. The
' functions keep no state of their own and only read the inherited V110 data, so the indices must
' be read before any lookup that uses sa700. Every value goes through ToString, so decimal numbers
' follow the current culture's format.
Option Explicit On
Option Strict Off

Imports CYSADEX
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Interfaces.ProductGroupServices
Imports System.Collections.Generic

Partial Public Class VDI_Part35 : Inherits VDI

#Region "V Px x6x Vdi100vm"
    ''' <summary>
    ''' Gathers the TVM values. The fourteen indices from SA100 to SA700 feed CopyIndexToString and
    ''' CopyIndexToDic, and thirteen Double dimensions are then read through VdiRWert from the
    ''' record selected by sa700. FARBE1 carries the SA100 index itself, and LIP is 1 only when the
    ''' SA250 index is 2.
    ''' </summary>
    Private Function Vars_TVM(ByVal ordercode As IOrderCode, vdi800 As String) As Dictionary(Of String, String)
        Dim VariableList As Dictionary(Of String, String)

        Dim sa100, sa200, sa250, sa260, sa300, sa350, sa360 As Integer
        Dim sa400, sa450, sa460, sa500, sa550, sa560, sa700, sa710, sa760 As Integer
        Dim VdiIndex As String

        Dim DN As Double
        Dim FARBE As Integer
        Dim L As Double
        Dim B3 As Double
        Dim H3 As Double
        Dim L1 As Double
        Dim B As Double
        Dim H As Double
        Dim A As Double
        Dim A1 As Double
        Dim C As Double
        Dim C1 As Double
        Dim H1 As Double
        Dim B1 As Double
        Dim LIP As Double

        ' Each index is taken from the table that V110.V800 returns for the vdi800 key, using the
        ' eSatzart member as the key.
        sa100 = V110.V800(vdi800)(VDI100.eSatzart.SA100)
        sa200 = V110.V800(vdi800)(VDI100.eSatzart.SA200)
        sa250 = V110.V800(vdi800)(VDI100.eSatzart.SA250)
        sa260 = V110.V800(vdi800)(VDI100.eSatzart.SA260)
        sa300 = V110.V800(vdi800)(VDI100.eSatzart.SA300)
        sa350 = V110.V800(vdi800)(VDI100.eSatzart.SA350)
        sa360 = V110.V800(vdi800)(VDI100.eSatzart.SA360)
        sa400 = V110.V800(vdi800)(VDI100.eSatzart.SA400)
        sa450 = V110.V800(vdi800)(VDI100.eSatzart.SA450)
        sa460 = V110.V800(vdi800)(VDI100.eSatzart.SA460)
        sa500 = V110.V800(vdi800)(VDI100.eSatzart.SA500)
        sa550 = V110.V800(vdi800)(VDI100.eSatzart.SA550)
        sa560 = V110.V800(vdi800)(VDI100.eSatzart.SA560)
        sa700 = V110.V800(vdi800)(VDI100.eSatzart.SA700)
        sa710 = V110.V800(vdi800)(VDI100.eSatzart.SA71001)
        sa760 = V110.V800(vdi800)(VDI100.eSatzart.SA760)

        VdiIndex = CopyIndexToString(sa100, sa200, sa250, sa260, sa300, sa350, sa360, sa400, sa450, sa460, sa500, sa550, sa560, sa700)
        ' Both helpers receive the same fourteen indices in the same order. Dictionary.Add throws
        ' ArgumentException on a key that is already present, so the keys added below must not
        ' clash with any key CopyIndexToDic has created.
        VariableList = CopyIndexToDic(sa100, sa200, sa250, sa260, sa300, sa350, sa360, sa400, sa450, sa460, sa500, sa550, sa560, sa700)

        ' DN uses the three-argument VdiRWert form with field 7. The other dimensions use the form
        ' that also passes "730" and 1, with field numbers rising from 4 for L to 15 for B1.
        DN = VdiRWert("700", sa700, 7)
        L = VdiRWert("700", sa700, "730", 1, 4)
        B3 = VdiRWert("700", sa700, "730", 1, 5)
        H3 = VdiRWert("700", sa700, "730", 1, 6)
        L1 = VdiRWert("700", sa700, "730", 1, 7)
        B = VdiRWert("700", sa700, "730", 1, 8)
        H = VdiRWert("700", sa700, "730", 1, 9)
        A = VdiRWert("700", sa700, "730", 1, 10)
        A1 = VdiRWert("700", sa700, "730", 1, 11)
        C = VdiRWert("700", sa700, "730", 1, 12)
        C1 = VdiRWert("700", sa700, "730", 1, 13)
        H1 = VdiRWert("700", sa700, "730", 1, 14)
        B1 = VdiRWert("700", sa700, "730", 1, 15)


        ' FARBE copies the SA100 index unchanged; no range is enforced here.
        FARBE = sa100

        LIP = 0.0
        ' An SA250 index of 2 gives LIP = 1.0, whose ToString is "1". Any other index leaves "0".
        If sa250 = 2 Then LIP = 1.0

        VariableList.Add("D", DN.ToString)
        VariableList.Add("L", L.ToString)
        VariableList.Add("B3", B3.ToString)
        VariableList.Add("H3", H3.ToString)
        VariableList.Add("L1", L1.ToString)
        VariableList.Add("B", B.ToString)
        VariableList.Add("H", H.ToString)
        VariableList.Add("A", A.ToString)
        VariableList.Add("A1", A1.ToString)
        VariableList.Add("C", C.ToString)
        VariableList.Add("C1", C1.ToString)
        VariableList.Add("H1", H1.ToString)
        VariableList.Add("B1", B1.ToString)
        VariableList.Add("LIP", LIP.ToString)


        VariableList.Add("FARBE1", FARBE.ToString)

        VariableList.Add("VDIIND", VdiIndex)

        Return VariableList
    End Function

#End Region

#Region "V Px x2x Vdi100ea"
    ''' <summary>
    ''' Produces the EN values. sa100 is fixed to 1 rather than read, and the other indices come
    ''' from the V800 table. The dimensions are read directly from the sArray fields of the sa700
    ''' record and of its first V730 entry, alongside several fixed constants and two derived
    ''' counts.
    ''' </summary>
    Private Function Vars_EN(ByVal ordercode As IOrderCode, vdi800 As String) As Dictionary(Of String, String)
        Dim VariableList As Dictionary(Of String, String)

        Dim sa100, sa200, sa250, sa260, sa300, sa350, sa360 As Integer
        Dim sa400, sa450, sa460, sa500, sa550, sa560, sa700, sa710, sa760 As Integer
        Dim VdiIndex As String

        Dim AF1 As String
        Dim AF2 As String
        Dim AF3 As String
        Dim AF4 As String
        Dim AF5 As String
        Dim AF6 As String
        Dim FARBE As Integer

        Dim L As Double
        Dim B As Double
        Dim H As Double
        Dim H2 As Double
        Dim WS As Double
        Dim LTX As Double
        Dim S As Double
        Dim RB As Double
        Dim RD As Double
        Dim LPTX As Double
        Dim LWT As Double
        Dim E As Double
        Dim F As Double
        Dim A As Double
        Dim D As Double
        Dim R As Double
        Dim LPTW As Double
        Dim NTX As Integer
        Dim NWT As Integer

        sa100 = 1

        sa200 = V110.V800(vdi800)(VDI100.eSatzart.SA200)
        sa250 = V110.V800(vdi800)(VDI100.eSatzart.SA250)
        sa260 = V110.V800(vdi800)(VDI100.eSatzart.SA260)
        sa300 = V110.V800(vdi800)(VDI100.eSatzart.SA300)
        sa350 = V110.V800(vdi800)(VDI100.eSatzart.SA350)
        sa360 = V110.V800(vdi800)(VDI100.eSatzart.SA360)
        sa400 = V110.V800(vdi800)(VDI100.eSatzart.SA400)
        sa450 = V110.V800(vdi800)(VDI100.eSatzart.SA450)
        sa460 = V110.V800(vdi800)(VDI100.eSatzart.SA460)
        sa500 = V110.V800(vdi800)(VDI100.eSatzart.SA500)
        sa550 = V110.V800(vdi800)(VDI100.eSatzart.SA550)
        sa560 = V110.V800(vdi800)(VDI100.eSatzart.SA560)
        sa700 = V110.V800(vdi800)(VDI100.eSatzart.SA700)
        sa710 = V110.V800(vdi800)(VDI100.eSatzart.SA71001)
        sa760 = V110.V800(vdi800)(VDI100.eSatzart.SA760)

        VdiIndex = CopyIndexToString(sa100, sa200, sa250, sa260, sa300, sa350, sa360, sa400, sa450, sa460, sa500, sa550, sa560, sa700)
        VariableList = CopyIndexToDic(sa100, sa200, sa250, sa260, sa300, sa350, sa360, sa400, sa450, sa460, sa500, sa550, sa560, sa700)


        'SA 700
        B = CInt(V110(sa700).sArray(3))
        ' CInt rounds to the nearest integer, with halves going to even, and throws
        ' InvalidCastException on non-numeric text. These dimensions are therefore whole numbers
        ' even though they are held as Double.
        H = CInt(V110(sa700).sArray(4))
        L = CInt(V110(sa700).sArray(5))
        ' H2, LPTX and R come from fields 3 to 5 of the first V730 entry of the sa700 record. B, H
        ' and L come from the record's own sArray.
        H2 = CInt(V110(sa700).V730(1).sArray(3))
        FARBE = 1
        ' FARBE is 4 when the SA250 index is 2 and 1 otherwise. It reaches the output as FARBE1.
        If sa250 = 2 Then FARBE = 4
        WS = 1.0
        ' LTX, A, F, S, RD and E are fixed constants and are not read from any record.
        LTX = 1500
        A = 38
        F = 1.0
        S = 50
        ' NTX is an Integer, so B / 100 is rounded on assignment. B = 250 gives 2.5, which becomes
        ' the even 2, while B = 350 gives 3.5, which becomes 4.
        NTX = B / 100
        LPTX = CInt(V110(sa700).V730(1).sArray(4))
        ' LWT and RB each add 2 * 17 = 34, to B and to L respectively. With B = 400 and L = 1000
        ' they are 434 and 1034.
        LWT = B + (2 * 17)
        RB = L + (2 * 17)
        RD = 38
        E = 13
        R = CInt(V110(sa700).V730(1).sArray(5))
        ' NWT is also rounded on assignment. With L = 1000, (1000 - 28.713) / 42.426 is about
        ' 22.89, which is stored as 23.
        NWT = ((L - 28.713) / 42.426)
        AF1 = "E"
        AF2 = "A"
        AF3 = "B"
        AF4 = "A"
        AF5 = "B"
        AF6 = "A"
        ' The branches for sa100 values 2, 3 and 4 set LPTW to H2 plus the mean of RB and LWT; for
        ' example, H2 = 100, RB = 1034 and LWT = 434 give 834. They also clear the AF letters and
        ' set the variant's positions to B. Value 4 additionally rebuilds LPTX from LPTW.
        If sa100 = 2 Then
            LPTW = H2 + ((RB + LWT) / 2.0)
            AF1 = ""
            AF2 = "B"
            AF3 = ""
            AF4 = ""
            AF5 = ""
            AF6 = ""
        End If
        If (sa100 = 3) Then
            LPTW = H2 + ((RB + LWT) / 2.0)
            AF1 = ""
            AF2 = ""
            AF3 = "B"
            AF4 = ""
            AF5 = ""
            AF6 = ""
        End If
        If (sa100 = 4) Then
            LPTW = H2 + ((RB + LWT) / 2.0)
            LPTX = LPTW + CInt(V110(sa700).V730(1).sArray(4)) + ((RB + LWT) / 2.0)
            AF1 = ""
            AF2 = "B"
            AF3 = ""
            AF4 = "B"
            AF5 = ""
            AF6 = ""
        End If

        VariableList.Add("H", L.ToString)
        VariableList.Add("L", H2.ToString)
        VariableList.Add("B", B.ToString)
        VariableList.Add("H2", H2.ToString)
        VariableList.Add("WS", WS.ToString)
        VariableList.Add("LTX", LTX.ToString)
        VariableList.Add("S", S.ToString)
        VariableList.Add("RB", RB.ToString)
        VariableList.Add("RD", RD.ToString)
        VariableList.Add("LPTX", LPTX.ToString)
        VariableList.Add("LWT", LWT.ToString)
        VariableList.Add("E", E.ToString)
        VariableList.Add("F", F.ToString)
        VariableList.Add("A", A.ToString)
        VariableList.Add("D", D.ToString)
        VariableList.Add("R", R.ToString)
        VariableList.Add("LPTW", LPTW.ToString)

        ' Empty AF letters are still added as empty strings, so all six AF keys are always present
        ' in the result.
        VariableList.Add("AF1", AF1.ToString)
        VariableList.Add("AF2", AF2.ToString)
        VariableList.Add("AF3", AF3.ToString)
        VariableList.Add("AF4", AF4.ToString)
        VariableList.Add("AF5", AF5.ToString)
        VariableList.Add("AF6", AF6.ToString)
        VariableList.Add("NTX", NTX.ToString)
        VariableList.Add("NWT", NWT.ToString)

        VariableList.Add("FARBE1", FARBE.ToString)

        VariableList.Add("VDIIND", VdiIndex)

        Return VariableList
    End Function
#End Region

#Region "VFC Px x1 x3 10 15 vdi100va_vfc"
    ''' <summary>
    ''' Builds the VFC values. The SA100 index goes to the index helpers and is also decoded into a
    ''' hundreds digit p1, a tens digit m1 and a remainder k. These choose the lengths LC, DG and
    ''' LPC and decide which AF letters become B. An SA100 index of 3 or less keeps the defaults
    ''' apart from AF(2), and the SA71001 index is added as I71001.
    ''' </summary>
    Private Function Vars_VFC(ByVal ordercode As IOrderCode, vdi800 As String) As Dictionary(Of String, String)
        Dim VariableList As Dictionary(Of String, String)
        Dim k As Integer

        Dim sa100, sa200, sa250, sa260, sa300, sa350, sa360 As Integer
        Dim sa400, sa450, sa460, sa500, sa550, sa560, sa700, sa760 As Integer
        Dim VdiIndex As String

        Dim FARBE As Integer
        Dim FARBE1 As Integer
        Dim FARBE2 As Integer
        Dim sa71001 As Integer


        sa100 = V110.V800(vdi800)(VDI100.eSatzart.SA100)
        sa200 = V110.V800(vdi800)(VDI100.eSatzart.SA200)
        sa250 = V110.V800(vdi800)(VDI100.eSatzart.SA250)
        sa260 = V110.V800(vdi800)(VDI100.eSatzart.SA260)
        sa300 = V110.V800(vdi800)(VDI100.eSatzart.SA300)
        sa350 = V110.V800(vdi800)(VDI100.eSatzart.SA350)
        sa360 = V110.V800(vdi800)(VDI100.eSatzart.SA360)
        sa400 = V110.V800(vdi800)(VDI100.eSatzart.SA400)
        sa450 = V110.V800(vdi800)(VDI100.eSatzart.SA450)
        sa460 = V110.V800(vdi800)(VDI100.eSatzart.SA460)
        sa500 = V110.V800(vdi800)(VDI100.eSatzart.SA500)
        sa550 = V110.V800(vdi800)(VDI100.eSatzart.SA550)
        sa560 = V110.V800(vdi800)(VDI100.eSatzart.SA560)
        sa700 = V110.V800(vdi800)(VDI100.eSatzart.SA700)
        sa71001 = V110.V800(vdi800)(VDI100.eSatzart.SA71001)
        sa760 = V110.V800(vdi800)(VDI100.eSatzart.SA760)


        VdiIndex = CopyIndexToString(sa100, sa200, sa250, sa260, sa300, sa350, sa360, sa400, sa450, sa460, sa500, sa550, sa560, sa700)
        VariableList = CopyIndexToDic(sa100, sa200, sa250, sa260, sa300, sa350, sa360, sa400, sa450, sa460, sa500, sa550, sa560, sa700)

        ' k starts as the raw SA100 index. The Case Else branch overwrites it with what is left
        ' after the hundreds and tens are removed.
        k = sa100

        '-------- Berechner ---------------------------------------------
        Dim AF(6) As String
        ' Only some Mase slots are set. Unset slots stay 0.0, so LC and DG come out as 0 unless
        ' the Case Else branch runs.
        Dim Mase(9) As Double
        Dim Motorbreite As Double
        Dim MotorDurchmesser As Double
        Dim Motorabstand As Double
        Dim Einschraubtiefe As Double

        ' AF(0) is never added to the output. Slots 1 to 6 map to keys AF1 to AF6.
        AF(0) = ""
        AF(1) = "E"
        AF(2) = "A"
        AF(3) = "B"
        AF(4) = "A"
        AF(5) = "B"
        AF(6) = "A"
        ' Mase(3) feeds DN and every derived length below. MotorDurchmesser alone uses CDbl and
        ' keeps its fractions, while the other fields are rounded by CInt.
        Mase(3) = CInt(V110(sa700).sArray(6))
        Einschraubtiefe = CInt(V110(sa700).V730(1).sArray(4))
        MotorDurchmesser = CDbl(V110(sa700).V730(1).sArray(5))
        Motorbreite = CInt(V110(sa700).V730(1).sArray(6))
        Motorabstand = CInt(V110(sa700).V730(1).sArray(7))

        ' k4
        Mase(7) = 1
        ' k8
        Mase(8) = 232 + Mase(3)

        ' LPC defaults to LP, which is 232 plus Mase(3), and changes only for hundreds digits 1
        ' and 2. For example, Mase(3) = 80 gives LP = 312.
        Mase(9) = Mase(8)

        ' SA100 indices of 1 or less skip all decoding, and 2 or 3 only switch AF(2) to B. Any
        ' index of 4 or more goes through the digit decoding, so 4 gives p1 = 0, k = 4, LC = 2000
        ' and DG = Mase(3) + 50.
        If sa100 > 1 Then
            Select Case sa100
                Case 2, 3
                    AF(2) = "B"
                Case Else
                    Dim p1 As Integer
                    p1 = 0
                    ' The thresholds are strict, so exact multiples fall into the lower group. An
                    ' index of 200 gives p1 = 1 and k = 100, and any index above 200, even above
                    ' 299, gets p1 = 2.
                    If sa100 > 100 Then p1 = 1
                    If sa100 > 200 Then p1 = 2
                    k = sa100 - (p1 * 100)
                    Dim m1 As Integer
                    m1 = 0
                    ' Tens are decoded the same way and capped at 3. An index of 116 gives p1 = 1,
                    ' then k = 16, m1 = 1 and finally k = 6, while 120 leaves m1 = 1 and k = 10.
                    If k > 10 Then m1 = 1
                    If k > 20 Then m1 = 2
                    If k > 30 Then m1 = 3
                    k = k - (m1 * 10)

                    Dim p8 As Integer
                    p8 = 25
                    ' p8 is 25 when k is 4 or less and 50 above that, and it is doubled when m1 is
                    ' 1. So k = 6 with m1 = 1 gives p8 = 100.
                    If k > 4 Then p8 = 50
                    If m1 = 1 Then p8 = p8 * 2

                    ' k4
                    Mase(4) = Mase(3) + p8 * 2

                    ' DG is Mase(3) plus twice p8, plus 11 more when m1 is 2 or 3. With Mase(3) =
                    ' 80, p8 = 100 gives 280, and p8 = 50 with m1 = 2 gives 191.
                    If (m1 >= 2) Then Mase(4) = Mase(4) + 11

                    ' LC is 500 by default and becomes 1000, 1500 or 2000 for k of 2 or 6, 3 or 7,
                    ' and 4 or 8. Any other remainder, such as 1, 5 or 10, keeps 500.
                    Mase(1) = 500
                    If (k = 2) Or (k = 6) Then Mase(1) = 1000
                    If (k = 3) Or (k = 7) Then Mase(1) = 1500
                    If (k = 4) Or (k = 8) Then Mase(1) = 2000

                    If (p1 = 0) Then AF(2) = "B"

                    ' For p1 = 1, LPC adds a fixed 375 and Mase(3) a second time; p1 = 2 adds
                    ' Motorbreite instead of 375. With Mase(3) = 80 and p1 = 1, LPC = 232 + 80 +
                    ' 375 + 80 = 767. Both digits also set AF(2) and AF(4) to B.
                    If (p1 = 1) Then
                        Mase(9) = 232 + Mase(3) + 375 + Mase(3)
                        AF(2) = "B"
                        AF(4) = "B"
                    End If
                    If (p1 = 2) Then
                        Mase(9) = 232 + Mase(3) + Motorbreite + Mase(3)
                        AF(2) = "B"
                        AF(4) = "B"
                    End If
            End Select
        End If

        k = sa100

        ' The keys take the Mase slots as follows: DN from slot 3, LC from 1, DG from 4, LPC from
        ' 9, LP from 8 and LIP from 7. G is always the literal 40.
        VariableList.Add("DN", Mase(3).ToString)
        VariableList.Add("LC", Mase(1).ToString)
        VariableList.Add("DG", Mase(4).ToString)
        VariableList.Add("LPC", Mase(9).ToString)


        VariableList.Add("LWL", Motorbreite.ToString)
        VariableList.Add("BWL", MotorDurchmesser.ToString)
        VariableList.Add("H", Motorabstand.ToString)
        VariableList.Add("T", Einschraubtiefe.ToString)
        VariableList.Add("G", "40")
        VariableList.Add("LP", Mase(8).ToString)
        VariableList.Add("LIP", Mase(7).ToString)

        VariableList.Add("AF1", AF(1).ToString)
        VariableList.Add("AF2", AF(2).ToString)
        VariableList.Add("AF3", AF(3).ToString)
        VariableList.Add("AF4", AF(4).ToString)
        VariableList.Add("AF5", AF(5).ToString)
        VariableList.Add("AF6", AF(6).ToString)

        ' FARBE, FARBE1 and FARBE2 are always 1 here, whatever the indices are.
        FARBE = 1
        FARBE1 = 1
        FARBE2 = 1

        VariableList.Add("FARBE", FARBE.ToString)
        VariableList.Add("FARBE1", FARBE1.ToString)
        VariableList.Add("FARBE2", FARBE2.ToString)

        VariableList.Add("VDIIND", VdiIndex)

        ' Of the functions here, only this one adds the SA71001 index, under key I71001.
        VariableList.Add("I71001", sa71001.ToString)

        Return VariableList
    End Function
#End Region

#Region "VFR Px x1 x6 vdi100va_vfr"
    ''' <summary>
    ''' Produces the smallest set of values. The first index comes from the SA160 entry instead of
    ''' SA100, and DN is read through VdiRWert field 7. The three FARBE keys are fixed at 1.
    ''' </summary>
    Private Function Vars_VFR(ByVal ordercode As IOrderCode, vdi800 As String) As Dictionary(Of String, String)
        Dim VariableList As Dictionary(Of String, String)

        Dim sa100, sa200, sa250, sa260, sa300, sa350, sa360 As Integer
        Dim sa400, sa450, sa460, sa500, sa550, sa560, sa700, sa710, sa760 As Integer
        Dim VdiIndex As String

        Dim DN As Double
        Dim FARBE As Integer
        Dim FARBE1 As Integer
        Dim FARBE2 As Integer


        ' sa100 here holds the SA160 index, so the first position of VDIIND and of the dictionary
        ' reflects SA160.
        sa100 = V110.V800(vdi800)(VDI100.eSatzart.SA160)

        sa200 = V110.V800(vdi800)(VDI100.eSatzart.SA200)
        sa250 = V110.V800(vdi800)(VDI100.eSatzart.SA250)
        sa260 = V110.V800(vdi800)(VDI100.eSatzart.SA260)
        sa300 = V110.V800(vdi800)(VDI100.eSatzart.SA300)
        sa350 = V110.V800(vdi800)(VDI100.eSatzart.SA350)
        sa360 = V110.V800(vdi800)(VDI100.eSatzart.SA360)
        sa400 = V110.V800(vdi800)(VDI100.eSatzart.SA400)
        sa450 = V110.V800(vdi800)(VDI100.eSatzart.SA450)
        sa460 = V110.V800(vdi800)(VDI100.eSatzart.SA460)
        sa500 = V110.V800(vdi800)(VDI100.eSatzart.SA500)
        sa550 = V110.V800(vdi800)(VDI100.eSatzart.SA550)
        sa560 = V110.V800(vdi800)(VDI100.eSatzart.SA560)
        sa700 = V110.V800(vdi800)(VDI100.eSatzart.SA700)
        sa710 = V110.V800(vdi800)(VDI100.eSatzart.SA71001)
        sa760 = V110.V800(vdi800)(VDI100.eSatzart.SA760)

        VdiIndex = CopyIndexToString(sa100, sa200, sa250, sa260, sa300, sa350, sa360, sa400, sa450, sa460, sa500, sa550, sa560, sa700)
        VariableList = CopyIndexToDic(sa100, sa200, sa250, sa260, sa300, sa350, sa360, sa400, sa450, sa460, sa500, sa550, sa560, sa700)

        DN = VdiRWert("700", sa700, 7)

        VariableList.Add("DN", DN.ToString)

        FARBE = 1
        FARBE1 = 1
        FARBE2 = 1

        VariableList.Add("FARBE", FARBE.ToString)
        VariableList.Add("FARBE1", FARBE1.ToString)
        VariableList.Add("FARBE2", FARBE2.ToString)

        VariableList.Add("VDIIND", VdiIndex)

        Return VariableList
    End Function
#End Region

#Region "V Px AKK 1 Addaralik etkin ay kisimlik kaplin"
    ''' <summary>
    ''' Builds the AK values without the shared index helpers. It creates its own dictionary,
    ''' formats its own VDIIND text and adds the raw indices under I-prefixed keys. The lengths LK
    ''' and A depend on the SA200 index and are overridden when the SA460 index is 3 or 4.
    ''' </summary>
    Private Function Vars_AK(ByVal ordercode As IOrderCode, vdi800 As String) As Dictionary(Of String, String)
        ' CopyIndexToDic is not called, so the dictionary starts empty and holds only the keys
        ' added at the end of this function.
        Dim VariableList As New Dictionary(Of String, String)

        Dim sa100, sa200, sa250, sa260, sa300, sa350, sa360 As Integer
        Dim sa400, sa450, sa460, sa500, sa550, sa560, sa700, sa710, sa760 As Integer
        Dim VdiIndex As String
        Dim Umlenkung As Integer
        Dim L As Double
        Dim B As Double
        Dim A As Double
        Dim N As Integer
        Dim LK As Double
        Dim DLK As Double
        Dim LIP As Double
        Dim LTS As Double
        Dim DLTS As Double
        Dim WIN As Double
        Dim S As Double
        Dim C22 As Double
        Dim C23 As Double


        '---------- Daten vom Kunden-------------------------------
        sa100 = V110.V800(vdi800)(VDI100.eSatzart.SA100)

        sa200 = V110.V800(vdi800)(VDI100.eSatzart.SA200)
        sa250 = V110.V800(vdi800)(VDI100.eSatzart.SA250)
        sa260 = V110.V800(vdi800)(VDI100.eSatzart.SA260)
        sa300 = V110.V800(vdi800)(VDI100.eSatzart.SA300)
        sa350 = V110.V800(vdi800)(VDI100.eSatzart.SA350)
        sa360 = V110.V800(vdi800)(VDI100.eSatzart.SA360)
        sa400 = V110.V800(vdi800)(VDI100.eSatzart.SA400)
        sa450 = V110.V800(vdi800)(VDI100.eSatzart.SA450)
        sa460 = V110.V800(vdi800)(VDI100.eSatzart.SA460)
        sa500 = V110.V800(vdi800)(VDI100.eSatzart.SA500)
        sa550 = V110.V800(vdi800)(VDI100.eSatzart.SA550)
        sa560 = V110.V800(vdi800)(VDI100.eSatzart.SA560)
        sa700 = V110.V800(vdi800)(VDI100.eSatzart.SA700)
        sa710 = V110.V800(vdi800)(VDI100.eSatzart.SA71001)
        sa760 = V110.V800(vdi800)(VDI100.eSatzart.SA760)

        ' VDIIND lists twelve indices, SA100 through SA550, as three-digit zero-padded numbers
        ' separated by slashes, with ??? for any index of 0 or less. Indices of 5, 0 and 12 start
        ' the text as 005/???/012.
        VdiIndex = String.Format("{0}/{1}/{2}/{3}/{4}/{5}/{6}/{7}/{8}/{9}/{10}/{11}", _
                        If(sa100 > 0, sa100.ToString("000"), "???"), _
                        If(sa200 > 0, sa200.ToString("000"), "???"), _
                        If(sa250 > 0, sa250.ToString("000"), "???"), _
                        If(sa260 > 0, sa260.ToString("000"), "???"), _
                        If(sa300 > 0, sa300.ToString("000"), "???"), _
                        If(sa350 > 0, sa350.ToString("000"), "???"), _
                        If(sa360 > 0, sa360.ToString("000"), "???"), _
                        If(sa400 > 0, sa400.ToString("000"), "???"), _
                        If(sa450 > 0, sa450.ToString("000"), "???"), _
                        If(sa460 > 0, sa460.ToString("000"), "???"), _
                        If(sa500 > 0, sa500.ToString("000"), "???"), _
                        If(sa550 > 0, sa550.ToString("000"), "???"))

        '--- Laenge L = L 
        L = CInt(V110(sa700).sArray(6))
        DLK = CInt(V110(sa700).V730(1).sArray(3))
        B = CInt(V110(sa700).V730(1).sArray(4))
        LTS = CInt(V110(sa700).V730(1).sArray(5))
        ' LTS, B and DLTS are the candidate lengths for LK below. DLTS is a constant 580 rather
        ' than a value read from the record.
        DLTS = 580
        WIN = CInt(V110(sa700).V730(1).sArray(6))
        S = CInt(V110(sa700).V730(1).sArray(7))
        Umlenkung = CInt(V110(sa700).V730(1).sArray(8))
        N = CInt(V110(sa700).V730(1).sArray(9))

        '----------------------------------------------------------------
        ' Umlenkung (Kaplin)
        If sa200 = 1 Or sa200 = 2 Then
            ' For an SA200 index of 1 or 2, LK starts as LTS and A as half of it. An SA460 index
            ' of 3 or 4 then sets LK to 600 and A to LK - 200 = 400; otherwise LTS = 900 gives LK
            ' = 900 and A = 450.
            LK = LTS
            A = LK / 2
            If (sa460 = 3) Or (sa460 = 4) Then
                LK = 600
            End If

            If (sa460 = 3) Or (sa460 = 4) Then
                A = LK - 200
            End If
        End If

        If sa200 = 3 Then
            ' An SA200 index of 3 works the same way but falls back to DLTS, giving LK = 580 and A
            ' = 380 for an SA460 index of 3 or 4.
            LK = LTS
            A = LK / 2
            If (sa460 = 3) Or (sa460 = 4) Then LK = DLTS

            If (sa460 = 3) Or (sa460 = 4) Then A = LK - 200
        End If

        If sa200 = 4 Then
            ' An SA200 index of 4 starts from B instead of LTS. Any SA200 index outside 1 to 4
            ' leaves LK and A at 0.
            LK = B
            A = LK / 2
            If (sa460 = 3) Or (sa460 = 4) Then LK = DLTS

            If (sa460 = 3) Or (sa460 = 4) Then A = LK - 200
        End If

        C22 = 50
        C23 = 45
        LIP = 0.0
        ' LIP is 1 only for an SA250 index of 3 here, whereas Vars_TVM uses index 2.
        If sa250 = 3 Then LIP = 1.0

        ' The stored keys differ from the local names: DN carries L, L carries LK, LK carries A, A
        ' carries the constant 50 and WIN carries the constant 45.
        VariableList.Add("DN", L.ToString)
        VariableList.Add("L", LK.ToString)
        VariableList.Add("LK", A.ToString)
        VariableList.Add("DLK", DLK.ToString)
        VariableList.Add("A", C22.ToString)
        VariableList.Add("B", B.ToString)
        VariableList.Add("S", S.ToString)
        VariableList.Add("N", N.ToString)
        VariableList.Add("WIN", C23.ToString)
        VariableList.Add("LIP", LIP.ToString)
        VariableList.Add("I16", sa100.ToString)
        VariableList.Add("I20", sa200.ToString)
        VariableList.Add("I25", sa250.ToString)
        VariableList.Add("I26", sa260.ToString)
        VariableList.Add("I30", sa300.ToString)
        VariableList.Add("I35", sa350.ToString)
        VariableList.Add("I40", sa360.ToString)
        VariableList.Add("I45", sa400.ToString)
        VariableList.Add("I46", sa450.ToString)
        VariableList.Add("I50", sa460.ToString)
        VariableList.Add("I55", sa550.ToString)
        VariableList.Add("I56", sa560.ToString)
        VariableList.Add("I70", sa700.ToString)
        VariableList.Add("VDIIND", VdiIndex)
        Return VariableList
    End Function
#End Region

#Region "V Px AKK 1 Addaralik etkin olmayan kisimlik kaplin"
    ''' <summary>
    ''' Builds the AKK values from the shared helpers plus seven fields read through VdiRWert and
    ''' VdiIWert from the sa700 record. WIN is always the constant 45.
    ''' </summary>
    Private Function Vars_AKK(ByVal ordercode As IOrderCode, vdi800 As String) As Dictionary(Of String, String)
        Dim VariableList As Dictionary(Of String, String)

        Dim sa100, sa200, sa250, sa260, sa300, sa350, sa360 As Integer
        Dim sa400, sa450, sa460, sa500, sa550, sa560, sa700, sa710, sa760 As Integer
        Dim VdiIndex As String
        Dim L As Double
        Dim N As Integer
        Dim DLK As Double
        Dim L2, F, Ac, Af, Bg As Double

        '---------- Daten vom Kunden-------------------------------
        sa100 = V110.V800(vdi800)(VDI100.eSatzart.SA100)

        sa200 = V110.V800(vdi800)(VDI100.eSatzart.SA200)
        sa250 = V110.V800(vdi800)(VDI100.eSatzart.SA250)
        sa260 = V110.V800(vdi800)(VDI100.eSatzart.SA260)
        sa300 = V110.V800(vdi800)(VDI100.eSatzart.SA300)
        sa350 = V110.V800(vdi800)(VDI100.eSatzart.SA350)
        sa360 = V110.V800(vdi800)(VDI100.eSatzart.SA360)
        sa400 = V110.V800(vdi800)(VDI100.eSatzart.SA400)
        sa450 = V110.V800(vdi800)(VDI100.eSatzart.SA450)
        sa460 = V110.V800(vdi800)(VDI100.eSatzart.SA460)
        sa500 = V110.V800(vdi800)(VDI100.eSatzart.SA500)
        sa550 = V110.V800(vdi800)(VDI100.eSatzart.SA550)
        sa560 = V110.V800(vdi800)(VDI100.eSatzart.SA560)
        sa700 = V110.V800(vdi800)(VDI100.eSatzart.SA700)
        sa710 = V110.V800(vdi800)(VDI100.eSatzart.SA71001)
        sa760 = V110.V800(vdi800)(VDI100.eSatzart.SA760)

        VdiIndex = CopyIndexToString(sa100, sa200, sa250, sa260, sa300, sa350, sa360, sa400, sa450, sa460, sa500, sa550, sa560, sa700)
        VariableList = CopyIndexToDic(sa100, sa200, sa250, sa260, sa300, sa350, sa360, sa400, sa450, sa460, sa500, sa550, sa560, sa700)

        '--- Laenge L = L 
        L = VdiRWert("700", sa700, 7)
        DLK = VdiRWert("700", sa700, "730", 1, 4)
        L2 = VdiRWert("700", sa700, "730", 1, 5)
        F = VdiRWert("700", sa700, "730", 1, 6)
        Ac = VdiRWert("700", sa700, "730", 1, 7)
        Af = VdiRWert("700", sa700, "730", 1, 8)
        ' N is the only field here read with VdiIWert, and it is held as an Integer.
        N = VdiIWert("700", sa700, "730", 1, 9)
        Bg = 45

        ' Some keys differ from the local names: L carries F, DF carries Ac and S carries Af.
        VariableList.Add("DN", L.ToString)
        VariableList.Add("L", F.ToString)
        VariableList.Add("L2", L2.ToString)
        VariableList.Add("DLK", DLK.ToString)
        VariableList.Add("DF", Ac.ToString)
        VariableList.Add("S", Af.ToString)
        VariableList.Add("N", N.ToString)
        VariableList.Add("WIN", Bg.ToString)
        VariableList.Add("VDIIND", VdiIndex)
        Return VariableList
    End Function
#End Region

#Region "V Px x7 003Z 0013 vdi100vm_vme vdi100pg_vme"
    ''' <summary>
    ''' Builds the VME values. The first index comes from SA160, and H, L and B are fields 3 to 5 of
    ''' the sa700 record, rounded by CInt. WS is fixed at 1, and FARBE1 repeats the SA160 index.
    ''' </summary>
    Private Function Vars_VME(ByVal ordercode As IOrderCode, vdi800 As String) As Dictionary(Of String, String)
        Dim VariableList As Dictionary(Of String, String)

        Dim sa100, sa200, sa250, sa260, sa300, sa350, sa360 As Integer
        Dim sa400, sa450, sa460, sa500, sa550, sa560, sa700, sa710, sa760 As Integer
        Dim VdiIndex As String

        Dim H As Double
        Dim L As Double
        Dim B As Double
        Dim WS As Double


        sa100 = V110.V800(vdi800)(VDI100.eSatzart.SA160)

        sa200 = V110.V800(vdi800)(VDI100.eSatzart.SA200)
        sa250 = V110.V800(vdi800)(VDI100.eSatzart.SA250)
        sa260 = V110.V800(vdi800)(VDI100.eSatzart.SA260)
        sa300 = V110.V800(vdi800)(VDI100.eSatzart.SA300)
        sa350 = V110.V800(vdi800)(VDI100.eSatzart.SA350)
        sa360 = V110.V800(vdi800)(VDI100.eSatzart.SA360)
        sa400 = V110.V800(vdi800)(VDI100.eSatzart.SA400)
        sa450 = V110.V800(vdi800)(VDI100.eSatzart.SA450)
        sa460 = V110.V800(vdi800)(VDI100.eSatzart.SA460)
        sa500 = V110.V800(vdi800)(VDI100.eSatzart.SA500)
        sa550 = V110.V800(vdi800)(VDI100.eSatzart.SA550)
        sa560 = V110.V800(vdi800)(VDI100.eSatzart.SA560)
        sa700 = V110.V800(vdi800)(VDI100.eSatzart.SA700)
        sa710 = V110.V800(vdi800)(VDI100.eSatzart.SA71001)

        sa760 = V110.V800(vdi800)(VDI100.eSatzart.SA760)

        VdiIndex = CopyIndexToString(sa100, sa200, sa250, sa260, sa300, sa350, sa360, sa400, sa450, sa460, sa500, sa550, sa560, sa700)
        VariableList = CopyIndexToDic(sa100, sa200, sa250, sa260, sa300, sa350, sa360, sa400, sa450, sa460, sa500, sa550, sa560, sa700)

        H = CInt(V110(sa700).sArray(3))
        L = CInt(V110(sa700).sArray(4))
        B = CInt(V110(sa700).sArray(5))

        WS = 1

        VariableList.Add("H", H.ToString)
        VariableList.Add("L", L.ToString)
        VariableList.Add("B", B.ToString)
        VariableList.Add("WS", WS.ToString)
        VariableList.Add("FARBE1", sa100.ToString)
        VariableList.Add("VDIIND", VdiIndex)

        Return VariableList
    End Function
#End Region

#Region "V Px xx7 0000 vdi100vm_vmr vdi100pg_vmr"
    ''' <summary>
    ''' Builds the VMR values. Ten fields are read from the sa700 record, N through VdiIWert and the
    ''' rest through VdiRWert. A and L come from a small table keyed by the SA400 index, and LIP
    ''' comes from the SA450 index.
    ''' </summary>
    Private Function Vars_VMR(ByVal ordercode As IOrderCode, vdi800 As String) As Dictionary(Of String, String)

        Dim VariableList As Dictionary(Of String, String)

        Dim sa100, sa200, sa250, sa260, sa300, sa350, sa360 As Integer
        Dim sa400, sa450, sa460, sa500, sa550, sa560, sa700, sa710, sa760 As Integer
        Dim VdiIndex As String
        Dim FARBE As Integer
        Dim FARBE1 As Integer
        Dim FARBE2 As Integer
        Dim L As Double
        Dim A As Double
        Dim B As Double
        Dim DN As Double
        Dim DLK As Double
        Dim S As Double
        Dim N As Double
        Dim H1 As Double
        Dim H2 As Double
        Dim H3 As Double
        Dim H4 As Double
        Dim rm As Double
        Dim LIP As Double

        ' As in Vars_VFR and Vars_VME, the first index position is filled from SA160.
        sa100 = V110.V800(vdi800)(VDI100.eSatzart.SA160)

        sa200 = V110.V800(vdi800)(VDI100.eSatzart.SA200)
        sa250 = V110.V800(vdi800)(VDI100.eSatzart.SA250)
        sa260 = V110.V800(vdi800)(VDI100.eSatzart.SA260)
        sa300 = V110.V800(vdi800)(VDI100.eSatzart.SA300)
        sa350 = V110.V800(vdi800)(VDI100.eSatzart.SA350)
        sa360 = V110.V800(vdi800)(VDI100.eSatzart.SA360)
        sa400 = V110.V800(vdi800)(VDI100.eSatzart.SA400)
        sa450 = V110.V800(vdi800)(VDI100.eSatzart.SA450)
        sa460 = V110.V800(vdi800)(VDI100.eSatzart.SA460)
        sa500 = V110.V800(vdi800)(VDI100.eSatzart.SA500)
        sa550 = V110.V800(vdi800)(VDI100.eSatzart.SA550)
        sa560 = V110.V800(vdi800)(VDI100.eSatzart.SA560)
        sa700 = V110.V800(vdi800)(VDI100.eSatzart.SA700)
        sa710 = V110.V800(vdi800)(VDI100.eSatzart.SA71001)
        sa760 = V110.V800(vdi800)(VDI100.eSatzart.SA760)

        VdiIndex = CopyIndexToString(sa100, sa200, sa250, sa260, sa300, sa350, sa360, sa400, sa450, sa460, sa500, sa550, sa560, sa700)
        VariableList = CopyIndexToDic(sa100, sa200, sa250, sa260, sa300, sa350, sa360, sa400, sa450, sa460, sa500, sa550, sa560, sa700)

        DN = VdiRWert("700", sa700, 7)
        DLK = VdiRWert("700", sa700, "730", 1, 4)
        B = VdiRWert("700", sa700, "730", 1, 5)
        S = VdiRWert("700", sa700, "730", 1, 6)
        N = VdiIWert("700", sa700, "730", 1, 7)
        H1 = VdiRWert("700", sa700, "730", 1, 8)
        H2 = VdiRWert("700", sa700, "730", 1, 9)
        H3 = VdiRWert("700", sa700, "730", 1, 10)
        H4 = VdiRWert("700", sa700, "730", 1, 11)
        rm = VdiRWert("700", sa700, "730", 1, 12)

        ' A and L default to 50 and 310. An SA400 index of 2 gives 40 and 290, index 3 gives 44
        ' and 298, and any other index keeps the defaults.
        A = 50
        L = 310
        If sa400 = 2 Then A = 40
        If sa400 = 2 Then L = 290
        If sa400 = 3 Then A = 44
        If sa400 = 3 Then L = 298

        LIP = 0
        ' LIP is 1 only for an SA450 index of 3.
        If sa450 = 3 Then LIP = 1

        VariableList.Add("DN", DN.ToString)

        VariableList.Add("DLK", DLK.ToString)
        VariableList.Add("B", B.ToString)
        VariableList.Add("S", S.ToString)
        VariableList.Add("N", N.ToString)
        VariableList.Add("H1", H1.ToString)
        VariableList.Add("H2", H2.ToString)
        VariableList.Add("H3", H3.ToString)
        VariableList.Add("H4", H4.ToString)
        VariableList.Add("RM", rm.ToString)
        VariableList.Add("A", A.ToString)
        VariableList.Add("L", L.ToString)
        VariableList.Add("LIP", LIP.ToString)

        ' The three FARBE keys are fixed at 1, as in Vars_VFC and Vars_VFR.
        FARBE = 1
        FARBE1 = 1
        FARBE2 = 1

        VariableList.Add("FARBE", FARBE.ToString)
        VariableList.Add("FARBE1", FARBE1.ToString)
        VariableList.Add("FARBE2", FARBE2.ToString)

        VariableList.Add("VDIIND", VdiIndex)

        Return VariableList
    End Function
#End Region

End Class
