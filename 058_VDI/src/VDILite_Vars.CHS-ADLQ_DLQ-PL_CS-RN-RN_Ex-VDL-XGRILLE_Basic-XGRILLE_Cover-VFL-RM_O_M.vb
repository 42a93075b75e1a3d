' Each shared function turns one order code into drawing variables: it reads the order code's
' options as text or as a Double, maps them through fixed branches to dimensions, 0/1 flags and
' color names, and returns a new VdiVariableData. Part and option keys are two-digit strings, and
' each function reads its own set of them. These functions use no shared fields: every call
' creates its own VdiVariableData and works only on locals, so calls can come in any order. The
' AddVariable and AddColor key strings, not the local names, decide what the returned data holds,
' and they often differ from the locals.
Imports CYSADEX.Business.Product.VDI.Interfaces
Imports CYSADEX.Core.Configuration.Interfaces
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Language
Imports CYSADEX.Core.Log
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Data
Imports CYSADEX.Core.CrossPlatform
Imports VDI.Interfaces
Imports CYSADEX.Core.Product.VDI.Interfaces
Imports CYSADEX.ProductGroup.Interfaces
Imports System.Data
Imports CYSADEX.Business.Product

Partial Public Class VDILite_Vars
    ''' <summary>
    ''' Reads a height selection from part 01, lengths from part 02, 0/1 flags from parts 03, 09 and
    ''' 10, and the two colors from parts 06 and 12, then emits twelve variables and two colors.
    ''' </summary>
    Protected Friend Shared Function VARSLite_CHS(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim variables As VdiVariableData = New VdiVariableData()
        Dim a, da, db, e, f, dp, dlb, hs As Double
        Dim dbt, d0, d0p, rf As Integer
        Dim fr, fa As String
        fr = String.Empty
        fa = String.Empty

        Dim UA As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim UD As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        Dim P1 As String = ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation
        Dim metal As String = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation
        Dim FAF As String = ordercode.GetPart("03").GetOption("03").CurrentSignature.Presentation

        dlb = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        a = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)()
        da = ordercode.GetPart("02").GetOption("05").CurrentSignature.GetValue(Of Double)()


        d0p = 0
        d0 = 0
        dbt = 0
        ' db is the part 02 option 01 length less 5, and dp is option 04 plus 32; for example 1000
        ' and 100 give 995 and 132.
        db = dlb - 5
        dp = a + 32
        rf = 0
        ' Default color texts. Later branches replace them only when part 12 option 01 is "P1" or
        ' the metal option is "W" or "G".
        fr = "ALUMINIUMPOLIERT"
        fa = "RAL 9005"

        ' hs depends first on UA, then on UD. For example UA "35" with UD "3" gives 108.4. Any UA
        ' other than "18" or "35" uses the last table, where only UD "1" gives 70 and any other UD
        ' gives 115.
        If UA = "18" Then
            If UD = "1" Then
                hs = 38.0
            Else
                hs = 54.8
            End If
        ElseIf UA = "35" Then
            If UD = "1" Then
                hs = 54.8
            ElseIf UD = "2" Then
                hs = 81.6
            ElseIf UD = "3" Then
                hs = 108.4
            Else
                hs = 135.2
            End If
        Else
            If UD = "1" Then
                hs = 70.0
            Else
                hs = 115.0
            End If
        End If

        ' The length must match one of these five values exactly as a Double; for example 1050
        ' gives e 440 and f 603. Any other length leaves e and f at 0, the default of an
        ' unassigned Double.
        If dlb = 900 Then
            e = 440
            f = 453
        ElseIf dlb = 1000 Then
            e = 415
            f = 578
        ElseIf dlb = 1050 Then
            e = 440
            f = 603
        ElseIf dlb = 1100 Then
            e = 540
            f = 553
        ElseIf dlb = 1200 Then
            e = 590
            f = 603
        End If

        ' The next four checks each raise one Integer flag from 0 to 1 on an exact text match;
        ' unmatched options leave the flag at 0.
        If FAF = "LS" Then
            dbt = 1
        End If

        If ordercode.GetPart("03").GetOption("02").CurrentSignature.Presentation = "D" Then
            d0p = 1
        End If

        If ordercode.GetPart("10").GetOption("01").CurrentSignature.Presentation = "NO" Then
            rf = 1
        End If


        If ordercode.GetPart("09").GetOption("01").CurrentSignature.Presentation = "CT" Then
            d0 = 1
        End If

        ' With "P1" the first color is the raw presentation text of part 12 option 02, passed on
        ' without mapping.
        If (P1 = "P1") Then
            fr = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation

        End If

        ' Only "W" and "G" replace the second color; any other metal value keeps the default set
        ' above.
        If metal = "W" Then
            fa = "RAL 9010"

        ElseIf metal = "G" Then
            fa = "RAL 9006"
        End If

        ' Locals go out under different keys: db as "LG", dp as "HG", dbt as "DL", d0p as "DB", rf
        ' as "NO", d0 as "CT", e as "C1", f as "C2".
        variables.AddVariable("L", dlb)
        variables.AddVariable("D", a)
        variables.AddVariable("HL", da)
        variables.AddVariable("SH", hs)
        variables.AddVariable("LG", db)
        variables.AddVariable("HG", dp)
        variables.AddVariable("DL", dbt)
        variables.AddVariable("DB", d0p)
        variables.AddVariable("NO", rf)
        variables.AddVariable("CT", d0)
        variables.AddVariable("C1", e)
        variables.AddVariable("C2", f)

        ' The color keys here are "Farbe1" and "Farbe2" in mixed case, while several other
        ' functions in this class use "FARBE1".
        variables.AddColor("Farbe1", fr.ToString())
        variables.AddColor("Farbe2", fa.ToString())


        Return variables
    End Function
    ''' <summary>
    ''' Reads a mounting option, model, color and finish options from parts 01 and 05 and a nominal
    ''' size from part 02, then emits size-table values, cumulative size flags, an offset and one
    ''' color.
    ''' </summary>
    Protected Friend Shared Function VARSLite_ADLQ_DLQ(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim variables As New VdiVariableData()
        Dim vl300I, vl400I, vl500I, vl600i, vl680i, LD, DEI As Integer
        Dim A, c, H, l, h3, q3, lf, lh, z, DS, DST, AOFF As Double
        Dim fr As String

        ' H1 is fixed at 13; H2 and the first AOFF value come from part 01 option 03 and feed the
        ' offset computed below.
        Dim H1 As Double = 13
        Dim H2 As Double

        vl300I = 0
        vl400I = 0
        vl500I = 0
        vl600i = 0
        vl680i = 0

        LD = 0
        DEI = 0
        DS = 50

        AOFF = 0.0
        H2 = 0.0


        Dim am As String = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation
        ' "A" and any unlisted value give the same pair, H2 29 and offset 0.
        If (am = "A") Then
            H2 = 29
            AOFF = 0.0
        ElseIf (am = "AR" Or am = "C") Then
            H2 = 52
            AOFF = 33.0
        ElseIf (am = "AG") Then
            H2 = 95
            AOFF = 70.0
        Else
            H2 = 29
            AOFF = 0.0
        End If


        ' The table offset is replaced by the negated sum H2 - AOFF + H1. "AR" or "C" gives -(52 -
        ' 33 + 13) = -32, "AG" gives -(95 - 70 + 13) = -38, and "A" gives -(29 + 13) = -42.
        AOFF = -(H2 - AOFF + H1)

        Dim Model1 As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation

        Dim ldtype As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        ' Color precedence: "P1" in part 05 takes the raw text of part 05 option 02. Otherwise
        ' model "ADLQ" gets one fixed color and every other model gets another.
        If ldtype = "P1" Then
            fr = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        ElseIf Model1 = "ADLQ" Then
            fr = "ALUMINIUMMATT"
        Else
            fr = "RAL 9010"
        End If


        ' DT is the nominal size that selects the table branch below and also feeds L and H.
        Dim DT As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        If ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "L" Then
            LD = 1
        End If

        Dim AF As String = ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation
        ' DEI becomes 1 for finish "M" or "MN"; any other value leaves it 0.
        If AF = "M" Or AF = "MN" Then
            DEI = 1
        End If

        ' The VL flags build up with size: 300 sets VL300, 400 adds VL400, 500 adds VL500, and 600
        ' and 625 add VL600. 625 repeats the 600 values except z, lh and lf. DS stays 50 except
        ' for 500, which sets 48.
        If (DT = 250) Then
            q3 = 216
            h3 = 250
            l = 158
            A = 139
            DST = 8
            z = 5.5
            lh = 37
            lf = 0
        ElseIf (DT = 300) Then
            vl300I = 1
            q3 = 266
            h3 = 250
            l = 158
            A = 139
            DST = 10
            z = 4
            lh = 34
            lf = 4

        ElseIf (DT = 400) Then
            vl300I = 1
            vl400I = 1
            q3 = 372
            h3 = 295
            l = 198
            A = 164
            DST = 4
            z = 2
            lh = 30
            lf = 2
        ElseIf (DT = 500) Then
            vl300I = 1
            vl400I = 1
            vl500I = 1
            q3 = 476
            h3 = 345
            l = 248
            A = 189
            DS = 48
            DST = 2
            z = 1
            lh = 28.5
            lf = 1
        ElseIf (DT = 600) Then
            vl300I = 1
            vl400I = 1
            vl500I = 1
            vl600i = 1
            q3 = 567
            h3 = 410
            l = 313
            A = 222
            DST = 1
            z = 1
            lh = 27.5
            lf = 1
        ElseIf (DT = 625) Then
            vl300I = 1
            vl400I = 1
            vl500I = 1
            vl600i = 1
            q3 = 567
            h3 = 410
            l = 313
            A = 222
            DST = 1
            z = 2
            lh = 29.4
            lf = 2
        End If

        ' c and H both equal DT - 85; for example DT 400 gives 315 for both.
        c = DT - 110 + 25


        H = DT - 110 + 25

        variables.AddVariable("ND", DT)
        variables.AddVariable("H1", H1)
        variables.AddVariable("H2", H2)
        variables.AddVariable("VL300", vl300I)
        variables.AddVariable("VL400", vl400I)
        variables.AddVariable("VL500", vl500I)
        variables.AddVariable("VL600", vl600i)
        variables.AddVariable("VL680", vl680i)
        variables.AddVariable("LD", LD)
        variables.AddVariable("DST", DST)
        variables.AddVariable("DE", DEI)
        ' Some keys are crossed against the locals: c goes out as "L", DS as "C", l as "D", lh as
        ' "LF", z as "LH" and lf as "LK".
        variables.AddVariable("L", c)
        variables.AddVariable("H", H)
        variables.AddVariable("Q3", q3)
        variables.AddVariable("H3", h3)
        variables.AddVariable("A", A)
        variables.AddVariable("C", DS)
        variables.AddVariable("D", l)
        variables.AddVariable("LF", lh)
        variables.AddVariable("LH", z)
        variables.AddVariable("LK", lf)
        variables.AddVariable("AOFF", AOFF)
        variables.AddColor("FARBE1", fr.ToString())

        Return variables
    End Function
    ''' <summary>
    ''' Reads three numeric dimensions from part 02 and color options from parts 04 and 05, derives
    ''' two values from part 02 option 03, and emits four variables and two colors.
    ''' </summary>
    Protected Friend Shared Function VARSLite_PL_CS(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim variables As New VdiVariableData()
        Dim egb, FD As String

        Dim DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim h = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        ' Both B and D come from part 02 option 03. B is the value plus 270, and D is half of
        ' (value - 180) with the sign flipped. A value of 100 gives B 370 and D 40; a value of 240
        ' gives D -30.
        Dim B = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)() + 270
        Dim D = (ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)() - 180) / 2 * -1

        Dim KAT As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
        Dim FAT As String = ordercode.GetPart("04").GetOption("02").CurrentSignature.Presentation
        Dim FI As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation

        ' FI chooses the second color: an empty FI gives the first literal, "W" the second, and
        ' any other value the third.
        If FI = "" Then
            FD = "RAL 9005"
        ElseIf FI = "W" Then
            FD = "RAL 9010"
        Else
            FD = "RAL 9006"
        End If

        ' An empty KAT selects the fixed first color; otherwise the raw text of part 04 option 02
        ' is used unchanged.
        If KAT = "" Then
            egb = "ALUMINIUMPOLIERT"
        Else
            egb = FAT
        End If

        ' Keys differ from the locals: DN goes out as "E", h as "F", B as "W" and D as "B".
        variables.AddVariable("E", DN)
        variables.AddVariable("F", h)
        variables.AddVariable("W", B)
        variables.AddVariable("B", D)
        variables.AddColor("FARBE1", egb.ToString())
        variables.AddColor("FARBE2", FD.ToString())
        Return variables
    End Function

    ''' <summary>
    ''' Reads five options from parts 01, 03 and 04 and a nominal size from part 02, then adjusts
    ''' base lengths through a chain of blocks. Each block may overwrite L and X, so the order of
    ''' the blocks decides the result.
    ''' </summary>
    Protected Friend Shared Function VARSLite_RN(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim variables As New VdiVariableData
        Dim D, d1, D2, D3, X, L, l1, T, KD, KH, KL, fl, NFL, LS, N, PY, PZ As Integer
        Dim EG, fr As String
        EG = ordercode.GetPart("01").GetOption("00").CurrentSignature.Presentation

        Dim UR As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim UA As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        Dim UD As String = ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation
        Dim DN As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim FA As String = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation
        Dim FI As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation

        ' CInt converts DN - 1 to an Integer, rounding any fraction to the nearest even value; DN
        ' 160 gives D 159.
        D = CInt(DN - 1)
        T = 0
        fl = 0
        NFL = 1
        LS = 0
        ' Defaults that hold unless a later block changes them: X 50, KH 174, KL 182, KD 46, N 4,
        ' PY 300 and PZ 320.
        X = 50
        KH = 174
        KL = 182
        KD = 46
        N = 4
        PY = 300
        PZ = 320

        ' The base length splits at 250. Sizes below 250 get L 310 and l1 232; 250 and above get L
        ' 400 and l1 312.
        If DN < 250 Then
            L = 310
            l1 = 232
        Else
            L = 400
            l1 = 312

        End If

        ' DN 80 with UA "P1" shortens the part to L 250 and X 30, and FA "D2" then widens it to L
        ' 330 and X 70. The later "FL" and "S" blocks can still overwrite L.
        If DN = 80 Then
            If UA = "P1" Then
                L = 250
                X = 30
                If FA = "D2" Then
                    L = 330
                    X = 70
                End If
            End If
        End If

        ' LS depends only on FA "D2", whatever DN is.
        If FA = "D2" Then
            LS = 1
        End If

        ' D3 is set only when UR is "D" and DN matches one of the eight listed sizes exactly; for
        ' example 160 gives 262.
        If UR = "D" Then
            If DN = 80 Then
                D3 = 181
            ElseIf DN = 100 Then
                D3 = 200
            ElseIf DN = 125 Then
                D3 = 220
            ElseIf DN = 160 Then
                D3 = 262
            ElseIf DN = 200 Then
                D3 = 300
            ElseIf DN = 250 Then
                D3 = 356
            ElseIf DN = 315 Then
                D3 = 418
            ElseIf DN = 400 Then
                D3 = 500
            End If
        End If
        ' "FL" swaps the fl/NFL pair from 0/1 to 1/0 and sets d1, D2 and L by size. L is 290 up to
        ' 200 and 380 from 250. N rises to 6 for 160 to 250 and to 8 for 315 and 400.
        If UD = "FL" Then
            fl = 1
            NFL = 0
            If DN = 100 Then
                d1 = 132
                D2 = 152
                L = 290

            ElseIf DN = 125 Then
                d1 = 157
                D2 = 177
                L = 290
            ElseIf DN = 160 Then
                d1 = 192
                D2 = 213
                L = 290
                N = 6
            ElseIf DN = 200 Then
                d1 = 233
                D2 = 253
                L = 290
                N = 6
            ElseIf DN = 250 Then
                d1 = 283
                D2 = 303
                L = 380
                N = 6
            ElseIf DN = 315 Then
                d1 = 352
                D2 = 378
                L = 380
                N = 8
            ElseIf DN = 400 Then
                d1 = 438
                D2 = 464
                L = 380
                N = 8
            End If
            ' UR "D" lengthens the flanged L by 80, for example 290 to 370 for DN 200. It also
            ' returns N to 4 for DN 160 and 200.
            If UR = "D" Then
                L = L + 80
                If DN = 160 Or DN = 200 Then
                    N = 4
                End If
            End If
        End If
        ' This block runs after the "FL" block, so EG "S" sets L to 250 even for flanged parts. It
        ' also reduces KL to 130 and KD to 40. Only DN 80 keeps the narrower X values, and with FA
        ' "D2" L becomes 330.
        If EG = "S" Then
            X = 50
            L = 250
            KL = 130
            KD = 40
            If DN = 80 Then
                X = 30
                If FA = "D2" Then
                    X = 70
                    L = 330
                End If
            End If
        End If
        ' An empty FI lowers PY and PZ to 200; any other value keeps 300 and 320.
        If FI = "" Then
            PY = 200
            PZ = 200
        End If

        ' The color follows UA: "P1" and "A2" each have their own literal, and any other value
        ' gets the third.
        If UA = "P1" Then
            fr = "RAL 7001"
        ElseIf UA = "A2" Then
            fr = "ALUMINIUMPOLIERT"
        Else
            fr = "ZINKMATT"
        End If

        variables.AddVariable("L", L)
        variables.AddVariable("L1", l1)
        variables.AddVariable("D", D)
        variables.AddVariable("D1", d1)
        variables.AddVariable("D2", D2)
        variables.AddVariable("D3", D3)
        variables.AddVariable("X", X)
        variables.AddVariable("LS", LS)
        variables.AddVariable("FL", fl)
        variables.AddVariable("NFL", NFL)
        variables.AddVariable("T", T)
        ' KL goes out under the key "KB".
        variables.AddVariable("KB", KL)
        variables.AddVariable("KD", KD)
        variables.AddVariable("KH", KH)
        variables.AddVariable("N", N)
        variables.AddVariable("PY", PY)
        variables.AddVariable("PZ", PZ)
        variables.AddColor("FARBE1", fr.ToString)
        Return variables
    End Function
    ''' <summary>
    ''' Uses the same length, D3 and color rules as VARSLite_RN but with Doubles, without the flange
    ''' and "S" blocks, and with fewer outputs. Here part 01 option 02 (EG) takes the place of UA
    ''' for the "P1" length rule and for the color.
    ''' </summary>
    Protected Friend Shared Function VARSLite_RN_Ex(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim variables As New VdiVariableData
        Dim L, l1, D, D3, X, LS, KL, KD, KH As Double
        Dim EG, fr As String
        Dim UR As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        EG = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        Dim DN As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim FA As String = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation
        ' D is DN - 1 kept as a Double, so no rounding happens. D3 starts at 0, so a UR other than
        ' "D" or an unlisted size emits 0.
        D = DN - 1
        LS = 0
        X = 50
        KH = 174
        KL = 182
        KD = 46
        D3 = 0
        If DN < 250 Then
            L = 310
            l1 = 232
        Else
            L = 400
            l1 = 312

        End If

        If DN = 80 Then
            If EG = "P1" Then
                L = 250
                X = 30
                If FA = "D2" Then
                    L = 330
                    X = 70
                End If
            End If
        End If

        If FA = "D2" Then
            LS = 1
        End If

        If UR = "D" Then
            If DN = 80 Then
                D3 = 181
            ElseIf DN = 100 Then
                D3 = 200
            ElseIf DN = 125 Then
                D3 = 220
            ElseIf DN = 160 Then
                D3 = 262
            ElseIf DN = 200 Then
                D3 = 300
            ElseIf DN = 250 Then
                D3 = 356
            ElseIf DN = 315 Then
                D3 = 418
            ElseIf DN = 400 Then
                D3 = 500
            End If
        End If

        If EG = "P1" Then
            fr = "RAL 7001"
        ElseIf EG = "A2" Then
            fr = "ALUMINIUMPOLIERT"
        Else
            fr = "ZINKMATT"
        End If
        variables.AddVariable("L", L)
        variables.AddVariable("L1", l1)
        variables.AddVariable("D", D)
        variables.AddVariable("D3", D3)
        variables.AddVariable("X", X)
        variables.AddVariable("LS", LS)
        variables.AddVariable("KB", KL)
        variables.AddVariable("KD", KD)
        variables.AddVariable("KH", KH)
        variables.AddColor("FARBE1", fr.ToString)
        Return variables
    End Function
    ''' <summary>
    ''' Reads a nominal size from part 02, variant options from part 01 and a color option from part
    ''' 05, then emits a dimension table, a derived H2, several 0/1 flags and the same color twice.
    ''' </summary>
    Protected Friend Shared Function VARSLite_VDL(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim variables As VdiVariableData = New VdiVariableData()
        Dim da, d1, D2, FA2, FAN, H, H2, H3, H4, H5, A, B, NL, SN As Double
        Dim fa, g2, g, FAH, M, LB As Integer
        Dim fr As String = String.Empty
        da = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim ET As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        fa = 0
        g2 = 0
        g = 0
        FAH = 0
        M = 0
        SN = 65
        ' NL is twice the size; for example 315 gives 630.
        NL = 2 * da
        fr = "RAL 9010"

        ' Only 315, 400 and 630 have their own rows; any other size, including unlisted ones,
        ' takes the last row. LB is 1 for the two smallest rows only.
        If da = 315 Then
            d1 = 464
            D2 = 248
            FA2 = 400
            FAN = 250
            H = 42
            H2 = 103
            H3 = 432
            H4 = 282
            H5 = 23
            A = 435
            B = 290
            LB = 1
        ElseIf da = 400 Then
            d1 = 567
            D2 = 313
            FA2 = 500
            FAN = 315
            H = 45
            H2 = 112
            H3 = 536
            H4 = 368
            H5 = 23
            A = 500
            B = 351
            LB = 1
        ElseIf da = 630 Then
            d1 = 871
            D2 = 398
            FA2 = 750
            FAN = 400
            H = 51
            H2 = 153
            H3 = 761
            H4 = 468
            H5 = 48
            A = 750
            B = 526
            LB = 0
        Else
            d1 = 1077
            D2 = 498
            FA2 = 950
            FAN = 500
            H = 55
            H2 = 174
            H3 = 1026
            H4 = 568
            H5 = 64
            A = 1000
            B = 741
            LB = 0
        End If


        ' Option 02 decides H2: "V" replaces it with a larger per-size value, and "H" derives it
        ' as H3 - H4. For example, "H" with size 315 gives 432 - 282 = 150, and with 400 gives 536
        ' - 368 = 168. Any other value keeps the table's H2.
        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "V" Then
            If da = 315 Then
                H2 = 219
            ElseIf da = 400 Then
                H2 = 228
            ElseIf da = 630 Then
                H2 = 316
            Else : H2 = 483
            End If
        End If


        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "H" Then
            H2 = H3 - H4
        End If

        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "B" Then
            g = 1
        End If


        ' Option 03 "L" raises exactly one flag: g2 when option 02 is "H", and fa for any other
        ' option 02.
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "L" Then
            If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "H" Then
                g2 = 1
            Else : fa = 1
            End If
        End If
        ' "K" and "S" are exclusive branches of option 05, so at most one of FAH and M becomes 1.
        If ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "K" Then
            FAH = 1
        ElseIf ordercode.GetPart("01").GetOption("05").CurrentSignature.Presentation = "S" Then
            M = 1
        End If

        If ET = "P1" Then
            fr = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
        End If


        ' Many keys are crossed against the locals: FA2 as "DA", FAN as "DAN", H as "H1", NL as
        ' "Q1", A as "Q3", B as "A", SN as "C", fa as "DL", g2 as "DL1", g as "FL", FAH as "K" and
        ' M as "S".
        variables.AddVariable("D", da)
        variables.AddVariable("D1", d1)
        variables.AddVariable("D2", D2)
        variables.AddVariable("DA", FA2)
        variables.AddVariable("DAN", FAN)
        variables.AddVariable("H1", H)
        variables.AddVariable("H2", H2)
        variables.AddVariable("H3", H3)
        variables.AddVariable("H4", H4)
        variables.AddVariable("H5", H5)
        variables.AddVariable("Q1", NL)
        variables.AddVariable("Q3", A)
        variables.AddVariable("A", B)
        variables.AddVariable("C", SN)
        variables.AddVariable("DL", fa)
        variables.AddVariable("DL1", g2)
        variables.AddVariable("FL", g)
        variables.AddVariable("LB", LB)
        variables.AddVariable("K", FAH)
        variables.AddVariable("S", M)
        variables.AddColor("Farbe1", fr.ToString())
        ' The same color text is passed to both AddColor and AddColorShaded under two keys.
        variables.AddColorShaded("Farbe2", fr.ToString())
        Return variables
    End Function
    ''' <summary>
    ''' Reads width and height from part 09 and options from parts 10, 11 and 12, then emits the
    ''' size, a gap value, a bar flag, edge-reduced sizes and one color.
    ''' </summary>
    Protected Friend Shared Function VARSLite_X_GRILLE_Basic(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim variables = New VdiVariableData
        Dim L, H, G As Double
        Dim STEG As Integer
        Dim OEH As Double
        Dim EOL As Double
        Dim FR As String = String.Empty

        Dim P1 As String = ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation

        L = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)()
        H = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)()

        Dim OHG As String = ordercode.GetPart("11").GetOption("01").CurrentSignature.Presentation

        FR = "RAL9010"
        STEG = 0
        G = 0.0
        ' STEG needs L strictly above 625, so 625 itself gives 0.
        If L > 625 Then
            STEG = 1
        End If

        ' Part 10 "B1" sets G to 11.5; any other value leaves 0.
        If ordercode.GetPart("10").GetOption("01").CurrentSignature.Presentation = "B1" Then
            G = 11.5
        End If

        If (P1 = "P1") Then
            FR = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        End If

        ' Both edge sizes shrink by the same amount: 15 for "KB", none for "VS", and 5 for any
        ' other value. For example L 825 with "KB" gives EOL 810.
        If (OHG = "KB") Then
            OEH = H - 15.0
            EOL = L - 15.0
        ElseIf (OHG = "VS") Then
            OEH = H
            EOL = L
        Else
            OEH = H - 5.0
            EOL = L - 5.0
        End If


        variables.AddVariable("L", L)
        variables.AddVariable("H", H)
        variables.AddVariable("G", G)
        variables.AddVariable("STEG", STEG)
        ' OEH goes out under the key "EOH".
        variables.AddVariable("EOH", OEH)
        variables.AddVariable("EOL", EOL)

        variables.AddColor("FARBERAL1", FR.ToString)
        Return variables
    End Function
    ''' <summary>
    ''' Reads width and height from part 09, options from parts 10 and 11, and two colors from parts
    ''' 12 and 13, then emits size, a count N, two bar flags, edge-reduced sizes and two colors.
    ''' </summary>
    Protected Friend Shared Function VARSLite_X_GRILLE_Cover(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim variables As VdiVariableData = New VdiVariableData
        Dim FRAL1, FRAL2 As String
        FRAL1 = String.Empty
        FRAL2 = String.Empty
        Dim STEG, STEGVERTIKAL, N As Integer
        Dim L, H, G, OEH, EOL As Double

        Dim P1 As String = ordercode.GetPart("12").GetOption("01").CurrentSignature.Presentation
        Dim P2 As String = ordercode.GetPart("13").GetOption("01").CurrentSignature.Presentation

        L = ordercode.GetPart("09").GetOption("01").CurrentSignature.GetValue(Of Double)()
        H = ordercode.GetPart("09").GetOption("02").CurrentSignature.GetValue(Of Double)()

        Dim OHG As String = ordercode.GetPart("11").GetOption("01").CurrentSignature.Presentation

        FRAL1 = "RAL9005"
        FRAL2 = "RAL9006"
        STEG = 0
        STEGVERTIKAL = 0
        N = 3
        G = 0.0
        ' STEG depends on H above 125, and STEGVERTIKAL depends separately on L above 625.
        If H > 125 Then
            STEG = 1
        End If

        If L > 625 Then
            STEGVERTIKAL = 1
        End If

        ' N needs an exact height match: 125 and 225 give 4, 325 gives 6, 425 gives 9 and 525
        ' gives 11. Any other height keeps 3; for example H 425 gives N 9 and STEG 1.
        If (H = 125) Or (H = 225) Then
            N = 4
        ElseIf H = 325 Then
            N = 6
        ElseIf H = 425 Then
            N = 9
        ElseIf H = 525 Then
            N = 11
        End If

        ' "B1" gives 12.5 here, while the Basic grille uses 11.5.
        If ordercode.GetPart("10").GetOption("01").CurrentSignature.Presentation = "B1" Then
            G = 12.5
        End If

        If P1 = "P1" Then
            FRAL1 = ordercode.GetPart("12").GetOption("02").CurrentSignature.Presentation
        End If

        ' The second color is replaced only when part 13 option 01 is "P2", using the raw text of
        ' part 13 option 02.
        If P2 = "P2" Then
            FRAL2 = ordercode.GetPart("13").GetOption("02").CurrentSignature.Presentation
        End If


        ' The reduction rules differ from the Basic grille: "SP" subtracts 5, "VS" subtracts
        ' nothing, and any other value, including "KB", subtracts 15.
        If (OHG = "SP") Then
            OEH = H - 5.0
            EOL = L - 5.0
        ElseIf (OHG = "VS") Then
            OEH = H
            EOL = L
        Else
            OEH = H - 15.0
            EOL = L - 15.0
        End If
        variables.AddVariable("L", L)
        variables.AddVariable("H", H)
        variables.AddVariable("N", N)
        variables.AddVariable("G", G)
        variables.AddVariable("STEG", STEG)
        variables.AddVariable("STEGVERTIKAL", STEGVERTIKAL)
        variables.AddVariable("EOH", OEH)
        variables.AddVariable("EOL", EOL)
        variables.AddColor("FARBERAL1", FRAL1.ToString)
        variables.AddColor("FARBERAL2", FRAL2.ToString)
        Return variables
    End Function
    ''' <summary>
    ''' Picks four dimensions for one of seven nominal sizes. A size not in the list emits DA, D1,
    ''' D2 and L as 0, the default of an unassigned Double.
    ''' </summary>
    Protected Friend Shared Function VARSLite_VFL(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim variables As New VdiVariableData()
        Dim DN, DA, D1, D2, L As Double
        DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        If DN = 80 Then
            DA = 78
            L = 86
            D1 = 74.5
            D2 = 71
        ElseIf DN = 100 Then
            DA = 98
            L = 100
            D1 = 93.5
            D2 = 87.5
        ElseIf DN = 125 Then
            DA = 122
            L = 118
            D1 = 118
            D2 = 109.5
        ElseIf DN = 150 Then
            DA = 143
            L = 148
            D1 = 137
            D2 = 126.5
        ElseIf DN = 160 Then
            DA = 156
            L = 148
            D1 = 150
            D2 = 138.5
        ElseIf DN = 200 Then
            DA = 196
            L = 175
            D1 = 192
            D2 = 175
        ElseIf DN = 250 Then
            DA = 246
            L = 220
            D1 = 242
            D2 = 222.5

        End If

        variables.AddVariable("DN", DN)
        variables.AddVariable("DA", DA)
        variables.AddVariable("D1", D1)
        variables.AddVariable("D2", D2)
        variables.AddVariable("L", L)


        Return variables
    End Function
    ''' <summary>
    ''' C, L and R start at 1. Only C changes, dropping to 0 when the part 02 option 01 presentation
    ''' is empty, so L and R are emitted as 1 in every case.
    ''' </summary>
    Protected Friend Shared Function VARSLite_RM_O_M(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim variables As New VdiVariableData()
        Dim uftyp As String
        uftyp = ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation
        Dim C, L, R As Integer


        C = 1
        L = 1
        R = 1

        If uftyp = "" Then
            C = 0
        End If

        variables.AddVariable("C", C)
        variables.AddVariable("L", L)
        variables.AddVariable("R", R)
        Return variables
    End Function

End Class
