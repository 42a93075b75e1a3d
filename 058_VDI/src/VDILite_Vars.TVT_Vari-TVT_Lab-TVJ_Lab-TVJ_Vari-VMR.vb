' Five shared functions turn an order code into a VdiVariableData holding named numeric variables
' and one color entry. Each call reads sizes from part "02", the profile letter and finish from
' part "01", and (where used) a sheet-type string from part "04", then applies default offsets and
' case tables before adding the results under fixed keys. The functions share no state, so they
' can be called in any order and each returns a fresh object. Most of them default the color to
' "RAL 7001" and switch it to "ZINKMATT" when part "01" option "02" has an empty presentation.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.StringHelper

Imports VDI.Positions
Imports CYSADEX.Core.Interfaces.Data
Imports VDI.VDILite_ResultHandler
Imports VDI.TagNames
Imports VDI.ProductionTagNames


Partial Public Class VDILite_Vars
    ''' <summary>
    ''' Reads width B and height H1, widens both by a profile-dependent offset, and derives
    ''' placement values from the sheet type D. The key "H" receives the raw H1, while "B2" receives
    ''' the local H, which holds the widened B.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TVT_Vari(ordercode As IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData

        Dim H, H2, N, X, Y, AX, LAN As Double
        Dim A As Integer
        Dim Farbe As String

        Dim B As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim H1 As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        Dim BF As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation  'F oder D-Profil
        Dim D As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation  'Blechart

        ' The offset defaults to 76 and becomes 80 for a "D" profile, which also sets N to 37.5.
        ' For example, B=300 gives B2=376 with an "F" profile and 380 with a "D" profile.
        H2 = H1 + 76
        H = B + 76
        A = 0
        N = 0
        AX = 152.5
        X = -300
        Y = 500
        Farbe = "RAL 7001"
        If BF = "D" Then H = B + 80 : H2 = H1 + 80 : N = 37.5

        ' AX keeps 152.5 unless H1 is exactly 100, in which case it becomes 50. A becomes 1 for
        ' any H1 up to and including 400.
        If H1 = 100 Then AX = H1 / 2
        If H1 <= 400 Then A = 1
        ' Sheet types in the first group move X to -400, and those in the second group move Y to
        ' 400. Any other string keeps X=-300 and Y=500. Only exact string matches count.
        If D = "TUN" Or D = "TUNF" Or D = "TUS" Or D = "TUSD" Or D = "ELAB" Then
            X = -400
            If H1 < 400 Then A = 1
        ElseIf D = "Easy" Or D = "BC0" Or D = "BM0" Or D = "BL0" Or D = "BM0-J6" Or D = "LN0" Or D = "LK0" Or D = "XB0" Or D = "XD0" Or D = "XF0" Or D = "BM0-D8" Or D = "XSMB0" Then
            Y = 400
        End If

        ' LAN is picked by sheet-type group. A type listed in none of the groups, such as "ELAB",
        ' leaves LAN at its Double default of 0. "TUN" gets 89, while "TUNF" gets 160.
        If D = "Easy" Or D = "XD0" Or D = "XF0" Or D = "BC0" Or D = "BM0" Or D = "BL0" Or D = "BM0-J6" _
            Or D = "XB0" Or D = "BM0-D8" Or D = "BUDN" Or D = "BUSS" Or D = "BUPN" Or D = "BURN" Or D = "BUSN" Or D = "TUN" Or D = "TUS" Or D = "TUSD" Or D = "XSMB0" Then
            LAN = 89
        ElseIf D = "LN0" Or D = "LK0" Then
            LAN = 75
        ElseIf D = "XB4" Or D = "XD4" Or D = "XF4" Then
            LAN = 108
        ElseIf D = "BUPNF" Or D = "BURNF" Or D = "BUDNF" Or D = "BUSNF" Or D = "TUNF" Then
            LAN = 160
        End If

        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "" Then
            Farbe = "ZINKMATT"
        End If

        vars.AddVariable("H", H1)
        vars.AddVariable("H2", H2)
        vars.AddVariable("B", B)
        vars.AddVariable("B2", H)
        vars.AddVariable("A", A)
        vars.AddVariable("N", N)
        vars.AddVariable("X", X)
        vars.AddVariable("Y", Y)
        vars.AddVariable("AX", AX)
        vars.AddVariable("LAN", LAN)

        vars.AddColor("Farbe", Farbe)

        Return vars
    End Function
    ''' <summary>
    ''' Reduced variant that needs no sheet type. It emits only H, B, A, N and the color. Here N is
    ''' an Integer set to 38 for a "D" profile.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TVT_Lab(ordercode As IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData
        Dim A, N As Integer
        Dim Farbe As String

        Dim B As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim H1 As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        Dim BF As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation  'F oder D-Profil

        A = 0
        Farbe = "RAL 7001"
        If BF = "D" Then N = 38

        If H1 <= 400 Then A = 1

        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "" Then
            Farbe = "ZINKMATT"
        End If

        vars.AddVariable("H", H1)
        vars.AddVariable("B", B)
        vars.AddVariable("A", A)
        vars.AddVariable("N", N)

        vars.AddColor("Farbe", Farbe)

        Return vars
    End Function
    ''' <summary>
    ''' Works like the TVT_Vari function but adds a vertical value V and omits AX and LAN. Its
    ''' "D"-profile branch also handles specific size pairs separately.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TVJ_Lab(ordercode As IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData
        Dim A As Integer
        Dim V, X, H, H2, N, Y As Double
        Dim Farbe As String

        Dim B As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim H1 As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        Dim BF As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation  'F oder D-Profil
        Dim D As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation  'Blechart

        H2 = H1 + 76
        H = B + 76
        A = 0
        N = 0
        V = -40
        X = -300
        Y = 500
        Farbe = "RAL 7001"
        ' A "D" profile first applies the 80 offset. The listed size pairs then revert to 76 and
        ' set N to 33.5. For example, H1=200 with B=500 gives B2=576, H2=276 and N=33.5.
        If BF = "D" Then
            H = B + 80 : H2 = H1 + 80 : N = 37.5
            ' BUP 200/500 und BUR 200/700
            If H1 = 200 And B = 500 Then H = B + 76 : H2 = H1 + 76 : N = 33.5
            If H1 = 200 And B = 700 Then H = B + 76 : H2 = H1 + 76 : N = 33.5
            ' BUD 100/300
            If H1 = 100 And B > 100 Then H = B + 76 : H2 = H1 + 76 : N = 33.5
        End If


        ' V starts at -40 and becomes -10 below 400. The sheet-type branch can override this: for
        ' example, H1=300 with "TUN" ends at V=0 and X=-400, and H1=300 with "Easy" ends at V=-10
        ' and Y=400. H1=400 keeps V=-40.
        If H1 < 400 Then V = -10
        If H1 <= 400 Then A = 1
        If D = "TUN" Or D = "TUNF" Or D = "TUS" Or D = "TUSD" Or D = "ELAB" Then
            X = -400
            If H1 < 400 Then A = 1 : V = 0
        ElseIf D = "Easy" Or D = "BC0" Or D = "BM0" Or D = "BL0" Or D = "BM0-J6" Or D = "LN0" Or D = "LK0" Or D = "XB0" Or D = "XD0" Or D = "XF0" Then
            Y = 400
            If H1 < 400 Then V = -10
        End If

        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "" Then
            Farbe = "ZINKMATT"
        End If

        vars.AddVariable("H", H1)
        vars.AddVariable("H2", H2)
        vars.AddVariable("B", B)
        vars.AddVariable("B2", H)
        vars.AddVariable("A", A)
        vars.AddVariable("N", N)
        vars.AddVariable("V", V)
        vars.AddVariable("X", X)
        vars.AddVariable("Y", Y)
        vars.AddColor("Farbe", Farbe)

        Return vars
    End Function
    ''' <summary>
    ''' Combines the AX and LAN logic of TVT_Vari with the "D"-profile size exceptions of TVJ_Lab,
    ''' and emits the same keys as TVT_Vari.
    ''' </summary>
    Protected Friend Shared Function VARSLite_TVJ_Vari(ordercode As IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData

        Dim H, H2, N, X, Y, AX, LAN As Double
        Dim A As Integer
        Dim Farbe As String

        Dim B As Double = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)
        Dim H1 As Double = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)
        Dim BF As String = ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation  'F oder D-Profil
        Dim D As String = ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation  'Blechart

        H2 = H1 + 76
        H = B + 76
        A = 0
        N = 0
        AX = 152.5
        X = -300
        Y = 500
        Farbe = "RAL 7001"
        If BF = "D" Then
            H = B + 80 : H2 = H1 + 80 : N = 37.5
            ' BUP 200/500 und BUR 200/700
            If H1 = 200 And B = 500 Then H = B + 76 : H2 = H1 + 76 : N = 33.5
            If H1 = 200 And B = 700 Then H = B + 76 : H2 = H1 + 76 : N = 33.5
            ' BUD 100/300
            If H1 = 100 And B > 200 Then H = B + 76 : H2 = H1 + 76 : N = 33.5
        End If

        If H1 = 100 Then AX = H1 / 2
        If H1 <= 400 Then A = 1
        If D = "TUN" Or D = "TUNF" Or D = "TUS" Or D = "TUSD" Or D = "ELAB" Then
            X = -400
            If H1 < 400 Then A = 1
        ElseIf D = "Easy" Or D = "BC0" Or D = "BM0" Or D = "BL0" Or D = "BM0-J6" Or D = "LN0" Or D = "LK0" Or D = "XB0" Or D = "XD0" Or D = "XF0" Or D = "BM0-D8" Or D = "XSMB0" Then
            Y = 400
        End If

        If D = "Easy" Or D = "XD0" Or D = "XF0" Or D = "BC0" Or D = "BM0" Or D = "BL0" Or D = "BM0-J6" _
            Or D = "XB0" Or D = "BM0-D8" Or D = "BUDN" Or D = "BUSS" Or D = "BUPN" Or D = "BURN" Or D = "BUSN" Or D = "TUN" Or D = "TUS" Or D = "TUSD" Or D = "XSMB0" Then
            LAN = 89
        ElseIf D = "LN0" Or D = "LK0" Then
            LAN = 75
        ElseIf D = "XB4" Or D = "XD4" Or D = "XF4" Then
            LAN = 108
        ElseIf D = "BUPNF" Or D = "BURNF" Or D = "BUDNF" Or D = "BUSNF" Or D = "TUNF" Then
            LAN = 160
        End If

        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "" Then
            Farbe = "ZINKMATT"
        End If

        vars.AddVariable("H", H1)
        vars.AddVariable("H2", H2)
        vars.AddVariable("B", B)
        vars.AddVariable("B2", H)
        vars.AddVariable("A", A)
        vars.AddVariable("N", N)
        vars.AddVariable("X", X)
        vars.AddVariable("Y", Y)
        vars.AddVariable("AX", AX)
        vars.AddVariable("LAN", LAN)

        vars.AddColor("Farbe", Farbe)

        Return vars
    End Function

    ''' <summary>
    ''' Builds variables from a diameter D rather than width and height. L is 400, or 380 when part
    ''' "01" option "03" is "FL". LD is 1 only when part "03" option "01" is "D2".
    ''' </summary>
    Protected Friend Shared Function VARSLite_VMR(ordercode As IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData
        Dim FARBE As String = String.Empty
        Dim EINS As String = ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation
        Dim D, L, DML, D2 As Double
        Dim LD As Integer

        D = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double) : L = 400
        LD = 0
        DML = 12

        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "FL" Then L = 380
        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "D2" Then LD = 1

        ' D2 and DML come from a fixed diameter table, and DML is 8 only for diameters 100 and
        ' 125. For example, D=160 gives D2=212 and DML=12. A diameter not in the table leaves D2
        ' at 0.
        If D = 100 Then
            DML = 8
            D2 = 152
        ElseIf D = 125 Then
            DML = 8
            D2 = 177
        ElseIf D = 160 Then
            D2 = 212
        ElseIf D = 200 Then
            D2 = 253
        ElseIf D = 250 Then
            D2 = 303
        ElseIf D = 315 Then
            D2 = 378
        ElseIf D = 400 Then
            D2 = 464
        End If

        ' The finish code from part "01" option "02" selects the color. Codes other than empty,
        ' "P1" and "A2" leave FARBE as String.Empty, which is still added.
        If EINS = "" Then
            FARBE = "ZINKMATT"
        ElseIf EINS = "P1" Then
            FARBE = "ALUMINIUMPOLIERT"
        ElseIf EINS = "A2" Then
            FARBE = "RAL 7001"
        End If

        vars.AddVariable("D", D)
        vars.AddVariable("D2", D2)
        vars.AddVariable("L", L)
        vars.AddVariable("DML", DML)
        vars.AddVariable("LD", LD)
        ' The color key here is "FARBE1", unlike the "Farbe" key used by the other functions.
        vars.AddColor("FARBE1", FARBE.ToString)

        Return vars
    End Function

End Class
