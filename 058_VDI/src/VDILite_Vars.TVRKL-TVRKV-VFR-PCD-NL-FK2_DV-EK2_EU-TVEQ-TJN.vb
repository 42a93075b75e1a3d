' Each shared function reads chosen options from an IOrderCode by two-digit part and option keys,
' derives dimensions, 0/1 flags and colour names through fixed lookup branches, and returns them
' in a new VdiVariableData under short keys. The functions share no state and may be called in any
' order, since each builds its result from the order code alone. Numbers come from GetValue(Of
' Double) on the current signature and switches from its Presentation string, where an empty
' Presentation usually marks an option as not chosen. Any value that no branch matches keeps its
' initial default, so an unlisted size silently takes the defaults of the smallest case.
Imports System.Drawing
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Business.Model

Partial Public Class VDILite_Vars


#Region "054 -> Variables calculated for AV1xxx, AFxxxx, JK, IN"

    ''' <summary>
    ''' The base size is read from part 02 option 01 and then drives two independent choices: length
    ''' and T from part 01 option 03, and the N/D1/D2/LR set from an exact-size table. For example,
    ''' size 315 with a non-empty part 01 option 03 gives L=600, T=10, D1=350, D2=395, N=12, LR=229.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TVRKL(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim data As New VdiVariableData
        Dim lverrohrung As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim lvn As Double = 8.0
        Dim lvt As Double = 8.0
        ' D1 defaults to base plus 40 (160 gives 200), and only the 315 and 400 branches replace
        ' it with fixed values.
        Dim lvd1 As Double = lverrohrung + 40
        Dim lvd2 As Double = 185
        Dim lvlr As Double = 129
        Dim lvl As Double = 394
        Dim lvxm As Double = 300
        Dim lvym As Double = 250
        Dim lvzm As Double = 300
        Dim lvxb As Double = 350
        Dim lvyb As Double = 350
        Dim lvzb As Double = 400
        ' An empty part 01 option 03 selects lengths 394/594, and any other value selects 400/600.
        ' Only the second case with size 315 or above raises T to 10. Because the test is "< 315",
        ' size 315 itself takes the longer length.
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "" Then
            If lverrohrung < 315 Then
                lvl = 394
            Else
                lvl = 594
            End If
        ElseIf lverrohrung < 315 Then
            lvl = 400
        Else
            lvl = 600
            lvt = 10
        End If

        ' This is an exact-equality lookup. A size other than 125, 160, 200, 250, 315 or 400 keeps
        ' D2=185, N=8, LR=129 and D1=base+40, which are also the values the 125 branch uses.
        If lverrohrung = 125 Then
            lvd2 = 185
        ElseIf lverrohrung = 160 Then
            lvd2 = 230
        ElseIf lverrohrung = 200 Then
            lvd2 = 270
        ElseIf lverrohrung = 250 Then
            lvd2 = 320
            lvn = 12
        ElseIf lverrohrung = 315 Then
            lvd1 = 350
            lvd2 = 395
            lvn = 12
            lvlr = 229
        ElseIf lverrohrung = 400 Then
            lvd1 = 445
            lvd2 = 475
            lvn = 16
            lvlr = 229
        End If

        ' The XM..ZB box values are never changed above, so they are always 300/250/300 and
        ' 350/350/400 here.
        data.AddVariable("L", lvl)
        data.AddVariable("D", lverrohrung)
        data.AddVariable("N", lvn)
        data.AddVariable("D1", lvd1)
        data.AddVariable("D2", lvd2)
        data.AddVariable("T", lvt)
        data.AddVariable("LR", lvlr)
        data.AddVariable("XM", lvxm)
        data.AddVariable("YM", lvym)
        data.AddVariable("ZM", lvzm)
        data.AddVariable("XB", lvxb)
        data.AddVariable("YB", lvyb)
        data.AddVariable("ZB", lvzb)

        Return data
    End Function
#End Region
#Region "055 -> Variables calculated for HUxxx, HSxxx, HVxxx, STxxx, KLxxx, AWxxx, JK, MJ"

    ''' <summary>
    ''' This repeats the TVRKL length and size tables (N and T are held in lvn1 and lvn2 here). It
    ''' adds P1/P2 from part 07 option 01, MP from part 13 option 04 and XS from part 04 option 01,
    ''' and starts the box values at 300/320/300 and 250/250/250 unless part 04 option 01 selects
    ''' the alternative set.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TVRKV(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim data As New VdiVariableData

        Dim lastufunk As String = ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation
        Dim ladurchfl As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation
        Dim lvn1 As Double = 8.0
        Dim lvn2 As Double = 8.0
        Dim lverrohrung As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim lvd1 As Double = lverrohrung + 40
        Dim lvd2 As Double = 185
        Dim lvmp As Integer = 1
        Dim lvlr As Double = 129
        Dim lvp1 As Double = 1
        Dim lvp2 As Double = 0
        Dim lvl As Double = 394
        Dim lvxm As Double = 300
        Dim lvym As Double = 320
        Dim lvzm As Double = 300
        Dim lvxb As Double = 250
        Dim lvyb As Double = 250
        Dim lvzb As Double = 250
        Dim lvxs As Double


        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "" Then
            If lverrohrung < 315 Then
                lvl = 394
            Else
                lvl = 594
            End If
        ElseIf lverrohrung < 315 Then
            lvl = 400
        Else
            lvl = 600
            lvn2 = 10
        End If

        If lverrohrung = 125 Then
            lvd2 = 185
        ElseIf lverrohrung = 160 Then
            lvd2 = 230
        ElseIf lverrohrung = 200 Then
            lvd2 = 270
        ElseIf lverrohrung = 250 Then
            lvd2 = 320
            lvn1 = 12
        ElseIf lverrohrung = 315 Then
            lvd1 = 350
            lvd2 = 395
            lvn1 = 12
            lvlr = 229
        ElseIf lverrohrung = 400 Then
            lvd1 = 445
            lvd2 = 475
            lvn1 = 16
            lvlr = 229
        End If

        ' The P1/P2 pair is (0, -1) for "NO", (1, 0) for "NC", and -0.707107 for both with any
        ' other code, including empty. Since 0.707107 squared twice sums to about 1, the pair
        ' keeps unit length in every case.
        If lastufunk = "NO" Then
            lvp1 = 0
            lvp2 = -1
        ElseIf lastufunk = "NC" Then
            lvp1 = 1
            lvp2 = 0
        Else
            lvp1 = -0.707107
            lvp2 = -0.707107
        End If

        ' MP starts at 1 and is cleared only when part 13 option 04 is empty.
        If ordercode.GetPart("13").GetOption("04").CurrentSignature.Presentation = "" Then
            lvmp = 0
        End If

        ' These four codes switch the box values to the same figures TVRKL always emits. Every
        ' other code keeps the 300/320/300 and 250/250/250 defaults.
        If ladurchfl = "TUN" Or
           ladurchfl = "TUNF" Or
           ladurchfl = "TUS" Or
           ladurchfl = "TUSD" Then
            lvxm = 300
            lvym = 250
            lvzm = 300
            lvxb = 350
            lvyb = 350
            lvzb = 400
        End If

        ' lvxs has no initializer, so as a Double it is 0 unless the code is "XSMB0". XS is
        ' emitted in both cases, and "XSMB0" is not one of the four codes above, so it also keeps
        ' the default box values.
        If ladurchfl = "XSMB0" Then
            lvxs = 75
        End If

        data.AddVariable("P1", lvp1)
        data.AddVariable("P2", lvp2)

        data.AddVariable("MP", lvmp)

        data.AddVariable("L", lvl)
        data.AddVariable("D", lverrohrung)
        data.AddVariable("N", lvn1)
        data.AddVariable("D1", lvd1)
        data.AddVariable("D2", lvd2)
        ' T carries lvn2, which is 8, or 10 when the non-empty-option branch meets a size of 315
        ' or more.
        data.AddVariable("T", lvn2)
        data.AddVariable("LR", lvlr)
        data.AddVariable("XM", lvxm)
        data.AddVariable("YM", lvym)
        data.AddVariable("ZM", lvzm)
        data.AddVariable("XB", lvxb)
        data.AddVariable("YB", lvyb)
        data.AddVariable("ZB", lvzb)

        data.AddVariable("XS", lvxs)

        Return data
    End Function
#End Region

#Region "056 -> Variables calculated for LFxxx lerrohr, VLxxx, LG, AE, VU, KF"
    ''' <summary>
    ''' D is passed through from part 02 option 01. The single colour depends only on whether part
    ''' 01 option 02 is empty: empty gives ZINKMATT, and anything else gives ALUMINIUMMATT.
    ''' </summary>
    Protected Friend Shared Function VARSLite_VFR(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim data As New VdiVariableData

        Dim lvoberfl As String = String.Empty
        Dim lverrohrung As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()

        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "" Then
            lvoberfl = "ZINKMATT"
        Else
            lvoberfl = "ALUMINIUMMATT"
        End If

        data.AddVariable("D", lverrohrung)
        data.AddColor("Farbe", lvoberfl)

        Return data
    End Function
#End Region

#Region "T127 Frischluftkasten "

    ''' <summary>
    ''' Heights and the adjusted D come from part 02 option 03. The colours depend on the system
    ''' code in part 01 option 01, the surface code in part 05 option 01 and, for system "R", the
    ''' variant in part 06 option 01. The flags come from single options in parts 01 and 03.
    ''' </summary>
    Protected Friend Shared Function VARSLite_PCD(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim data As New VdiVariableData

        Dim lvh As Double
        Dim lvh1 As Double
        Dim lvh2 As Double
        Dim lvh3 As Double

        Dim lvmfl As Integer = 0
        Dim lvml As Integer = 0
        Dim lvle As Integer = 0
        Dim lvmes As Integer = 0
        Dim lvm As Double = 567
        Dim lvk As Double = 345
        Dim lvfarbe1 As String = String.Empty
        Dim lvfarbe2 As String = String.Empty
        Dim lvfarbe3 As String = String.Empty


        Dim lvoberfl As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        Dim lssys As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim lverrohrung As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim lvd As Double = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()

        ' The value is lowered by 2 before the comparison. An input of 250 becomes 248, takes the
        ' first height set, and D stays 248. Any other input, for example 300, becomes 298, takes
        ' the second set, and is raised back to 299, so the net change is -1.
        lvd = lvd - 2

        ' These defaults remain when the system is neither "R" nor "Q", or when no variant or
        ' surface branch below matches.
        lvfarbe1 = "RAL 9010"
        lvfarbe2 = "ZINKMATT"
        lvfarbe3 = "ZINKMATT"

        If lvd = 248 Then

            lvh = 166.5
            lvh1 = 67.7
            lvh2 = 64
            lvh3 = 63.6

        Else
            lvh = 161.5
            lvh1 = 66.5
            lvh2 = 53
            lvh3 = 56.7
            lvd = lvd + 1

        End If

        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "MFL" Then
            lvmfl = 1
        End If

        ' ML and MES are always set together from the same option, so they never differ.
        If ordercode.GetPart("01").GetOption("06").CurrentSignature.Presentation = "M" Then
            lvml = 1
            lvmes = 1
        End If

        If ordercode.GetPart("01").GetOption("07").CurrentSignature.Presentation = "L" Then
            lvle = 1
        End If


        ' In system R, surface "0" restates the defaults, "P1" reads the colour from part 05
        ' option 02 and "PS" reads it from option 03. The variant decides how far that colour
        ' spreads: "VZ" colours only the first slot, "KL" all three, and "TL" the first two,
        ' leaving the third at ZINKMATT.
        If lssys = "R" Then
            If ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "VZ" Then

                If lvoberfl = "0" Then

                    lvfarbe1 = "RAL 9010"
                    lvfarbe2 = "ZINKMATT"
                    lvfarbe3 = "ZINKMATT"


                ElseIf lvoberfl = "P1" Then

                    lvfarbe1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
                    lvfarbe2 = "ZINKMATT"
                    lvfarbe3 = "ZINKMATT"


                ElseIf lvoberfl = "PS" Then

                    lvfarbe1 = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
                    lvfarbe2 = "ZINKMATT"
                    lvfarbe3 = "ZINKMATT"

                End If

            ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "KL" Then

                If lvoberfl = "0" Then

                    lvfarbe1 = "RAL 9010"
                    lvfarbe2 = "ZINKMATT"
                    lvfarbe3 = "ZINKMATT"

                ElseIf lvoberfl = "P1" Then

                    lvfarbe1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
                    lvfarbe2 = lvfarbe1
                    lvfarbe3 = lvfarbe1

                ElseIf lvoberfl = "PS" Then

                    lvfarbe1 = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
                    lvfarbe2 = lvfarbe1
                    lvfarbe3 = lvfarbe1

                End If

            ElseIf ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation = "TL" Then

                If lvoberfl = "0" Then

                    lvfarbe1 = "RAL 9010"
                    lvfarbe2 = "ZINKMATT"
                    lvfarbe3 = "ZINKMATT"


                ElseIf lvoberfl = "P1" Then

                    lvfarbe1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
                    lvfarbe2 = lvfarbe1
                    lvfarbe3 = "ZINKMATT"


                ElseIf lvoberfl = "PS" Then

                    lvfarbe1 = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
                    lvfarbe2 = lvfarbe1
                    lvfarbe3 = "ZINKMATT"

                End If

            End If

        ElseIf lssys = "Q" Then

            ' System Q sets only the first two colour slots, so lvfarbe3 always stays ZINKMATT
            ' here.
            If lvoberfl = "0" Then

                lvfarbe1 = "RAL 9010"
                lvfarbe2 = "ZINKMATT"


            ElseIf lvoberfl = "P1" Then

                lvfarbe1 = ordercode.GetPart("05").GetOption("02").CurrentSignature.Presentation
                lvfarbe2 = lvfarbe1


            ElseIf lvoberfl = "PS" Then

                lvfarbe1 = ordercode.GetPart("05").GetOption("03").CurrentSignature.Presentation
                lvfarbe2 = lvfarbe1

            End If

        End If


        ' A is the unmodified part 02 option 01 value, while D is the adjusted part 02 option 03
        ' value. M and K are fixed at 567 and 345.
        data.AddVariable("A", lverrohrung)
        data.AddVariable("D", lvd)
        data.AddVariable("H", lvh)
        data.AddVariable("H1", lvh1)
        data.AddVariable("H2", lvh2)
        data.AddVariable("H3", lvh3)
        data.AddVariable("MFL", lvmfl)
        data.AddVariable("ML", lvml)
        data.AddVariable("M", lvm)
        data.AddVariable("K", lvk)
        data.AddVariable("LE", lvle)
        data.AddVariable("MES", lvmes)
        ' The keys are offset from the variables. FARBE1 and FARBE2 both come from lvfarbe1 (the
        ' second through AddColorShaded), FARBE3 from lvfarbe2 and FARBE4 from lvfarbe3.
        data.AddColor("FARBE1", lvfarbe1.ToString())
        data.AddColorShaded("FARBE2", lvfarbe1.ToString())
        data.AddColor("FARBE3", lvfarbe2.ToString())
        data.AddColor("FARBE4", lvfarbe3.ToString())

        Return data
    End Function

#End Region

#Region "W103 Wetterschutzjalousie"
    ''' <summary>
    ''' B and H come straight from part 02 options 01 and 02. FARBE2 and FARBE3 are always ZINKMATT,
    ''' the latter added shaded, and only FARBE1 varies.
    ''' </summary>
    Protected Friend Shared Function VARSLite_NL(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim data As New VdiVariableData
        Dim lvferlaub As String
        Dim lvfsys As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        Dim lvrostsch As String = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation
        Dim lvb As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim lvh As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        Dim lvoberfl = "ZINKMATT"

        ' When part 06 option 01 is empty, FARBE1 follows part 01 option 02: "S" gives ZINKMATT
        ' and any other value gives ALUMINIUMALT. When part 06 option 01 is non-empty, the colour
        ' name is taken as-is from part 06 option 02.
        If lvrostsch = "" Then
            If lvfsys = "S" Then
                lvferlaub = "ZINKMATT"
            Else
                lvferlaub = "ALUMINIUMALT"
            End If
        Else
            lvferlaub = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
        End If

        data.AddVariable("B", lvb)
        data.AddVariable("H", lvh)
        data.AddColor("FARBE1", lvferlaub.ToString)
        data.AddColor("FARBE2", lvoberfl)
        data.AddColorShaded("FARBE3", lvoberfl.ToString)
        Return data
    End Function
#End Region

#Region "111 -> Variables calculated for FK2 / DV"
    ''' <summary>
    ''' Width, height and a code are read from part 03 options 01, 02 and 03, and any non-empty part
    ''' 05 option 01 enables the VBS/VES rules. The colour is fixed, so only L, GK, KB, VBS and VES
    ''' vary.
    ''' </summary>
    Protected Friend Shared Function VARSLite_FK2_DV(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim data As New VdiVariableData

        Dim lvferlaub As String = String.Empty
        Dim laussenseite As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        Dim laustritt As String = ordercode.GetPart("03").GetOption("03").CurrentSignature.Presentation
        Dim lransicht As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation

        Dim lvb As Double = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim lvh As Double = ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double)()

        Dim lvl As Integer = 0
        Dim lvvbs As Integer = 0
        Dim lvves As Integer = 0
        Dim lvgk As Double = 30
        Dim lvkb As Double = 1

        'l
        If laustritt = "500" Then
            ' L is set for code "500" here. The second "305" branch below can also set it, but
            ' nothing resets it to 0.
            lvl = 1
        End If


        'gk
        If lvb > 600 And lvh > 400 Or
       lvb > 200 And lvh > 500 Then
            lvgk = 40
        End If
        'Typical inspection door
        If laustritt = "500" Then
            ' KB drops to 0 only for code "500", so every other code keeps 1.
            lvkb = 0
        End If

        'vbs, ves
        If laussenseite <> "" And
            laustritt = "305" And
            lvh < 450 Then
            ' The height ranges overlap, and the first match wins. With code "305", any H below
            ' 450 lands here and sets only VES, so H=420 gives VES=1 alone.
            lvves = 1
        ElseIf laussenseite <> "" And
            laustritt = "305" And
            lvh > 400 Then
            ' This branch is reached for "305" only when H is at least 450. For example, H=500
            ' sets VBS, VES and L all to 1.
            lvvbs = 1
            lvves = 1
            lvl = 1
        ElseIf laussenseite <> "" And
            laustritt = "500" And
            lvh > 400 Then
            ' With code "500", H above 400 sets VBS and VES, and L is already 1 from the earlier
            ' check.
            lvvbs = 1
            lvves = 1
        End If

        ' The colour is fixed and emitted twice, as FARBE1 plain and as FARBE2 through
        ' AddColorShaded.
        lvferlaub = "ZINKMATT"

        data.AddColor("FARBE1", lvferlaub.ToString)
        data.AddColorShaded("FARBE2", lvferlaub.ToString)

        data.AddVariable("L", lvl)
        data.AddVariable("H", lvh)
        data.AddVariable("B", lvb)
        data.AddVariable("GK", lvgk)
        data.AddVariable("KB", lvkb)
        data.AddVariable("VBS", lvvbs)
        data.AddVariable("VES", lvves)

        Return data
    End Function
#End Region


#Region "112->Variables calculated for EK2/EU"
    ''' <summary>
    ''' Length L, width B and height H come from part 03 options 03, 01 and 02. LK and LA are
    ''' lookups on L, with LA refined by H and part 01 option 01. GK and the MK flag depend on the
    ''' code in part 05 option 01, ID on part 01 option 02, and the colour on part 06.
    ''' </summary>
    Protected Friend Shared Function VARSLite_EK2_EU(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim data As New VdiVariableData

        Dim lub As Double = ordercode.GetPart("03").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim luh As Double = ordercode.GetPart("03").GetOption("02").CurrentSignature.GetValue(Of Double)()
        Dim lul As Double = ordercode.GetPart("03").GetOption("03").CurrentSignature.GetValue(Of Double)()
        Dim lvferlaub As String = "ZINKMATT"

        Dim lhonigbehaelter As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation
        Dim laumnutzung As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim ladeckendichtung As String = ordercode.GetPart("06").GetOption("01").CurrentSignature.Presentation


        Dim lvlk As Double = 150
        Dim lvla As Double = 110
        Dim lvgk As Integer = 1
        Dim lvkb As Integer = 1
        Dim lvid As Integer = 1

        ' ID is 0 when part 01 option 02 is empty and 1 otherwise.
        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "" Then
            lvid = 0
        Else
            lvid = 1
        End If


        'l see 2.8.4 Berechnung der variablen Produktdimensionen, "Berechnungstabelle Deckendichtungen"
        If lul = 300 Then
            ' This is an exact-L lookup, and the table is not monotonic: 600 gives 300 but 650
            ' gives 200, and 800 gives 400 but 850 gives 200. Any unlisted L keeps 150.
            lvlk = 150
        ElseIf lul = 400 Then
            lvlk = 200
        ElseIf lul = 500 Then
            lvlk = 200
        ElseIf lul = 600 Then
            lvlk = 300
        ElseIf lul = 650 Then
            lvlk = 200
        ElseIf lul = 750 Then
            lvlk = 300
        ElseIf lul = 800 Then
            lvlk = 400
        ElseIf lul = 850 Then
            lvlk = 200
        ElseIf lul = 900 Then
            lvlk = 450
        ElseIf lul = 950 Then
            lvlk = 300
        ElseIf lul = 1100 Then
            lvlk = 450
        End If

        'Ustreif
        If lul = 400 Then
            ' For L of 500, 600, 750, 850 or 950, a height below 381 with part 01 option 01 equal
            ' to "MA" takes the alternate value. For example, L=600 with H=350 and "MA" gives 57,
            ' while the same order with H=400 gives 210. Unlisted L, including 300, keeps 110.
            lvla = 110
        ElseIf lul = 500 Then
            If luh < 381 Then
                If laumnutzung = "MA" Then
                    lvla = 97
                Else
                    lvla = 110
                End If
            Else
                lvla = 110
            End If
        ElseIf lul = 600 Then
            If luh < 381 Then
                If laumnutzung = "MA" Then
                    lvla = 57
                Else
                    lvla = 210
                End If
            Else
                lvla = 210
            End If
        ElseIf lul = 650 Then
            lvla = 110
        ElseIf lul = 750 Then
            If luh < 381 Then
                If laumnutzung = "MA" Then
                    lvla = 57
                Else
                    lvla = 210
                End If
            Else
                lvla = 210
            End If
        ElseIf lul = 800 Then
            lvla = 310
        ElseIf lul = 850 Then
            If luh < 381 Then
                If laumnutzung = "MA" Then
                    lvla = 197
                Else
                    lvla = 110
                End If
            Else
                lvla = 110
            End If
        ElseIf lul = 900 Then
            lvla = 360
        ElseIf lul = 950 Then
            If luh < 381 Then
                If laumnutzung = "MA" Then
                    lvla = 57
                Else
                    lvla = 210
                End If
            Else
                lvla = 210
            End If
        ElseIf lul = 1100 Then
            lvla = 360
        End If


        'gk
        If lhonigbehaelter = "B24" Or
       lhonigbehaelter = "B230" _
        Then
            ' For B24/B230, any H up to 550 gives GK=0. At exactly 600, 650, 700, 750 or 800, GK
            ' is 0 when B is below 1401, 1201, 1001, 901 or 801 respectively. For example, H=700
            ' with B=1000 gives 0, and with B=1100 gives 1. Other heights above 550 keep 1.
            If luh < 551 Then
                lvgk = 0
            Else
                If luh = 600 Then
                    If lub < 1401 Then
                        lvgk = 0
                    End If
                ElseIf luh = 650 Then
                    If lub < 1201 Then
                        lvgk = 0
                    End If
                ElseIf luh = 700 Then
                    If lub < 1001 Then
                        lvgk = 0
                    End If
                ElseIf luh = 750 Then
                    If lub < 901 Then
                        lvgk = 0
                    End If
                ElseIf luh = 800 Then
                    If lub < 801 Then
                        lvgk = 0
                    End If
                End If
            End If
        ElseIf lhonigbehaelter = "B24SR" _
        Then
            ' B24SR always clears GK. Codes outside these three keep GK=1.
            lvgk = 0
        End If

        'kb
        If lhonigbehaelter = "B24" Or
           lhonigbehaelter = "B230" Or
           lhonigbehaelter = "B24X" Or
           lhonigbehaelter = "B230X" Or
           lhonigbehaelter = "B24SR" Or
           lhonigbehaelter = "B24M" Or
           lhonigbehaelter = "B230M" _
        Then
            ' These seven codes clear the flag emitted as MK. The X and M variants therefore get
            ' MK=0 while keeping GK=1.
            lvkb = 0
        End If

        ' P1 takes the colour from part 06, option 02, PS from option 03 and S2 from option 04. All
        ' other seal codes keep ZINKMATT.
        If ladeckendichtung = "P1" Then
            lvferlaub = ordercode.GetPart("06").GetOption("02").CurrentSignature.Presentation
        ElseIf ladeckendichtung = "PS" Then
            lvferlaub = ordercode.GetPart("06").GetOption("03").CurrentSignature.Presentation
        ElseIf ladeckendichtung = "S2" Then
            lvferlaub = ordercode.GetPart("06").GetOption("04").CurrentSignature.Presentation
        ElseIf lvferlaub = "S3" Then
            ladeckendichtung = "E6-C-0"
        End If

        ' The emitted key MK carries lvkb.
        data.AddVariable("L", lul)
        data.AddVariable("B", lub)
        data.AddVariable("H", luh)
        data.AddVariable("LK", lvlk)
        data.AddVariable("LA", lvla)
        data.AddVariable("GK", lvgk)
        data.AddVariable("MK", lvkb)
        data.AddVariable("ID", lvid)
        data.AddColor("Farbe1", lvferlaub.ToString)
        data.AddColorShaded("Farbe2", lvferlaub.ToString)

        Return data
    End Function
#End Region


#Region "T130->Variables calculated for DKAxxx, DKAANxxx, DKAINxxx"
    ''' <summary>
    ''' B and H come straight from part 02. The colour follows part 01 option 02: "P1" gives RAL
    ''' 7001, "A2" gives ALUMINIUMPOLIERT, and any other value, including empty, gives ZINKMATT.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TVEQ(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim data As New VdiVariableData
        Dim luhofl As String
        Dim lvb As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        Dim lvh As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        Dim lvferlaub As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation

        luhofl = "ZINKMATT"

        If lvferlaub = "P1" Then
            luhofl = "RAL 7001"
        ElseIf lvferlaub = "A2" Then
            luhofl = "ALUMINIUMPOLIERT"
        End If


        data.AddVariable("B", lvb)
        data.AddVariable("H", lvh)
        data.AddColor("Farbe1", luhofl.ToString)
        Return data

    End Function
#End Region


#Region "T126 -> RINGBEUTELFILTER - T126Lite"

    ''' <summary>
    ''' The base size from part 02 option 01 selects diameters and lengths from exact-size tables.
    ''' These are then adjusted by the codes in part 01 options 01 and 02 and part 03 option 01, and
    ''' the colour is chosen from part 05 option 01.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TJN(ByVal ordercode As IOrderCode) As VdiVariableData
        Dim data As New VdiVariableData
        Dim lverrohrung As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()

        Dim lvrohr04 As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        Dim lvdes2 As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation
        Dim lvdes3 As String = ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation

        Dim lvrostextra As String = ordercode.GetPart("05").GetOption("01").CurrentSignature.Presentation

        Dim lvl As Double
        Dim lvd1 As Double
        Dim lvd2 As Double
        Dim lvd3 As Double
        Dim lvf As Integer
        Dim lvlr As Double
        Dim lvfarbe As String
        Dim lvd4 As Double
        Dim lva As Double
        Dim lvn As Double
        Dim lvx As Integer
        Dim lvdl As Integer


        ' These defaults are the values for size 160 and for any unlisted size. D1 is base+98
        ' except for 400, which uses +101 (giving 501).
        lvd1 = lverrohrung + 98
        lvd2 = 82
        lvd3 = 227
        lvdl = 1
        lvlr = 15
        lvl = 248
        lvfarbe = "RAL 9010"
        lvd4 = lverrohrung + 1
        lva = 20
        lvf = 1
        lvx = 0

        ' D4 is base+1 (160 gives 161) unless part 02 option 02 is non-empty, in which case its
        ' value replaces D4.
        If ordercode.GetPart("02").GetOption("02").CurrentSignature.Presentation <> "" Then
            lvd4 = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        End If

        ' Size 315 changes D3 and D2 but keeps LR at 15. Size 160 and unlisted sizes keep D3=227,
        ' LR=15 and D2=82.
        If lverrohrung = 200 Then
            lvd3 = 263
            lvlr = 14
            lvd2 = 108
        ElseIf lverrohrung = 250 Then
            lvd3 = 315
            lvlr = 14
            lvd2 = 136
        ElseIf lverrohrung = 315 Then
            lvd3 = 379
            lvd2 = 174
        ElseIf lverrohrung = 400 Then
            lvd3 = 468
            lvd1 = lverrohrung + 101
            lvlr = 16
            lvd2 = 231
        End If

        ' Code "C" replaces D3 with a slightly larger per-size value, for example 200 goes from
        ' 263 to 265. For an unlisted size it leaves the default 227.
        If lvdes3 = "C" Then
            If lverrohrung = 160 Then
                lvd3 = 228
            ElseIf lverrohrung = 200 Then
                lvd3 = 265
            ElseIf lverrohrung = 250 Then
                lvd3 = 316
            ElseIf lverrohrung = 315 Then
                lvd3 = 381
            ElseIf lverrohrung = 400 Then
                lvd3 = 469
            End If
        End If

        ' lvn has no initializer, so for a size outside the five listed it stays 0 and L2 keeps
        ' 248.
        If lvdes2 = "K" Or lvdes2 = "R" Then
            If lverrohrung = 160 Then
                lvl = 248
                lvn = 50
            ElseIf lverrohrung = 200 Then
                lvl = 257
                lvn = 60
            ElseIf lverrohrung = 250 Then
                lvl = 265
                lvn = 70
            ElseIf lverrohrung = 315 Then
                lvl = 281
                lvn = 90
            ElseIf lverrohrung = 400 Then
                lvl = 292
                lvn = 105
            End If
        Else
            If lverrohrung = 160 Then
                lvl = 242
                lvn = 50
            ElseIf lverrohrung = 200 Then
                lvl = 250
                lvn = 60
            ElseIf lverrohrung = 250 Then
                lvl = 260
                lvn = 70
            ElseIf lverrohrung = 315 Then
                lvl = 275
                lvn = 90
            ElseIf lverrohrung = 400 Then
                lvl = 285
                lvn = 105
            End If
        End If

        ' With code "C", type "K" adds 10 to L2 and "R" adds 13, with one more in each case for
        ' size 250. For example, K with C at 250 gives 265+11=276.
        If lvdes2 = "K" Then
            If lvdes3 = "C" Then
                If lverrohrung = 250 Then
                    lvl = lvl + 11
                Else
                    lvl = lvl + 10
                End If
            End If
        ElseIf lvdes2 = "R" Then
            If lvdes3 = "C" Then
                If lverrohrung = 250 Then
                    lvl = lvl + 14
                Else
                    lvl = lvl + 13
                End If
            End If
        End If

        ' "T1" lengthens L2 by 60 and leaves B at 1. Without it, sizes above 200 clear B: 200
        ' keeps 1, while 250 gives 0.
        If lvrohr04 = "T1" Then
            lvl = lvl + 60
        Else
            If lverrohrung > 200 Then
                lvf = 0
            End If
        End If

        ' This check runs after the T1 rule, so E7/E8/E9 clear B at any size. Combined with type
        ' "R", they also set X to 1.
        If lvrohr04 = "E7" Or lvrohr04 = "E8" Or lvrohr04 = "E9" Then
            lvf = 0
            If lvdes2 = "R" Then
                lvx = 1
            End If
        End If

        ' RAL 9010 stays as the colour unless part 05 option 01 is "S1".
        If lvrostextra = "S1" Then
            lvfarbe = "RAL 9006"
        End If



        ' Key B carries lvf, L1 carries lvlr and L2 carries lvl. A is always 20 and DL always 1.
        data.AddVariable("A", lva)
        data.AddVariable("B", lvf)
        data.AddVariable("N", lvn)
        data.AddVariable("X", lvx)

        data.AddVariable("DN", lverrohrung)
        data.AddVariable("D1", lvd1)
        data.AddVariable("D2", lvd2)
        data.AddVariable("D3", lvd3)
        data.AddVariable("D4", lvd4)
        data.AddVariable("L1", lvlr)
        data.AddVariable("L2", lvl)
        data.AddVariable("DL", lvdl)
        data.AddColor("Farbe", lvfarbe)

        Return data

    End Function
#End Region


End Class
