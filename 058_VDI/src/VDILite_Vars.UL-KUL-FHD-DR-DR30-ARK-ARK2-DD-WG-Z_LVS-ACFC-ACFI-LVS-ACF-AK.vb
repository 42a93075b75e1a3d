' Converts the selections of an order code into named numeric variables and color names, gathered
' in a VdiVariableData, with one shared function per variant. Each function reads option values
' and presentations through GetPart, GetOption and CurrentSignature, using two-digit part and
' option keys. It derives counts, 0/1 flags and dimensions from them through threshold bands or
' lookup tables, then stores the results with AddVariable, AddColor or AddColorShaded. The
' functions share no state and none calls another, so they can run in any order; each only reads
' the order code and returns a new result object.
Imports CYSADEX.Core.Model.IOC

Partial Public Class VDILite_Vars

    ''' <summary>
    ''' Reads width and height from part 02 and derives a count from the height, two 0/1 flags and a
    ''' pair of color names. It returns them as variables B, H, ER, MS and A and colors FARBE1 and
    ''' FARBE2.
    ''' </summary>
    Protected Friend Shared Function VARSLite_UL(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim res As New VdiVariableData
        Dim tmpB As Double
        Dim tmpH As Double
        Dim a As Double
        Dim z As Double
        Dim a1 As Double
        Dim tmpC1 As Integer
        Dim c1ColorOberflacheName As String = String.Empty
        Dim c2ColorOberflacheName As String = String.Empty


        tmpB = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        tmpH = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()

        ' Counts whole hundreds in (H − 15)/100 by subtracting 1 until the rest is at most 1. A
        ' rest below 0.21 rounds down and anything else rounds up. Example: H = 450 gives 4.35,
        ' and four subtractions leave 0.35, so A = 5; H = 430 leaves 0.15, so A = 4. An H below 15
        ' skips the loop and yields 0.
        a1 = ((tmpH - 15) / 100)
        tmpC1 = 0
        Do Until a1 <= 1
            a1 = a1 - 1
            tmpC1 = tmpC1 + 1
        Loop
        If a1 < 0.21 Then
            a1 = tmpC1
        Else
            a1 = tmpC1 + 1
        End If
        ' MS is 1 only for widths strictly above 977; a width of exactly 977 gives 0.
        If tmpB > 977 Then
            z = 1
        Else
            z = 0
        End If
        ' ER is 1 only when part 03 option 01 shows exactly "ER"; any other presentation gives 0.
        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "ER" Then
            a = 1
        Else
            a = 0
        End If

        ' With no coating selection the two default surface names apply, and they differ. "P1"
        ' takes option 02, "PS" takes option 03 and any other value takes option 04; in those
        ' three cases FARBE2 copies FARBE1.
        If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "" Then
            c1ColorOberflacheName = "ALUMINIUMMATT"
            c2ColorOberflacheName = "ZINKMATT"
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "P1" Then
            c1ColorOberflacheName = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
            c2ColorOberflacheName = c1ColorOberflacheName
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "PS" Then
            c1ColorOberflacheName = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
            c2ColorOberflacheName = c1ColorOberflacheName
        Else
            c1ColorOberflacheName = ordercode.GetPart("06").GetOption("04").CurrentSignature.Presentation
            c2ColorOberflacheName = c1ColorOberflacheName
        End If

        res.AddVariable("B", tmpB)
        res.AddVariable("H", tmpH)
        res.AddVariable("ER", a)
        res.AddVariable("MS", z)
        res.AddVariable("A", a1)

        res.AddColor("FARBE1", c1ColorOberflacheName.ToString())
        res.AddColor("FARBE2", c2ColorOberflacheName.ToString())
        Return res
    End Function

    ''' <summary>
    ''' Uses the same counting and color scheme as VARSLite_UL, with the default surface names in
    ''' the opposite order. The count comes from option 02 of part 02, and two extra flags, TS1 and
    ''' TS2, come from option 01 in three bands.
    ''' </summary>
    Protected Friend Shared Function VARSLite_KUL(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim res As New VdiVariableData

        Dim tmpB As Double
        Dim tmpH As Double
        Dim a As Double
        Dim z As Double
        Dim a1 As Double
        Dim ts1 As Double
        Dim ts2 As Double
        Dim tmpC1 As Integer
        Dim c1ColorOberflacheName As String = String.Empty
        Dim c2ColorOberflacheName As String = String.Empty

        tmpH = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        tmpB = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()

        ' Example: a value of 1250 gives 12.35, and twelve subtractions leave 0.35, so A = 13.
        a1 = ((tmpB - 15) / 100)
        tmpC1 = 0

        Do Until a1 <= 1
            a1 = a1 - 1
            tmpC1 = tmpC1 + 1
        Loop

        If a1 < 0.21 Then
            a1 = tmpC1
        Else
            a1 = tmpC1 + 1
        End If

        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "ER" Then
            a = 1
        Else
            a = 0
        End If

        ' Below 997 both flags are 0, from 997 up to below 1601 only TS1 is set, and at 1601 or
        ' more both are set. Example: 1200 gives TS1 = 1 and TS2 = 0.
        If tmpH < 997 Then
            ts1 = 0
            ts2 = 0
        ElseIf tmpH < 1601 Then
            ts1 = 1
            ts2 = 0
        Else
            ts1 = 1
            ts2 = 1
        End If

        If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "" Then
            c1ColorOberflacheName = "ZINKMATT"
            c2ColorOberflacheName = "ALUMINIUMMATT"
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "P1" Then
            c1ColorOberflacheName = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
            c2ColorOberflacheName = c1ColorOberflacheName
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "PS" Then
            c1ColorOberflacheName = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
            c2ColorOberflacheName = c1ColorOberflacheName
        Else
            c1ColorOberflacheName = ordercode.GetPart("06").GetOption("04").CurrentSignature.Presentation
            c2ColorOberflacheName = c1ColorOberflacheName
        End If

        res.AddVariable("H", tmpB)
        res.AddVariable("B", tmpH)
        res.AddVariable("ER", a)
        res.AddVariable("A", a1)
        res.AddVariable("TS1", ts1)
        res.AddVariable("TS2", ts2)

        res.AddColor("FARBE1", c1ColorOberflacheName.ToString())
        res.AddColor("FARBE2", c2ColorOberflacheName.ToString())
        Return res

    End Function

    ''' <summary>
    ''' Passes three dimensions from part 02 through unchanged and adds two 0/1 flags chosen by
    ''' option presentations; no colors are set.
    ''' </summary>
    Protected Friend Shared Function VARSLite_FHD(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim res As New VdiVariableData
        Dim tmpB As Double
        Dim tmpH As Double
        Dim tmpD As Double
        Dim a As Double

        ' MS is 0 when part 01 option 03 has no selection and 1 for any selection.
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "" Then
            a = 0
        Else
            a = 1
        End If

        tmpB = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        tmpH = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        tmpD = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)()


        Dim gas As Double
        ' GAS is 0 only for the exact presentation "WS"; every other value, including no
        ' selection, gives 1.
        If ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation = "WS" Then
            gas = 0
        Else
            gas = 1
        End If

        res.AddVariable("B", tmpB)
        res.AddVariable("H", tmpH)
        res.AddVariable("D", tmpD)
        res.AddVariable("MS", a)
        res.AddVariable("GAS", gas)

        Return res
    End Function

    ''' <summary>
    ''' Publishes diameter and length from part 05 and one color, FARBE1, picked by the coating
    ''' selector in part 07.
    ''' </summary>
    Protected Friend Shared Function VARSLite_DR(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim res As New VdiVariableData
        Dim tmpD As Double
        Dim tmpL As Double
        Dim c1ColorOberflacheName As String = String.Empty

        tmpD = ordercode.GetPart("05").GetOption("01").CurrentSignature.GetValue(Of Double)()
        tmpL = ordercode.GetPart("05").GetOption("02").CurrentSignature.GetValue(Of Double)()
        ' With no coating, part 01 option 01 decides the surface name: no selection gives ZINKMATT
        ' and any selection gives ALUMINIUMPOLIERT. "P1" reads option 02 and "PS" reads option 04.
        ' Any other selector value matches no branch and leaves the name at its initial value.
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "" Then
            If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "" Then
                c1ColorOberflacheName = "ZINKMATT"
            Else
                c1ColorOberflacheName = "ALUMINIUMPOLIERT"
            End If
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
            c1ColorOberflacheName = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "PS" Then
            c1ColorOberflacheName = ordercode.GetPart("07").GetOption("04").CurrentSignature.Presentation
        End If

        res.AddColor("FARBE1", c1ColorOberflacheName.ToString())
        res.AddVariable("D", tmpD)
        res.AddVariable("L", tmpL)
        Return res

    End Function

    ''' <summary>
    ''' Builds the same D, L and FARBE1 as VARSLite_DR. It adds RR, RL and a second color that
    ''' depends only on whether part 06 option 01 is selected.
    ''' </summary>
    Protected Friend Shared Function VARSLite_DR30(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim res As New VdiVariableData
        Dim tmpD As Double
        Dim tmpL As Double
        Dim c1ColorOberflacheName As String = String.Empty
        Dim c2ColorOberflacheName As String = String.Empty
        Dim RR As Double = ordercode.GetPart("03").GetOption("04").CurrentSignature.GetValue(Of Double)()
        Dim RL As Double = ordercode.GetPart("02").GetOption("04").CurrentSignature.GetValue(Of Double)()
        ' A zero RR or RL is replaced by 0.001, so neither published value is ever exactly zero;
        ' any nonzero value passes through unchanged.
        If RR = 0 Then RR = 0.001
        If RL = 0 Then RL = 0.001

        tmpD = ordercode.GetPart("05").GetOption("01").CurrentSignature.GetValue(Of Double)()
        tmpL = ordercode.GetPart("05").GetOption("02").CurrentSignature.GetValue(Of Double)()
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "" Then
            If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "" Then
                c1ColorOberflacheName = "ZINKMATT"
            Else
                c1ColorOberflacheName = "ALUMINIUMPOLIERT"
            End If
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
            c1ColorOberflacheName = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "PS" Then
            c1ColorOberflacheName = ordercode.GetPart("07").GetOption("04").CurrentSignature.Presentation
        End If
        ' FARBE2 is RAL 7001 when part 06 option 01 has no selection and RAL 9005 for any
        ' selection.
        If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "" Then
            c2ColorOberflacheName = "RAL 7001"
        Else
            c2ColorOberflacheName = "RAL 9005"
        End If

        res.AddColor("FARBE1", c1ColorOberflacheName.ToString())
        res.AddColor("FARBE2", c2ColorOberflacheName.ToString())
        res.AddVariable("D", tmpD)
        res.AddVariable("L", tmpL)
        res.AddVariable("RR", RR)
        res.AddVariable("RL", RL)
        Return res

    End Function

    ''' <summary>
    ''' Derives a step count A from the height in fixed bands and the flags K and ER from
    ''' selections. It then chooses two colors, whose defaults depend on part 01 option 02.
    ''' </summary>
    Protected Friend Shared Function VARSLite_ARK(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim res As New VdiVariableData
        Dim tmpB As Double
        Dim tmpH As Double
        Dim a As Double
        Dim abl As Double
        Dim au As Double
        Dim c1ColorOberflacheName As String = String.Empty
        Dim c2ColorOberflacheName As String = String.Empty


        tmpB = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        tmpH = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()

        ' From 675 on the bands are 330 wide. Below 675 gives 1, 675 to 1004 gives 2, each further
        ' band adds one, and 1995 or more gives 6. Example: H = 1200 falls in 1005 to 1334, so A =
        ' 3.
        If tmpH < 675 Then
            a = 1
        ElseIf tmpH < 1005 Then
            a = 2
        ElseIf tmpH < 1335 Then
            a = 3
        ElseIf tmpH < 1665 Then
            a = 4
        ElseIf tmpH < 1995 Then
            a = 5
        Else
            a = 6
        End If

        ' K is 0 when part 01 option 01 shows "1" or the height is in the lowest band, otherwise
        ' 1. Example: H = 600 gives A = 1 and therefore K = 0, whatever option 01 shows.
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "1" Or a = 1 Then
            au = 0
        Else
            au = 1
        End If


        ' ER here is 1 for any selection in part 03 option 01, whereas UL and KUL test for the
        ' exact value "ER".
        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "" Then
            abl = 0
        Else
            abl = 1
        End If

        ' With no coating, FARBE1 stays ALUMINIUMMATT and FARBE2 is ZINKMATT, or STAHLMATT when
        ' part 01 option 02 is selected. A coating selection copies one option into both colors,
        ' as in VARSLite_UL.
        If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "" Then
            If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "" Then
                c1ColorOberflacheName = "ALUMINIUMMATT"
                c2ColorOberflacheName = "ZINKMATT"
            Else
                c1ColorOberflacheName = "ALUMINIUMMATT"
                c2ColorOberflacheName = "STAHLMATT"
            End If
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "P1" Then
            c1ColorOberflacheName = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
            c2ColorOberflacheName = c1ColorOberflacheName
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "PS" Then
            c1ColorOberflacheName = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
            c2ColorOberflacheName = c1ColorOberflacheName
        Else
            c1ColorOberflacheName = ordercode.GetPart("06").GetOption("04").CurrentSignature.Presentation
            c2ColorOberflacheName = c1ColorOberflacheName
        End If

        res.AddVariable("B", tmpB)
        res.AddVariable("H", tmpH)
        res.AddVariable("A", a)
        res.AddVariable("ER", abl)
        res.AddVariable("K", au)

        res.AddColor("FARBE1", c1ColorOberflacheName.ToString())
        res.AddColor("FARBE2", c2ColorOberflacheName.ToString())
        Return res
    End Function

    ''' <summary>
    ''' Uses the same bands, ER flag and colors as VARSLite_ARK, but publishes C in place of K, and
    ''' C depends on the height alone.
    ''' </summary>
    Protected Friend Shared Function VARSLite_ARK2(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim res As New VdiVariableData
        Dim tmpB As Double
        Dim tmpH As Double
        Dim a As Double
        Dim abl As Double
        Dim c As Double
        Dim c1ColorOberflacheName As String = String.Empty
        Dim c2ColorOberflacheName As String = String.Empty


        tmpB = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        tmpH = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()

        ' C is 0 only in the lowest band (height below 675) and 1 in every other band. A follows
        ' the same 330-wide bands as in VARSLite_ARK.
        If tmpH < 675 Then
            a = 1
            c = 0
        ElseIf tmpH < 1005 Then
            a = 2
            c = 1
        ElseIf tmpH < 1335 Then
            a = 3
            c = 1
        ElseIf tmpH < 1665 Then
            a = 4
            c = 1
        ElseIf tmpH < 1995 Then
            a = 5
            c = 1
        Else
            a = 6
            c = 1
        End If


        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "" Then
            abl = 0
        Else
            abl = 1
        End If

        If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "" Then
            If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "" Then
                c1ColorOberflacheName = "ALUMINIUMMATT"
                c2ColorOberflacheName = "ZINKMATT"
            Else
                c1ColorOberflacheName = "ALUMINIUMMATT"
                c2ColorOberflacheName = "STAHLMATT"
            End If
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "P1" Then
            c1ColorOberflacheName = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
            c2ColorOberflacheName = c1ColorOberflacheName
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "PS" Then
            c1ColorOberflacheName = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
            c2ColorOberflacheName = c1ColorOberflacheName
        Else
            c1ColorOberflacheName = ordercode.GetPart("06").GetOption("04").CurrentSignature.Presentation
            c2ColorOberflacheName = c1ColorOberflacheName
        End If

        res.AddVariable("B", tmpB)
        res.AddVariable("H", tmpH)
        res.AddVariable("A", a)
        res.AddVariable("ER", abl)
        res.AddVariable("C", c)

        res.AddColor("FARBE1", c1ColorOberflacheName.ToString())
        res.AddColor("FARBE2", c2ColorOberflacheName.ToString())
        Return res
    End Function

    ''' <summary>
    ''' Starts from a set of default dimensions. It then overrides them from lookup tables keyed by
    ''' the exact diameter D in part 02 option 02, depending on the type and kind selections in part
    ''' 01.
    ''' </summary>
    Protected Friend Shared Function VARSLite_DD(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim res As New VdiVariableData
        Dim tmpD As Double
        Dim tmpD2 As Double
        Dim tmpA As Double
        Dim t1 As Double
        Dim t2 As Double
        Dim u As Double
        Dim k As Double
        Dim f As Double
        Dim m As Double
        Dim adp As Integer
        Dim c1ColorOberflacheName As String = String.Empty
        ' lack, typ and art are each read once as presentations and then compared against fixed
        ' codes below.
        Dim lack As String = ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation
        Dim typ As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        Dim art As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation

        tmpD = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        ' A is read only when part 02 option 01 has a presentation; otherwise tmpA keeps its
        ' default of 0.
        If CStr(ordercode.GetPart("02").GetOption("01").CurrentSignature.Presentation) <> "" Then
            tmpA = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        End If

        ' These are the values used when no table below applies. m gets no default here and stays
        ' 0 unless the kind table sets it.
        adp = 0
        t1 = 0
        t2 = 40
        f = 567
        k = 345
        tmpD2 = 248
        u = 75


        ' T2 drops from 40 to 24 only for kind RQ with a diameter strictly above 250.
        If art = "RQ" Then
            If tmpD > 250 Then
                t2 = 24
            End If
        End If
        ' For type K, diameters 150, 200, 250, 300 and 400 map T1 to 24, 36, 48, 60 and 84. Any
        ' other diameter, including 500, gets 108.
        If typ = "K" Then
            If tmpD = 150 Then
                t1 = 24
            ElseIf tmpD = 200 Then
                t1 = 36
            ElseIf tmpD = 250 Then
                t1 = 48
            ElseIf tmpD = 300 Then
                t1 = 60
            ElseIf tmpD = 400 Then
                t1 = 84
            Else
                t1 = 108
            End If
        End If

        ' With no kind selection, ADP becomes 1 and a per-diameter table replaces the defaults.
        ' Example: D = 300 gives f = 372, k = 295, D2 = 198, u = 65 and m = 375. Diameter 500
        ' changes only m, and a diameter outside the table keeps all defaults while ADP is still
        ' 1.
        If art = "" Then
            adp = 1
            If tmpD = 150 Then
                f = 216
                k = 250
                tmpD2 = 158
                u = 60
                m = 219
            ElseIf tmpD = 200 Then
                f = 266
                k = 250
                tmpD2 = 158
                u = 60
                m = 269
            ElseIf tmpD = 250 Then
                f = 290
                k = 250
                tmpD2 = 158
                u = 60
                m = 293
            ElseIf tmpD = 300 Then
                f = 372
                k = 295
                tmpD2 = 198
                u = 65
                m = 375
            ElseIf tmpD = 400 Then
                f = 476
                k = 295
                tmpD2 = 198
                u = 65
                m = 497
            ElseIf tmpD = 500 Then
                m = 571
            End If
        End If

        ' No lacquer selection gives RAL 9010 and "P1" reads option 02; any other value leaves the
        ' initial name.
        If lack = "" Then
            c1ColorOberflacheName = "RAL 9010"
        ElseIf lack = "P1" Then
            c1ColorOberflacheName = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        End If

        res.AddColor("FARBE1", c1ColorOberflacheName.ToString())
        res.AddVariable("D", tmpD)
        res.AddVariable("D2", tmpD2)
        res.AddVariable("A", tmpA)
        res.AddVariable("T1", t1)
        res.AddVariable("T2", t2)
        res.AddVariable("U", u)
        res.AddVariable("K", k)
        res.AddVariable("M", f)
        res.AddVariable("F", m)
        res.AddVariable("ADP", adp)
        Return res
    End Function

    ''' <summary>
    ''' Derives field sizes from width and height, halving them where needed, then sets 0/1 flags
    ''' BB1 to BB5 and HB1 to HB3 by size bands and computes a spacing per band. Material constants
    ''' and one color complete the result.
    ''' </summary>
    Protected Friend Shared Function VARSLite_WG(ByVal ordercode As IOrderCode) As VdiVariableData

        Dim res As New VdiVariableData
        Dim tmpB As Double
        Dim tmpH As Double
        Dim t4 As Double
        Dim tmpT1 As Double
        Dim ag1 As Double
        Dim ag2 As Double
        Dim l As Double
        Dim bb1 As Double
        Dim bb2 As Double
        Dim bb3 As Double
        Dim bb4 As Double
        Dim bb5 As Double
        Dim hb1 As Double
        Dim hb2 As Double
        Dim hb3 As Double
        Dim c1ColorOberflacheName As String = String.Empty
        Dim u As Double
        Dim n As Double
        Dim d As Double
        Dim p As Double
        Dim t2 As Double
        Dim t3 As Double
        Dim bht As Double
        Dim bbt As Double
        '-------------------
        tmpB = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        tmpH = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        bb1 = 0 : bb2 = 0 : bb3 = 0 : bb4 = 0 : bb5 = 0
        hb1 = 0 : hb2 = 0 : hb3 = 0
        tmpT1 = 0 : t2 = 0 : t3 = 0 : t4 = 0
        ' p and d start as the full width and height. When a side is split its size becomes (size
        ' − 100)/2, and BT and HT record which sides were split.
        d = tmpH : p = tmpB
        bht = 0 : bbt = 0
        ' Above an area of 4,000,000 the larger side is always split, with the width winning a
        ' tie. The other side is split only if it exceeds its own limit, 2400 for width or 2310
        ' for height. Example: B = 2200 and H = 2000 give an area of 4,400,000, so p = 1050, BT =
        ' 1, and d stays 2000.
        If (tmpH * tmpB) > 4000000 Then
            If tmpB = tmpH Or tmpB > tmpH Then
                p = (tmpB - 100) / 2
                bbt = 1
                If tmpH > 2310 Then
                    d = (tmpH - 100) / 2 : bht = 1
                End If
            Else
                d = (tmpH - 100) / 2 : bht = 1
                If tmpB > 2400 Then
                    p = (tmpB - 100) / 2 : bbt = 1
                End If
            End If
        Else
            ' For smaller areas each side is split independently, and only when it exceeds its
            ' limit.
            If tmpB > 2400 Then p = (tmpB - 100) / 2 : bbt = 1
            If tmpH > 2310 Then d = (tmpH - 100) / 2 : bht = 1
        End If

        ' Bands apply only when part 01 option 04 has no selection; otherwise every BB and HB flag
        ' and both spacings stay 0. A size that falls between bands, such as 1319.5, or beyond the
        ' last band likewise matches nothing and leaves them at 0.
        If ordercode.GetPart("01").GetOption("04").CurrentSignature.Presentation = "" Then
            ' Example: d = 2000 falls in 1980 to 2310, sets all three HB flags and gives t4 =
            ' (2015/4) − 7.5 = 496.25.
            If d >= 0 And d <= 1319 Then
                hb1 = 0
                hb2 = 1
                hb3 = 0
                t4 = d / 2
            ElseIf d >= 1320 And d <= 1979 Then
                hb1 = 1
                hb2 = 0
                hb3 = 1
                t4 = ((d + 15) / 3) - 7.5
            ElseIf d >= 1980 And d <= 2310 Then
                hb1 = 1
                hb2 = 1
                hb3 = 1
                t4 = ((d + 15) / 4) - 7.5
            End If
            ' Example: p = 1050 falls in 882 to 1481, sets BB1, BB3 and BB5 and gives t2 = (1050 −
            ' 160)/2 = 445.
            If p >= 0 And p <= 384 Then
                bb1 = 0
                bb2 = 0
                bb3 = 1
                bb4 = 0
                bb5 = 0
                t2 = 0
            ElseIf p >= 385 And p <= 881 Then
                bb1 = 1
                bb2 = 0
                bb3 = 0
                bb4 = 0
                bb5 = 1
                t2 = p - 160
            ElseIf p >= 882 And p <= 1481 Then
                bb1 = 1
                bb2 = 0
                bb3 = 1
                bb4 = 0
                bb5 = 1
                t2 = (p - 160) / 2
            ElseIf p >= 1482 And p <= 2081 Then
                bb1 = 1
                bb2 = 1
                bb3 = 0
                bb4 = 1
                bb5 = 1
                t2 = (p - 160) / 3
            ElseIf p >= 2082 And p <= 2400 Then
                bb1 = 1
                bb2 = 1
                bb3 = 1
                bb4 = 1
                bb5 = 1
                t2 = (p - 160) / 4
            End If
        End If
        ' N is the height field divided by 82.5 without rounding; d = 2000 gives about 24.24.
        n = (d / 82.5)

        ' Material AL selects the constants 10, 85 and 117; any other value gives 8, 75 and 100.
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "AL" Then
            ag1 = 10
            ag2 = 85
            l = 117
        Else
            ag1 = 8
            ag2 = 75
            l = 100
        End If

        ' ZINKMATT is kept when no branch below applies. P1, PS, S2 and S3 read a coating option,
        ' with S2 and S3 sharing option 04. With no coating, material AL gives ALUMINIUMMATT and
        ' A2 gives STAHLMATT, while other materials keep ZINKMATT.
        c1ColorOberflacheName = "ZINKMATT"
        If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "P1" Then
            c1ColorOberflacheName = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "PS" Then
            c1ColorOberflacheName = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "S2" Then
            c1ColorOberflacheName = ordercode.GetPart("06").GetOption("04").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "S3" Then
            c1ColorOberflacheName = ordercode.GetPart("06").GetOption("04").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "" Then
            If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "AL" Then
                c1ColorOberflacheName = "ALUMINIUMMATT"
            ElseIf ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "A2" Then
                c1ColorOberflacheName = "STAHLMATT"
            End If
        End If

        res.AddColor("FARBE1", c1ColorOberflacheName)
        res.AddVariable("B", tmpB)
        res.AddVariable("H", tmpH)
        res.AddVariable("BA", p)
        res.AddVariable("HA", d)
        res.AddVariable("BT", bbt)
        res.AddVariable("HT", bht)
        res.AddVariable("AG1", ag1)
        res.AddVariable("AG2", ag2)
        res.AddVariable("L", l)
        res.AddVariable("U", u)
        res.AddVariable("N", n)
        res.AddVariable("BB1", bb1)
        res.AddVariable("BB2", bb2)
        res.AddVariable("BB3", bb3)
        res.AddVariable("BB4", bb4)
        res.AddVariable("BB5", bb5)
        res.AddVariable("HB1", hb1)
        res.AddVariable("HB2", hb2)
        res.AddVariable("HB3", hb3)
        res.AddVariable("T1", t2)
        res.AddVariable("T4", t4)
        '--------------------------
        Return res
    End Function

    ''' <summary>
    ''' Maps the size in part 02 option 01 to D1 and L1 by exact match: 100, 125 and 160 give 132/8,
    ''' 162/9 and 192/10. Any other value, not only 200, gets 245/11.
    ''' </summary>
    Protected Friend Shared Function VARSLite_Z_LVS(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim res As New VdiVariableData
        Dim tmpB As Double
        Dim g1 As Double
        Dim l1 As Double
        '---------------
        tmpB = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        If tmpB = 100 Then
            g1 = 132
            l1 = 8
        ElseIf tmpB = 125 Then
            g1 = 162
            l1 = 9
        ElseIf tmpB = 160 Then
            g1 = 192 : l1 = 10
        Else
            g1 = 245 : l1 = 11
        End If
        res.AddVariable("D", tmpB)
        res.AddVariable("D1", g1)
        res.AddVariable("L1", l1)
        '---------------
        Return res
    End Function

    ''' <summary>
    ''' Publishes the height and one surface name chosen by part 01 option 03. PLA, GAL and STA map
    ''' to RAL 9011, ZINKMATT and ALUMINIUMMATT, and any other code leaves the initial name. The
    ''' same name is added once as FARBE and once through AddColorShaded as FARBE2.
    ''' </summary>
    Protected Friend Shared Function VARSLite_ACFC(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim res As New VdiVariableData
        Dim tmpH As Double
        Dim c1ColorOberflacheName As String = String.Empty
        Dim c2ColorOberflacheName As String = String.Empty
        '----------------------
        tmpH = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "PLA" Then
            c1ColorOberflacheName = "RAL 9011"
        ElseIf ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "GAL" Then
            c1ColorOberflacheName = "ZINKMATT"
        ElseIf ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "STA" Then
            c1ColorOberflacheName = "ALUMINIUMMATT"
        End If
        res.AddVariable("H", tmpH)
        res.AddColor("FARBE", c1ColorOberflacheName)
        res.AddColorShaded("FARBE2", c1ColorOberflacheName)
        Return res
    End Function

    ''' <summary>
    ''' Only the height HF comes from the order; BF = 592, AT = 3 and T = 292 are fixed.
    ''' </summary>
    Protected Friend Shared Function VARSLite_ACFI(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim res As New VdiVariableData
        Dim tmpBF As Double = 592
        Dim tmpHF As Double
        Dim at As Double = 3
        Dim tmpT As Double = 292
        '-------------------
        tmpHF = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        res.AddVariable("BF", tmpBF)
        res.AddVariable("HF", tmpHF)
        res.AddVariable("AT", at)
        res.AddVariable("T", tmpT)
        '--------------------
        Return res
    End Function

    ''' <summary>
    ''' Uses the same size table as VARSLite_Z_LVS, but only the four listed sizes match; any other
    ''' size leaves L1 and D1 at 0. L2 is always 50.
    ''' </summary>
    Protected Friend Shared Function VARSLite_LVS(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim res As New VdiVariableData
        Dim dnx As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim l1 As Double = 0
        Dim l2 As Double = 50
        Dim d1 As Double = 0
        If dnx = 100 Then
            l1 = 8
            d1 = 132
        ElseIf dnx = 125 Then
            l1 = 9
            d1 = 162
        ElseIf dnx = 160 Then
            l1 = 10
            d1 = 192
        ElseIf dnx = 200 Then
            l1 = 11
            d1 = 245
        End If

        res.AddVariable("DN", dnx)
        res.AddVariable("L1", l1)
        res.AddVariable("L2", l2)
        res.AddVariable("D1", d1)

        Return res
    End Function

    ''' <summary>
    ''' Mirrors VARSLite_ACFI: BF is read from part 02 option 01, while HF = 610, AT = 5 and T = 292
    ''' are fixed.
    ''' </summary>
    Protected Friend Shared Function VARSLite_ACF(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim res As New VdiVariableData
        Dim tmpHF As Double = 610
        Dim tmpBF As Double
        Dim at As Double = 5
        Dim tmpT As Double = 292
        '-------------------
        tmpBF = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        res.AddVariable("HF", tmpHF)
        res.AddVariable("BF", tmpBF)
        res.AddVariable("AT", at)
        res.AddVariable("T", tmpT)
        '--------------------
        Return res
    End Function

    ''' <summary>
    ''' Derives D as DN − 1, a fixed T of 4, a 0/1 flag LD, and D2 and L from a table. It also picks
    ''' one color from part 01 option 02.
    ''' </summary>
    Protected Friend Shared Function VARSLite_AK(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim res As New VdiVariableData
        Dim tmpD As Double
        Dim tmpD2 As Double
        Dim t As Double
        Dim tmpL As Double
        Dim ld As Integer
        Dim c1ColorOberflacheName As String = String.Empty
        '------------------
        Dim DN As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim Art As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        ' Example: DN = 200 gives D = 199. LD becomes 1 only for the exact presentation D2 in part
        ' 03 option 01.
        tmpD = DN - 1 : t = 4 : ld = 0
        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "D2" Then
            ld = 1
        End If
        ' With no selection in part 01 option 03 only L is set, to 250 below DN 315 and 400 from
        ' 315 on, and D2 stays 0. With a selection, D2 and L come from the table by exact DN; for
        ' example 315 gives 378 and 380. A DN outside the table leaves both at 0.
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "" Then
            If DN < 315 Then tmpL = 250 Else tmpL = 400
        ElseIf DN = 100 Then
            tmpD2 = 152 : tmpL = 230
        ElseIf DN = 125 Then
            tmpD2 = 177 : tmpL = 230
        ElseIf DN = 160 Then
            tmpD2 = 212 : tmpL = 230
        ElseIf DN = 200 Then
            tmpD2 = 253 : tmpL = 230
        ElseIf DN = 250 Then
            tmpD2 = 303 : tmpL = 230
        ElseIf DN = 315 Then
            tmpD2 = 378 : tmpL = 380
        ElseIf DN = 400 Then
            tmpD2 = 464 : tmpL = 380
        End If

        ' P1 maps to a fixed RAL 7001 here rather than reading an option. Any value other than the
        ' three listed leaves the initial name.
        If Art = "" Then
            c1ColorOberflacheName = "ZINKMATT"
        ElseIf Art = "P1" Then
            c1ColorOberflacheName = "RAL 7001"
        ElseIf Art = "A2" Then
            c1ColorOberflacheName = "ALUMINIUMPOLIERT"
        End If

        res.AddColor("FARBE1", c1ColorOberflacheName.ToString())
        res.AddVariable("D", tmpD)
        res.AddVariable("D2", tmpD2)
        res.AddVariable("T", t)
        res.AddVariable("L", tmpL)
        res.AddVariable("LD", ld)
        Return res
    End Function

End Class
