' Turns the options chosen in an IOrderCode into named drawing variables and color entries. Each
' shared function in VDILite_Vars reads chosen parts and options and derives dimensions from
' defaults, exact-value tables and simple arithmetic. It then fills a new VdiVariableData of its
' own and returns it, so calls share no state apart from the shared CULTURE. VdiVariableData
' stores every number as an en-US string in private dictionaries and exposes them only through
' read-only views. VDI_Geometrie holds its own copy of a list of strings.
Option Strict Off
Option Explicit On

Imports System.Collections.ObjectModel
Imports CYSADEX.Core.Model.IOC

Partial Public Class VDILite_Vars

    ''' <summary>
    ''' Flags come from part 01, dimensions from part 02 and colors from parts 03 and 04. The
    ''' defaults for L, B, H, W, F, LOCH, R, BR and WN are always overwritten below; the rest go out
    ''' unchanged as fixed values.
    ''' </summary>
    Protected Friend Shared Function VARSLite_PKV(ordercode As IOrderCode) As VdiVariableData
        Dim data As VdiVariableData = New VdiVariableData()
        Dim L As Double = 1000
        Dim B As Double = 280
        Dim H As Double = 110
        Dim WN As Double = 0
        Dim LOCH As Double = 1
        Dim F As Double = 18
        Dim R As Double = 6
        Dim W As Double = 240
        Dim BR As Double = 0
        Dim WX As Double = 35
        Dim WY As Double = 34
        Dim WZ As Double = 60
        ' WX through BRL are never reassigned in this function, so every order gets the same
        ' numbers for them.
        Dim X As Double = 150
        Dim LT As Double = 27
        Dim LS As Double = 1
        Dim WT As Double = 1.5
        Dim RZ As Double = 25
        Dim RL As Double = 58
        Dim BRX As Double = 15
        Dim BRY As Double = 27
        Dim BRL As Double = 29

        Dim farbeKorpus As String = String.Empty
        Dim farbereling As String = "EISENMATT"
        Dim farblochschild As String = String.Empty

        ' F becomes 18 only for presentation "R" and 0 otherwise; together with LOCH it decides
        ' the body color fallback further down.
        If ordercode.GetPart("01").GetOption("01").CurrentSignature.Presentation = "R" Then
            F = 18
        Else
            F = 0
        End If

        If ordercode.GetPart("01").GetOption("02").CurrentSignature.Presentation = "L" Then
            LOCH = 1
        Else
            LOCH = 0
        End If

        ' R and BR never hold 6 at the same time: "G" gives R=6 and BR=0, and any other
        ' presentation gives R=0 and BR=6.
        If ordercode.GetPart("01").GetOption("03").CurrentSignature.Presentation = "G" Then
            R = 6
            BR = 0
        Else
            R = 0
            BR = 6
        End If

        ' WN marks lengths strictly above 1500, so L=1500 gives 0 and L=1501 gives 1.
        L = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        If L > 1500 Then
            WN = 1
        Else
            WN = 0
        End If


        B = ordercode.GetPart("02").GetOption("02").CurrentSignature.GetValue(Of Double)()
        ' W always follows the width minus 40; B=280 gives W=240, the same as the default.
        W = B - 40
        H = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()

        ' With "P1" the body color is taken verbatim from option 02's presentation. Otherwise it
        ' is "RAL 9005" only when F and LOCH are both 0, and "RAL 9010" in every other case.
        If ordercode.GetPart("03").GetOption("01").CurrentSignature.Presentation = "P1" Then
            farbeKorpus = ordercode.GetPart("03").GetOption("02").CurrentSignature.Presentation
        Else
            If (F = 0) And (LOCH = 0) Then
                farbeKorpus = "RAL 9005"
            Else
                farbeKorpus = "RAL 9010"
            End If
        End If

        ' The rail color stays "EISENMATT" unless part 04 option 01 is "G3".
        If ordercode.GetPart("04").GetOption("01").CurrentSignature.Presentation = "G3" Then
            farbereling = "RAL 9005"
        End If


        ' Each key can be added only once per VdiVariableData, because a repeated key makes
        ' Dictionary.Add throw.
        data.AddVariable("L", L)
        data.AddVariable("B", B)
        data.AddVariable("H", H)
        data.AddVariable("WN", WN)
        data.AddVariable("LOCH", LOCH)
        data.AddVariable("F", F)
        data.AddVariable("R", R)
        data.AddVariable("W", W)
        data.AddVariable("BR", BR)
        data.AddVariable("WX", WX)
        data.AddVariable("WY", WY)
        data.AddVariable("WZ", WZ)
        data.AddVariable("X", X)
        data.AddVariable("LT", LT)
        data.AddVariable("LS", LS)
        data.AddVariable("WT", WT)
        data.AddVariable("RZ", RZ)
        data.AddVariable("RL", RL)
        data.AddVariable("BRX", BRX)
        data.AddVariable("BRY", BRY)
        data.AddVariable("BRL", BRL)

        ' The body color goes into both the plain map as FARBE1 and the shaded map as FARBE3. The
        ' rail color goes to FARBE2 in the plain map, so the numbering runs across two separate
        ' dictionaries.
        data.AddColor("FARBE1", farbeKorpus.ToString())
        data.AddColorShaded("FARBE3", farbeKorpus.ToString())

        data.AddColor("FARBE2", farbereling.ToString())
        Return data
    End Function


    ''' <summary>
    ''' pdicke comes from part 01 option 01, and DN and L from part 02 options 01 and 03. RD, B, RK
    ''' and N are all derived from DN, and S is always 4.
    ''' </summary>
    Protected Friend Shared Function VARSLite_CB(ordercode As IOrderCode) As VdiVariableData
        Dim data As VdiVariableData = New VdiVariableData()
        '// Abmessungen
        Dim DN As Double = 250
        Dim L As Double = 500
        Dim pdicke As Double = 100
        Dim RD As Double = 124.5
        Dim B As Double = 25
        Dim N As Double = 16
        Dim RK As Double = 141.5
        Dim S As Double = 4

        pdicke = ordercode.GetPart("01").GetOption("01").CurrentSignature.GetValue(Of Double)()

        DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        L = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()

        ' RD is half of DN minus 1 below 450 and half of DN minus 2 from 450 up. DN=250 gives
        ' 124.5, the same as the default, and DN=500 gives 249.
        If (DN < 450) Then
            RD = (DN - 1) / 2
        Else
            RD = (DN - 2) / 2
        End If

        ' RK is always RD plus an offset chosen together with B. Only 250, 315, 400, 450 and 500
        ' are matched exactly. Values strictly between 500 and 1000 share one row, and everything
        ' else falls to the last row, including 200, 355 and 1000. Example: DN=315 gives RD=157,
        ' B=30 and RK=176.
        If (DN = 250) Then
            B = 25
            RK = RD + 17
        ElseIf (DN = 315) Then
            B = 30
            RK = RD + 19
        ElseIf (DN = 400) Then
            B = 30.5
            RK = RD + 19.5
        ElseIf ((DN = 450)) Or (DN = 500) Then
            B = 31
            RK = RD + 20
        ElseIf (DN > 500) And (DN < 1000) Then
            B = 36
            RK = RD + 21
        Else
            B = 36.5
            RK = RD + 21.5
        End If

        ' N grows in ranges: below 315 gives 6, 315 to 559 gives 8, 560 to 799 gives 12, and 800
        ' or more gives 16. DN=315 gives 8, not 6.
        If (DN < 315) Then
            N = 6
        ElseIf (DN < 560) Then
            N = 8
        ElseIf (DN < 800) Then
            N = 12
        Else
            N = 16
        End If

        data.AddVariable("DN", DN)
        data.AddVariable("L", L)
        data.AddVariable("PDICKE", pdicke)
        data.AddVariable("RD", RD)
        data.AddVariable("B", B)
        data.AddVariable("N", N)
        data.AddVariable("RK", RK)
        data.AddVariable("S", S)
        Return data
    End Function
    ''' <summary>
    ''' DNHA comes from part 03 option 04 and DNNA from option 05, and the pair selects B, H, L, L1,
    ''' L2, Q and DL from a nested table. A pair not in the table leaves all of these at the Double
    ''' default of 0.
    ''' </summary>
    Protected Friend Shared Function VARSLite_Orion_LL(ordercode As IOrderCode) As VdiVariableData
        Dim data As VdiVariableData = New VdiVariableData()
        'Hauptein-und ausströmventil DN Hauptanschluss max Kv60
        Dim D, DL, Q, DA, B, H, H1, L, L1, L2 As Double
        Dim s2 As String

        Dim DNHA As Double = ordercode.GetPart("03").GetOption("04").CurrentSignature.GetValue(Of Double)()
        Dim DNNA As Double = ordercode.GetPart("03").GetOption("05").CurrentSignature.GetValue(Of Double)()

        ' D is one below DNHA and DA two above DNNA, so DNHA=160 with DNNA=200 gives D=159 and
        ' DA=202.
        D = DNHA - 1
        DA = DNNA + 2
        ' For DNHA=100, any DNNA other than 125 takes the second row; DNHA=315 works the same way
        ' with 315.
        If DNHA = 100 Then
            If DNNA = 125 Then
                B = 220
                H = 122
                L = 325
                L1 = 295
                L2 = 133
                ' Q is 384 for every DNHA up to 200 and 304 for 250 and 315.
                Q = 384
                DL = 304
            Else
                B = 220
                H = 122
                L = 360
                L1 = 310
                L2 = 150
                Q = 384
                DL = 372
            End If
        ElseIf DNHA = 125 Then
            If DNNA = 125 Then
                B = 250
                H = 147
                L = 360
                L1 = 335
                L2 = 150
                Q = 384
                DL = 304
            ElseIf DNNA = 160 Then
                B = 250
                H = 147
                L = 360
                L1 = 335
                L2 = 150
                Q = 384
                DL = 372
            ElseIf DNNA = 200 Then
                B = 250
                H = 147
                L = 400
                L1 = 335
                L2 = 150
                Q = 384
                DL = 372
            End If
        ElseIf DNHA = 160 Then
            If DNNA = 160 Then
                B = 340
                H = 182
                L = 400
                L1 = 390
                L2 = 170
                Q = 384
                DL = 372
            ElseIf DNNA = 200 Then
                B = 340
                H = 182
                L = 400
                L1 = 390
                L2 = 170
                Q = 384
                DL = 372
            ElseIf DNNA = 250 Then
                B = 340
                H = 182
                L = 452
                L1 = 415
                L2 = 198
                Q = 384
                DL = 508
            End If
        ElseIf DNHA = 200 Then
            If DNNA = 200 Then
                B = 380
                H = 222
                L = 452
                L1 = 460
                L2 = 198
                Q = 384
                DL = 372
            ElseIf DNNA = 250 Then
                B = 380
                H = 222
                L = 452
                L1 = 460
                L2 = 198
                Q = 384
                DL = 508
            ElseIf DNNA = 315 Then
                B = 380
                H = 222
                L = 515
                L1 = 485
                L2 = 228
                Q = 384
                DL = 508
            End If
        ElseIf DNHA = 250 Then
            If DNNA = 250 Then
                B = 390
                H = 272
                L = 515
                L1 = 535
                L2 = 228
                Q = 304
                DL = 508
            ElseIf DNNA = 315 Then
                B = 390
                H = 272
                L = 515
                L1 = 535
                L2 = 228
                Q = 304
                DL = 508
            ElseIf DNNA = 400 Then
                B = 500
                H = 272
                L = 600
                L1 = 580
                L2 = 265
                Q = 304
                DL = 508
            End If
        ElseIf DNHA = 315 Then
            If DNNA = 315 Then
                B = 500
                H = 337
                L = 600
                L1 = 655
                L2 = 255
                Q = 304
                DL = 508
            Else
                B = 500
                H = 337
                L = 600
                L1 = 645
                L2 = 265
                Q = 304
                DL = 508
            End If

        End If

        D = DNHA - 1
        DA = DNNA + 2

        ' H1 adds a fixed 106 to the table height. DNHA=160 gives H=182 and H1=288, and an
        ' unmatched pair gives 106.
        H1 = H + 106

        ' "P1" takes the color from option 02 and "NCS" from option 03; any other choice falls
        ' back to "RAL 9003". The same string is stored plain as FARBE1 and shaded as FARBE2.
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
            s2 = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "NCS" Then
            s2 = ordercode.GetPart("07").GetOption("03").CurrentSignature.Presentation
        Else
            s2 = "RAL 9003"
        End If

        data.AddColor("FARBE1", s2.ToString())
        data.AddColorShaded("FARBE2", s2.ToString())

        data.AddVariable("D", D)
        data.AddVariable("DL", DL)
        data.AddVariable("Q", Q)
        data.AddVariable("DA", DA)
        data.AddVariable("B", B)
        data.AddVariable("H", H)
        data.AddVariable("H1", H1)
        data.AddVariable("L", L)
        data.AddVariable("L1", L1)
        data.AddVariable("L2", L2)

        Return data
    End Function
    ''' <summary>
    ''' Uses the same DNHA and DNNA table as VARSLite_Orion_LL but without DL, which is neither set
    ''' nor emitted. Unmatched pairs likewise leave the dimensions at 0.
    ''' </summary>
    Protected Friend Shared Function VARSLite_Orion_PTVL(ordercode As IOrderCode) As VdiVariableData
        Dim data As VdiVariableData = New VdiVariableData()
        'Hauptein-und ausströmventil DN Hauptanschluss max Kv60
        '### Berechnungen ###
        Dim D, Q, DA, B, H, H1, L, L1, L2 As Double
        Dim s2 As String
        Dim DNHA As Double = ordercode.GetPart("03").GetOption("04").CurrentSignature.GetValue(Of Double)()
        Dim DNNA As Double = ordercode.GetPart("03").GetOption("05").CurrentSignature.GetValue(Of Double)()

        If DNHA = 100 Then
            If DNNA = 125 Then
                B = 220
                H = 122
                L = 325
                L1 = 295
                L2 = 133
                Q = 384
            Else
                B = 220
                H = 122
                L = 360
                L1 = 310
                L2 = 150
                Q = 384
            End If
        ElseIf DNHA = 125 Then
            If DNNA = 125 Then
                B = 250
                H = 147
                L = 360
                L1 = 335
                L2 = 150
                Q = 384
            ElseIf DNNA = 160 Then
                B = 250
                H = 147
                L = 360
                L1 = 335
                L2 = 150
                Q = 384
            ElseIf DNNA = 200 Then
                B = 250
                H = 147
                L = 400
                L1 = 335
                L2 = 150
                Q = 384
            End If
        ElseIf DNHA = 160 Then
            If DNNA = 160 Then
                B = 340
                H = 182
                L = 400
                L1 = 390
                L2 = 170
                Q = 384
            ElseIf DNNA = 200 Then
                B = 340
                H = 182
                L = 400
                L1 = 390
                L2 = 170
                Q = 384
            ElseIf DNNA = 250 Then
                B = 340
                H = 182
                L = 452
                L1 = 415
                L2 = 198
                Q = 384
            End If
        ElseIf DNHA = 200 Then
            If DNNA = 200 Then
                B = 380
                H = 222
                L = 452
                L1 = 460
                L2 = 198
                Q = 384
            ElseIf DNNA = 250 Then
                B = 380
                H = 222
                L = 452
                L1 = 460
                L2 = 198
                Q = 384
            ElseIf DNNA = 315 Then
                B = 380
                H = 222
                L = 515
                L1 = 485
                L2 = 228
                Q = 384
            End If
        ElseIf DNHA = 250 Then
            If DNNA = 250 Then
                B = 390
                H = 272
                L = 515
                L1 = 535
                L2 = 228
                Q = 304
            ElseIf DNNA = 315 Then
                B = 390
                H = 272
                L = 515
                L1 = 535
                L2 = 228
                Q = 304
            ElseIf DNNA = 400 Then
                B = 500
                H = 272
                L = 600
                L1 = 580
                L2 = 265
                Q = 304
            End If
        ElseIf DNHA = 315 Then
            If DNNA = 315 Then
                B = 500
                H = 337
                L = 600
                L1 = 655
                L2 = 255
                Q = 304
            Else
                B = 500
                H = 337
                L = 600
                L1 = 645
                L2 = 265
                Q = 304
            End If
        End If

        ' Same derivation as VARSLite_Orion_LL: DNHA=250 and DNNA=315 give D=249 and DA=317.
        D = DNHA - 1
        DA = DNNA + 2

        H1 = H + 106

        ' Only "P1" yields a custom color here; both "NCS" and every other choice end up as "RAL
        ' 9003".
        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then
            s2 = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation
        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "NCS" Then
            s2 = "RAL 9003"
        Else
            s2 = "RAL 9003"
        End If

        data.AddColor("FARBE1", s2.ToString())
        data.AddColorShaded("FARBE2", s2.ToString())
        data.AddVariable("D", D)
        data.AddVariable("Q", Q)
        data.AddVariable("DA", DA)

        data.AddVariable("B", B)
        data.AddVariable("H", H)
        data.AddVariable("H1", H1)
        data.AddVariable("L", L)
        data.AddVariable("L1", L1)
        data.AddVariable("L2", L2)

        Return data
    End Function


    ''' <summary>
    ''' Returns an empty container for the series "SCHOOLAIR-D-2014" when the presentation occurs
    ''' inside the text "B;KL;KR;KLR". In all other cases it returns a single variable "EmptyValue".
    ''' </summary>
    Protected Friend Shared Function VARSLite_Empty(ordercode As IOrderCode) As VdiVariableData
        Dim result = New VdiVariableData()


        ' Contains tests for a substring, not list membership, so "L", "K" or "KL;KR" pass as well
        ' as the listed codes.
        If ordercode.Serie = "SCHOOLAIR-D-2014" AndAlso ("B;KL;KR;KLR").Contains(ordercode.GetPart("01").GetOption("04").CurrentPresentation) Then
            Return result
        Else
            ' The literal 0 selects the Integer overload of AddVariable, which stores the string
            ' "0".
            result.AddVariable("EmptyValue", 0)
            Return result
        End If
    End Function

