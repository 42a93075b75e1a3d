' Each shared function turns one product's order code into a VdiVariableData of named numeric
' variables and colour entries. It reads selections with
' GetPart(part).GetOption(option).CurrentSignature, using Presentation for code strings and
' GetValue(Of T) for typed values. It maps them through fixed lookup tables, small offsets and 0/1
' flags, then hands back a freshly built result. The functions share no state and do not call one
' another, so each can be changed on its own. Selections that match no branch leave locals at
' their initial values, which is 0 for uninitialised Doubles, and those values are emitted
' unchanged.
Imports CYSADEX.Business.Product.OptionCatalog.Interfaces
Imports CYSADEX.Constants
Imports CYSADEX.Core.Model.IOC
Imports VDI.DataContainer
Imports CYSADEX.Business.Product.Order.Validation.Interfaces
Imports CYSADEX.Business.Product.ProductGroup.Interfaces
Imports CYSADEX.Business.Product.OptionCatalog.InterchangeModels
Imports CYSADEX.Business.Product.Services.Interfaces

Partial Public Class VDILite_Vars

#Region "R4-3500 Tab - Fettabscheider Kernring"

    ''' <summary>
    ''' The only input read as a number is dn, from part 03 option 01. Everything else comes from
    ''' the three code strings read below, compared by exact string equality, so a code that differs
    ''' in case or spacing matches no branch.
    ''' </summary>
    Protected Friend Shared Function VARSLite_FKR_EU(ordercode As IOrderCode) As VdiVariableData
        Dim result As New VdiVariableData

        Dim farbe1 As String = String.Empty
        Dim farbe2 As String = String.Empty

        Dim part05option01 As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        Dim part01option01 As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim part01option02 As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation

        Dim dn As Double = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)
        ' Derived sizes for dn = 300: da = 304, br = 500, and dai on the next line is (300 - 4) /
        ' 8 = 37. Fractions are kept, so dn = 400 gives dai = 49.5.
        Dim da As Double = dn + 4
        Dim mh As Double = 30
        Dim br As Double = dn + 200
        Dim dai As Double = ((dn - 4) / 8)
        Dim b As Double
        Dim dal As Double = 0
        Dim dah As Double = 0
        Dim ds As Double = 0
        Dim ts As Double = 0
        Dim lsa As Integer = 0
        Dim lsi As Integer = 0
        Dim lss As Integer = 0
        Dim efs As Integer = 0
        Dim bas As Integer = 0
        Dim lf As Integer = 0
        ' s1 (output S) and fa (output FL) start at 1 and are cleared only inside the empty
        ' part01option01 branch below. In that branch s1 is cleared only when dn is also above
        ' 400.
        Dim s1 As Integer = 1
        Dim fa As Integer = 1


        'Abstand zwischen S0 oder 0S oder gleich nur, wenn beides!!

        If part01option01 = "" Then 'Es handelt sich um eine Flachdichtung
            ' FL is emitted as 0 only on this path.
            fa = 0

            ' The test is strictly greater, so dn = 400 keeps S at 1.
            If (dn > 400) Then
                s1 = 0
            End If

            ' In this branch lsa (L1) is set when the code's first character is 0 or the code is
            ' empty, and lsi (L2) when the second character is 0 or the code is empty. A or S in
            ' second position sets lf (L6) with ts = 175. An A in first position always sets bas
            ' with ds = 175, while an S in first position does so only at dn = 800.
            If (part05option01 = "") Then
                lsa = 1
                lsi = 1
            ElseIf (part05option01 = "S0") Then 'wenn dN=800 dann ist lSE=175
                lsi = 1
                If (dn = 800) Then
                    bas = 1
                    ds = 175
                End If
            ElseIf (part05option01 = "0S") Then
                lsa = 1
                lf = 1
                ' ts rises to 370 only above 500, so dn = 500 keeps 175. For example, dn = 600
                ' with "SS" gives lf = 1 and ts = 370, and bas stays 0 because dn is not 800.
                ts = 175
                If (dn > 500) Then
                    ts = 370
                End If
            ElseIf (part05option01 = "SS") Then
                lf = 1
                ts = 175
                If (dn > 500) Then
                    ts = 370
                End If
                If (dn = 800) Then
                    bas = 1
                    ds = 175
                End If
            ElseIf (part05option01 = "A0") Then
                lsi = 1
                bas = 1
                ds = 175
            ElseIf (part05option01 = "0A") Then
                lsa = 1
                lf = 1
                ts = 175
                If (dn > 500) Then
                    ts = 370
                End If
            ElseIf (part05option01 = "SA") Then
                lf = 1
                ts = 175
                If (dn > 500) Then
                    ts = 370
                End If
                If (dn = 800) Then
                    bas = 1
                    ds = 175
                End If
            ElseIf (part05option01 = "AS") Then
                bas = 1
                ds = 175
                lf = 1
                ts = 175
                If (dn > 500) Then
                    ts = 370
                End If
            End If
        Else
            ' Here lsa and lsi are never set. An S in first position gives dal = 180, and an S in
            ' second position gives dah = 180. The ts step is at 450 rather than 500. The bas/ds
            ' pair needs dn above 630 for S-first codes and dn = 800 for A-first codes. An empty
            ' code matches nothing here, so all these values stay 0.
            If (part05option01 = "S0") Then
                dal = 180
                If (dn > 630) Then
                    bas = 1
                    ds = 175
                End If
            ElseIf (part05option01 = "0S") Then
                dah = 180
                lf = 1
                ts = 175
                If (dn > 450) Then
                    ts = 370
                End If
            ElseIf (part05option01 = "SS") Then
                dal = 180
                dah = 180
                lf = 1
                ts = 175
                If (dn > 450) Then
                    ts = 370
                End If
                If (dn > 630) Then
                    bas = 1
                    ds = 175
                End If
            ElseIf (part05option01 = "A0") Then
                If (dn = 800) Then
                    bas = 1
                    ds = 175
                End If
            ElseIf (part05option01 = "0A") Then
                lf = 1
                ts = 175
                If (dn > 450) Then
                    ts = 370
                End If
            ElseIf (part05option01 = "SA") Then
                ' Worked case: dn = 700 with "SA" gives dal = 180, lf = 1, ts = 370, bas = 1 and
                ' ds = 175.
                dal = 180
                lf = 1
                ts = 175
                If (dn > 450) Then
                    ts = 370
                End If
                If (dn > 630) Then
                    bas = 1
                    ds = 175
                End If
            ElseIf (part05option01 = "AS") Then
                dah = 180
                lf = 1
                ts = 175
                If (dn > 450) Then
                    ts = 370
                End If
                If (dn = 800) Then
                    bas = 1
                    ds = 175
                End If
            End If
        End If

        ' Only the empty code, "1" and "2" are mapped. Any other part 01 option 02 code leaves
        ' farbe1 at its initial value, and that value is what FARBE1 receives.
        If (part01option02 = "") Then
            farbe1 = "ZINKMATT"
        ElseIf (part01option02 = "1") Then
            farbe1 = "RAL 7001"
        ElseIf (part01option02 = "2") Then
            farbe1 = "ALUMINIUMPOLIERT"
        End If
        ' The second colour does not depend on the order code.
        farbe2 = "RAL 7031"

        Dim wand As Integer = 1

        result.AddColor("FARBE1", farbe1.ToString())
        result.AddColor("FARBE2", farbe2.ToString())

        ' The output keys differ from the local names, for example ds goes out as LBS, dai as GG,
        ' ts as LES, mh as A and br as LB.
        result.AddVariable("LBS", ds)
        result.AddVariable("GG", dai)
        result.AddVariable("LES", ts)
        result.AddVariable("DN", dn)
        result.AddVariable("DA", da)
        result.AddVariable("A", mh)
        result.AddVariable("A1", dal)
        result.AddVariable("A2", dah)
        result.AddVariable("LB", br)
        result.AddVariable("B", b)
        result.AddVariable("L1", lsa)
        result.AddVariable("L2", lsi)
        result.AddVariable("L3", lss)
        result.AddVariable("L4", efs)
        result.AddVariable("L5", bas)
        result.AddVariable("L6", lf)
        result.AddVariable("S", s1)
        result.AddVariable("WAND", wand)
        result.AddVariable("FL", fa)

        Return result

    End Function

#End Region

#Region "F0-Q200W Tab - Wanddurchführung"
    ''' <summary>
    ''' The geometry is chosen by three codes: part 01 option 02 (AK or AKH), part 01 option 01 (RQ
    ''' or R) and part 02 option 02 ("300", "400" or "500"). A combination outside these leaves dnl,
    ''' dnr, teql, teqr, lwe and l4 at 0. Only the R branches set lwe, so RQ selections always emit
    ''' D4 = 0.
    ''' </summary>
    Protected Friend Shared Function VARSLite_WD(ordercode As IOrderCode) As VdiVariableData
        Dim result As New VdiVariableData

        Dim dnl As Double
        Dim dnr As Double
        Dim teql As Double
        Dim teqr As Double
        Dim lwe As Double
        Dim lm As Double
        Dim da4 As Double
        Dim l4 As Double
        Dim f1 As Double
        Dim f0 As Double
        Dim farbe As String = String.Empty

        Dim part01option01 As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim part02option02 As String = ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation
        Dim part01option02 As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        Dim part01option04 As String = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation


        ' f0 is a constant 30 emitted as H1, and f1 is the numeric value of part 02 option 01
        ' emitted as NW.
        f0 = 30
        f1 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        ' Both flags stay 0 unless part 01 option 04 is one of the three codes handled below.
        Dim lml As Integer = 0
        Dim lme As Integer = 0
        '******************************************************************
        'LR - Links rechteckig
        'RQ - Rechts quadratisch
        'Fall: Links rechtecking, rechts quadratischs
        ' (H0) bis Lichte Weite 300
        ' (O0) bis Lichte Weite 300
        ' (O0) bei Lichte Weite 400,500,600
        '******************************************************************
        '******************************************************************
        'R - Flansch rechteckig
        'Fall: Links Rechteckig, rechts rechteckig
        '(H0) bei Lichte Weite 400, 500, 600 
        '(O0) bei Lichte Weite 400, 500, 600 
        '******************************************************************

        If (part01option02 = "AK") Then
            If (part01option01 = "RQ") Then 'LR-RQ
                ' For example, AK + RQ + "500" yields D2 = 248, Q3 = 567, H2 = 199, H3 = 345 and B
                ' = 387.
                If (part02option02 = "300") Then
                    dnl = 198
                    dnr = 372
                    teql = 164
                    teqr = 295
                    l4 = 272
                ElseIf (part02option02 = "400") Then
                    dnl = 198
                    dnr = 476
                    teql = 164
                    teqr = 295
                    l4 = 296
                ElseIf (part02option02 = "500") Then
                    dnl = 248
                    dnr = 567
                    teql = 199
                    teqr = 345
                    l4 = 387
                End If
            ElseIf (part01option01 = "R") Then 'LR-R
                ' AK with R uses lwe values 362, 460 and 578. Apart from lwe, the AKH R rows
                ' differ from these only in lwe, which there equals the nominal size 300, 400 or
                ' 500.
                If (part02option02 = "300") Then
                    dnl = 198
                    dnr = 372
                    teql = 199
                    teqr = 330
                    lwe = 362
                    l4 = 272
                ElseIf (part02option02 = "400") Then
                    dnl = 198
                    dnr = 476
                    teql = 199
                    teqr = 330
                    lwe = 460
                    l4 = 296
                ElseIf (part02option02 = "500") Then
                    dnl = 248
                    dnr = 590
                    teql = 224
                    teqr = 380
                    lwe = 578
                    l4 = 387
                End If
            End If
        ElseIf (part01option02 = "AKH") Then
            If (part01option01 = "RQ") Then 'LR-RQ
                ' Within the AKH RQ rows, this "300" row is the only one that differs from AK,
                ' with teqr = 287.5 instead of 295.
                If (part02option02 = "300") Then
                    dnl = 198
                    dnr = 372
                    teql = 164
                    teqr = 287.5
                    l4 = 272
                ElseIf (part02option02 = "400") Then
                    dnl = 198
                    dnr = 476
                    teql = 164
                    teqr = 295
                    l4 = 296
                ElseIf (part02option02 = "500") Then
                    dnl = 248
                    dnr = 567
                    teql = 199
                    teqr = 345
                    l4 = 387
                End If
            ElseIf (part01option01 = "R") Then 'LR-R
                If (part02option02 = "300") Then
                    dnl = 198
                    dnr = 372
                    teql = 199
                    teqr = 330
                    lwe = 300
                    l4 = 272
                ElseIf (part02option02 = "400") Then
                    dnl = 198
                    dnr = 476
                    teql = 199
                    teqr = 330
                    lwe = 400
                    l4 = 296
                ElseIf (part02option02 = "500") Then
                    dnl = 248
                    dnr = 590
                    teql = 224
                    teqr = 380
                    lwe = 500
                    l4 = 387
                End If
            End If
        End If

        ' LF MB=0, MS = 0
        If (part01option04 = "M0") Then
            ' "M0" sets ME only, "ML" sets both LIP and ME, and "0L" sets LIP only. Any other code
            ' emits both as 0.
            lml = 0
            lme = 1
        ElseIf (part01option04 = "ML") Then
            lml = 1
            lme = 1
        ElseIf (part01option04 = "0L") Then
            lml = 1
            lme = 0
        End If

        '************************
        If (ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "") Then
            ' An empty code gives the fixed default, and "P1" copies the presentation of part 07
            ' option 02 as the colour. Other codes leave farbe at its initial value.
            farbe = "RAL 9010"
        ElseIf (ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1") Then
            farbe = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        End If
        '************************

        result.AddColor("FARBE", farbe.ToString())

        ' l4 is emitted as B, lwe as D4, dnr as Q3, and teql and teqr as H2 and H3.
        result.AddVariable("B", l4)
        result.AddVariable("D2", dnl)
        result.AddVariable("D4", lwe)
        result.AddVariable("Q3", dnr)
        result.AddVariable("H2", teql)
        result.AddVariable("H3", teqr)
        result.AddVariable("H1", f0)
        result.AddVariable("NW", f1)
        result.AddVariable("LIP", lml)
        result.AddVariable("ME", lme)

        Return result

    End Function

#End Region

#Region "D1-QLE Tab - Einlaufschachtabdeckung eckig aufgesattelt"
    ''' <summary>
    ''' The initial values of the flags and sizes are all overwritten below, so only the order code
    ''' decides the output. Width bg comes from part 02 option 01 and height hg from part 02 option
    ''' 02. Each gets a fixed offset, and the offset height selects the value of hgh from a banded
    ''' step table.
    ''' </summary>
    Protected Friend Shared Function VARSLite_QLE(ordercode As IOrderCode) As VdiVariableData
        Dim result As New VdiVariableData

        Dim runde_klappe As Integer = 1
        Dim eckige_klappe As Integer = 0

        Dim bg As Double = 1000
        Dim hg As Double = 150
        Dim bg1 As Double = 1060
        Dim hg1 As Double = 272
        Dim hgh As Double = 350

        ' Exactly one of the two flags ends up as 1. "U" gives U = 1 and O = 0, and any other
        ' value gives U = 0 and O = 1.
        If (ordercode.GetPart("01").GetOption("01").CurrentSignature.GetValue(Of String) = "U") Then
            runde_klappe = 1
            eckige_klappe = 0
        Else
            runde_klappe = 0
            eckige_klappe = 1
        End If

        bg = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        ' For example, bg = 600 gives B1 = 660.
        bg1 = bg + 60

        hg = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        ' For example, hg = 450 gives hg1 = 572, which hits the exact-equality band and sets hgh
        ' to 485.
        hg1 = hg + 122

        If (hg1 < 572) Then
            hgh = 350
        ElseIf (hg1 = 572) Then
            hgh = 485
        ElseIf (hg1 > 572 And hg1 < 872) Then
            hgh = 700
        Else
            hgh = 770
        End If

        Dim Farbe As String

        ' "P1" takes the colour text from part 05 option 02. Every other code, including an empty
        ' one, uses RAL 9010.
        If (ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1") Then
            Farbe = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation

        Else
            Farbe = "RAL 9010"
        End If


        result.AddVariable("U", runde_klappe)
        result.AddVariable("O", eckige_klappe)
        result.AddVariable("B", bg)
        result.AddVariable("H", hg)
        result.AddVariable("B1", bg1)
        result.AddVariable("B4", hgh)
        result.AddVariable("H1", hg1)
        ' The same colour name feeds both the plain colour entry and the shaded one.
        result.AddColor("FARBE1", Farbe.ToString())
        result.AddColorShaded("FARBE2", Farbe.ToString())
        Return result

    End Function

#End Region

#Region "D1-QLF Tab - Einlaufschachtabdeckung eckig planeben"
    ''' <summary>
    ''' bg is used both as the lookup key for b4, t1 and t4 and to derive bg1 = bg + 70, so bg = 600
    ''' gives B1 = 670. hh is passed through unchanged as H.
    ''' </summary>
    Protected Friend Shared Function VARSLite_QLF(ordercode As IOrderCode) As VdiVariableData
        Dim result As New VdiVariableData

        Dim b4 As Double
        Dim hh As Double
        Dim t1 As Double
        Dim t4 As Double

        Dim bg As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim bg1 As Double = bg + 70

        hh = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        Dim runde_klappe As Integer = 0
        Dim eckige_klappe As Integer
        Dim material_beton As Integer = 1


        ' "U" sets the U flag and clears the value emitted as O. Any other value leaves U = 0 and
        ' O = 1.
        If (ordercode.GetPart("01").GetOption("01").CurrentSignature.GetValue(Of String) = "U") Then
            runde_klappe = 1
            material_beton = 0
        End If
        ' eckige_klappe is emitted under key D, and it is 1 unless part 01 option 02 is "1".
        eckige_klappe = 1
        If (ordercode.GetPart("01").GetOption("02").CurrentSignature.GetValue(Of String) = "1") Then
            eckige_klappe = 0
        End If

        ' Only widths 300, 450, 600, 750 and 1000 have their own rows. Any other width, larger or
        ' smaller, gets the last row (890, 287, 200). For example, bg = 750 gives B4 = 625, T1 =
        ' 235 and T4 = 150.
        If (bg = 300) Then
            b4 = 160
            t1 = 185
            t4 = 80
        ElseIf (bg = 450) Then
            b4 = 300
            t1 = 185
            t4 = 80
        ElseIf (bg = 600) Then
            b4 = 360
            t1 = 235
            t4 = 150
        ElseIf (bg = 750) Then
            b4 = 625
            t1 = 235
            t4 = 150
        ElseIf (bg = 1000) Then
            b4 = 715
            t1 = 287
            t4 = 200
        Else
            b4 = 890
            t1 = 287
            t4 = 200
        End If

        Dim Farbe As String

        If (ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1") Then
            Farbe = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        Else
            Farbe = "RAL 9010"
        End If


        result.AddVariable("B4", b4)
        result.AddVariable("H", hh)
        result.AddVariable("T1", t1)
        result.AddVariable("T4", t4)
        result.AddVariable("B", bg)
        result.AddVariable("O", material_beton)
        result.AddVariable("U", runde_klappe)
        result.AddVariable("D", eckige_klappe)
        result.AddVariable("B1", bg1)
        result.AddColor("FARBE1", Farbe.ToString())
        result.AddColorShaded("FARBE2", Farbe.ToString())
        Return result

    End Function

#End Region

#Region "D1-QLV Tab - Einlaufschachtabdeckung rund planeben"
    ''' <summary>
    ''' Four 0/1 flags come from part 01 options 02 to 04 and part 03 option 01. The diameter dk
    ''' selects a row of five sizes, and height h is passed through. Several table values go out
    ''' under keys that do not match their local names: n2 as B, b as BT, bt as A, d01 as W and a as
    ''' Z.
    ''' </summary>
    Protected Friend Shared Function VARSLite_QLV(ordercode As IOrderCode) As VdiVariableData
        Dim result As New VdiVariableData

        Dim b As Double
        Dim bt As Double
        Dim n2 As Double
        Dim a As Double
        Dim h As Double
        Dim dk As Double
        Dim d01 As Double
        Dim rund_klappe As Integer = 1
        Dim beton As Integer = 0
        ' The brackets escape the identifier because Me is a reserved word in Visual Basic.
        Dim [me] As Integer = 0
        Dim we As Integer = 0
        Dim n1 As Integer = 0

        ' "O" sets O = 1 and clears U. Otherwise U keeps its initial 1.
        If (ordercode.GetPart("01").GetOption("02").CurrentSignature.GetValue(Of String) = "O") Then
            beton = 1
            rund_klappe = 0
        End If

        If (ordercode.GetPart("01").GetOption("03").CurrentSignature.GetValue(Of String) = "M") Then
            [me] = 1
        End If

        If (ordercode.GetPart("01").GetOption("04").CurrentSignature.GetValue(Of String) = "L") Then
            we = 1
        End If

        ' n1 is emitted as WB and is 1 only for the code "W0".
        If (ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of String) = "W0") Then
            n1 = 1
        End If

        dk = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        h = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        ' Diameters 160, 200, 250, 315, 400 and 500 have their own rows, and any other value takes
        ' the last row (710, 750, 350, 277, 524).
        If (dk = 160) Then
            n2 = 240
            b = 240
            bt = 115
            d01 = 82
            a = 161
        ElseIf (dk = 200) Then
            n2 = 280
            b = 295
            bt = 135
            d01 = 99
            a = 194
        ElseIf (dk = 250) Then
            n2 = 330
            b = 350
            bt = 160
            d01 = 120
            a = 235
        ElseIf (dk = 315) Then
            n2 = 395
            b = 420
            bt = 193
            d01 = 147
            a = 286
        ElseIf (dk = 400) Then
            n2 = 480
            b = 510
            bt = 235
            d01 = 182
            a = 351
        ElseIf (dk = 500) Then
            n2 = 580
            b = 615
            bt = 285
            d01 = 223
            a = 427
        Else
            n2 = 710
            b = 750
            bt = 350
            d01 = 277
            a = 524
        End If

        ' N2 is half of n2, not of dk. For example, dk = 250 gives n2 = 330, which is emitted as B
        ' = 330 and N2 = 165.
        Dim zweite_dn As Double = n2 / 2
        Dim farbe As String

        ' The colour is resolved in this order: "P1" copies part 05 option 02, "S7" gives
        ' ALUMINIUMMATT, and anything else gives RAL 9010.
        If (ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1") Then
            farbe = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation

        ElseIf (ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "S7") Then
            farbe = "ALUMINIUMMATT"

        Else
            farbe = "RAL 9010"

        End If


        result.AddVariable("U", rund_klappe)
        result.AddVariable("O", beton)
        result.AddVariable("LI", we)
        result.AddVariable("WB", n1)
        result.AddVariable("B", n2)
        result.AddVariable("H", h)
        result.AddVariable("BT", b)
        result.AddVariable("D", dk)
        result.AddVariable("N2", zweite_dn)
        result.AddVariable("A", bt)
        result.AddVariable("ME", [me])

        result.AddVariable("W", d01)
        result.AddVariable("Z", a)
        result.AddColor("FARBE1", farbe.ToString())
        result.AddColorShaded("FARBE2", farbe.ToString())

        Return result

    End Function
#End Region

#Region "D2-QLV_360 Tab - Aufsatz für Schachtabdeckung rund planeben"
    ''' <summary>
    ''' All initial values below are reassigned before use, so none of them reach the output. Four
    ''' flags are read from part 01 options 02 to 04 and part 03 option 01. d10 picks a and b from a
    ''' table in which a is roughly half of b, and the colour is read from part 04 rather than part
    ''' 05.
    ''' </summary>
    Protected Friend Shared Function VARSLite_QLV_360(ordercode As IOrderCode) As VdiVariableData
        Dim result As New VdiVariableData

        Dim a As Double = 120
        Dim b As Double = 240
        Dim d10 As Double = 158
        Dim h5 As Double = 500
        Dim dn As Integer = 240
        Dim round_cover As Integer = 1
        Dim concrete As Integer = 1
        Dim under As Integer = 1
        Dim rund As Integer = 0

        ' under and rund are always complementary. "O" gives O = 1 and U = 0, and anything else
        ' gives the reverse.
        If (ordercode.GetPart("01").GetOption("02").CurrentSignature.GetValue(Of String) = "O") Then
            under = 1
            rund = 0
        Else
            under = 0
            rund = 1
        End If

        If (ordercode.GetPart("01").GetOption("03").CurrentSignature.GetValue(Of String) = "M") Then
            concrete = 1
        Else
            concrete = 0
        End If

        If (ordercode.GetPart("01").GetOption("04").CurrentSignature.GetValue(Of String) = "L") Then
            round_cover = 1
        Else
            round_cover = 0
        End If

        ' Despite its name and its Integer initial value of 240, dn here ends up only as a 0/1
        ' flag emitted as BE. It is 1 for the code "B0".
        If (ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of String) = "B0") Then
            dn = 1
        Else
            dn = 0
        End If

        d10 = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)

        h5 = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)

        ' Any d10 outside 160, 200, 250, 315 and 400 falls to the last row, so 500 and larger all
        ' give a = 355 and b = 710.
        If (d10 = 160) Then
            a = 120
            b = 240
        ElseIf (d10 = 200) Then
            a = 140
            b = 280
        ElseIf (d10 = 250) Then
            a = 165
            b = 330
        ElseIf (d10 = 315) Then
            a = 197
            b = 395
        ElseIf (d10 = 400) Then
            a = 240
            b = 480
        Else
            a = 355
            b = 710
        End If

        Dim Farbe As String

        ' The order is "P1" (part 04 option 02), then "S7", then the default.
        If (ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation = "P1") Then
            Farbe = ordercode.GetPart("04").GetOption("02").CurrentSignature.Presentation

        ElseIf (ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation = "S7") Then
            Farbe = "ALUMINIUMMATT"

        Else
            Farbe = "RAL 9010"

        End If

        result.AddVariable("U", rund)
        result.AddVariable("O", under)
        result.AddVariable("LI", round_cover)
        result.AddVariable("BT", b)
        result.AddVariable("H", h5)
        result.AddVariable("D", d10)
        result.AddVariable("A", a)
        result.AddVariable("ME", concrete)
        result.AddVariable("BE", dn)
        result.AddColor("FARBE1", Farbe.ToString())
        result.AddColorShaded("FARBE2", Farbe.ToString())

        Return result

    End Function
#End Region

#Region "D2-RA Tab - Rohrabdeckung"
    ''' <summary>
    ''' Only a height H, a nominal value DN and one plain colour are produced, and no shaded colour
    ''' entry is added. hh starts at 95 and is replaced only for the three sizes listed below.
    ''' </summary>
    Protected Friend Shared Function VARSLite_RA(ordercode As IOrderCode) As VdiVariableData
        Dim result As New VdiVariableData

        Dim hh As Double
        Dim dn As Double
        Dim farbe As String = "RAL 9010"

        hh = 95
        ' A signature keyed "none" gives DN = 0 without its value being read. Any other key uses
        ' the option's numeric value.
        If (ordercode.GetPart("02").GetOption("02").CurrentSignature.SignaturKey.Equals("none")) Then
            dn = 0
        Else
            dn = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        End If


        ' Sizes "125", "180" and "250" map to 93.75, 109.5 and 139.5. Every other presentation
        ' keeps the default 95.
        If (ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation = "125") Then
            hh = 93.75
        ElseIf (ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation = "180") Then
            hh = 109.5
        ElseIf (ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation = "250") Then
            hh = 139.5
        End If

        ' The colour stays RAL 9010 unless part 05 option 01 is "P1", in which case it is taken
        ' from part 05 option 02.
        If (ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "P1") Then
            farbe = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        End If


        result.AddColor("FARBE1", farbe.ToString())
        result.AddVariable("H", hh)
        result.AddVariable("DN", dn)

        Return result

    End Function

#End Region

#Region "D2-LOE Tab - Lochblech"
    ''' <summary>
    ''' dn from part 02 option 01 is looked up in one of two tables chosen by the presentation of
    ''' part 01 option 06. The table supplies da, l, s and, for "H" only, d. When the code is
    ''' neither "H" nor "L", or dn is not one of the six listed sizes, all four values stay 0.
    ''' </summary>
    Protected Friend Shared Function VARSLite_LOEV(ordercode As IOrderCode) As VdiVariableData
        Dim result As New VdiVariableData

        Dim l As Double
        Dim dn As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim da As Double
        Dim s As Double
        Dim d As Double

        If ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation = "H" Then
            ' For example, "H" with dn = 200 emits DA = 380, H = 322, S = 29 and L = 196. d is
            ' emitted under key H and dn under key D.
            If (dn = 100) Then
                da = 243
                d = 172
                s = 24
                l = 131
            ElseIf (dn = 125) Then
                da = 243
                d = 210
                s = 24
                l = 152
            ElseIf (dn = 160) Then
                da = 282
                d = 262
                s = 29
                l = 170
            ElseIf (dn = 200) Then
                da = 380
                d = 322
                s = 29
                l = 196
            ElseIf (dn = 250) Then
                da = 416
                d = 397
                s = 38
                l = 238
            ElseIf (dn = 315) Then
                da = 525
                d = 494
                s = 38
                l = 282
            End If
        End If
        ' This is a separate If rather than an ElseIf, but the presentation cannot equal both "H"
        ' and "L", so at most one block runs. These rows repeat the "H" values for da, l and s but
        ' never set d, so H is emitted as 0.
        If ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation = "L" Then
            If (dn = 100) Then
                da = 243
                l = 131
                s = 24
            ElseIf (dn = 125) Then
                da = 243
                l = 152
                s = 24
            ElseIf (dn = 160) Then
                da = 282
                l = 170
                s = 29
            ElseIf (dn = 200) Then
                da = 380
                l = 196
                s = 29
            ElseIf (dn = 250) Then
                da = 416
                l = 238
                s = 38
            ElseIf (dn = 315) Then
                da = 525
                l = 282
                s = 38
            End If
        End If

        Dim Farbe As String

        ' "P1" takes the colour from part 07 option 02 and "NCS" from part 07 option 03. Anything
        ' else uses RAL 9003, unlike the RAL 9010 default of the other cover functions.
        If (ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1") Then
            Farbe = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation

        ElseIf (ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "NCS") Then
            Farbe = ordercode.GetPart("07").GetOption("03").CurrentSignature.Presentation

        Else
            Farbe = "RAL 9003"

        End If

        result.AddColor("FARBE1", Farbe.ToString())
        result.AddVariable("L", l)
        result.AddVariable("H", d)
        result.AddVariable("D", dn)
        result.AddVariable("S", s)
        result.AddVariable("DA", da)
        result.AddColorShaded("FARBE2", Farbe.ToString())

        Return result

    End Function

#End Region

    ' ---------------------------------------------------------------
    ' Section-Ends
    ' ---------------------------------------------------------------
End Class