End Class
'Zeichenklasse Vdi_Data
Public Class VdiVariableData

    ''' <summary>
    ''' These three maps are changed only through the Add methods below; outside code sees them only
    ''' through the read-only wrappers.
    ''' </summary>
    Private ReadOnly _variablesInternal As Dictionary(Of String, String) = New Dictionary(Of String, String)()
    Private ReadOnly _colorsInternal As Dictionary(Of String, String) = New Dictionary(Of String, String)()
    Private ReadOnly _colorsShadedInternal As Dictionary(Of String, String) = New Dictionary(Of String, String)()
    ''' <summary>
    ''' Shared by all instances, so numbers are always written with "." as the decimal separator
    ''' whatever the machine culture is; 124.5 becomes "124.5".
    ''' </summary>
    Friend Shared ReadOnly CULTURE As Globalization.CultureInfo = New Globalization.CultureInfo("en-US")

    ''' <summary>
    ''' ReadOnlyDictionary wraps the dictionary it is given rather than copying it, so values added
    ''' later appear through the public properties.
    ''' </summary>
    Public Sub New()
        _Variables = New ReadOnlyDictionary(Of String, String)(_variablesInternal)
        _Colors = New ReadOnlyDictionary(Of String, String)(_colorsInternal)
        _ColorsShaded = New ReadOnlyDictionary(Of String, String)(_colorsShadedInternal)
    End Sub


    Private _Variables As ReadOnlyDictionary(Of String, String)
    Public ReadOnly Property Variables As ReadOnlyDictionary(Of String, String)
        Get
            Return _Variables
        End Get
    End Property

    Private _Colors As ReadOnlyDictionary(Of String, String)
    Public ReadOnly Property Colors As ReadOnlyDictionary(Of String, String)
        Get
            Return _Colors
        End Get
    End Property

    Private _ColorsShaded As ReadOnlyDictionary(Of String, String)
    Public ReadOnly Property ColorsShaded As ReadOnlyDictionary(Of String, String)
        Get
            Return _ColorsShaded
        End Get
    End Property

    ''' <summary>
    ''' Stores the number as an en-US string, so 1.5 becomes "1.5". Adding a key already present
    ''' throws ArgumentException.
    ''' </summary>
    Public Sub AddVariable(ByVal key As String, ByVal value As Double)
        _variablesInternal.Add(key, value.ToString(CULTURE.NumberFormat))
    End Sub

    Public Sub AddVariable(ByVal key As String, ByVal value As Integer)
        _variablesInternal.Add(key, value.ToString(CULTURE.NumberFormat))
    End Sub

    ''' <summary>
    ''' Colors are stored as given. Plain and shaded colors live in separate maps, so the same key
    ''' may appear in both without conflict.
    ''' </summary>
    Public Sub AddColor(ByVal key As String, ByVal value As String)
        _colorsInternal.Add(key, value.ToString())
    End Sub

    Public Sub AddColorShaded(ByVal key As String, ByVal value As String)
        _colorsShadedInternal.Add(key, value.ToString())
    End Sub

End Class
''' <summary>
''' Holds a list of strings passed in at construction.
''' </summary>
Public Class VDI_Geometrie

        Public _Geo As List(Of String)

        Public Sub New(ByVal lines As List(Of String))

            ' The constructor copies the caller's list, so later changes to that list do not reach
            ' this object. Geo and the public _Geo still give direct access to the copy itself.
            _Geo = New List(Of String)(lines)
        End Sub

        Public ReadOnly Property Geo As List(Of String)
            Get
                Return _Geo
            End Get
        End Property

    End Class
