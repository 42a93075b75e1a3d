' Turns a configured order code into named drawing parameters and colors. Each VARSLite_ function
' reads option values from numbered parts of the order code, derives dimensions from thresholds or
' fixed size tables, and fills a new VdiVariableData that it returns. VdiVariableData stores every
' value as a string, formatting numbers in en-US culture, and exposes its dictionaries only
' through read-only views. Since it adds entries with Dictionary.Add, each key may be written once
' per container. VDI_Geometrie separately holds its own copy of a list of text lines.
Option Explicit On
Option Infer Off
Option Strict On

Imports System.Globalization

Imports VDI.VDILite_Vars

Imports CYSADEX.Business
Imports CYSADEX.Core
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports System.Collections.ObjectModel

Partial Public Class VDILite_Vars

    '******DECKENBLENDE******

    Protected Friend Shared Function VARSLite_CB(ordercode As IOrderCode) As VdiVariableData

        Dim vars As New VdiVariableData()

        ' These starting values are overwritten below for every variable except S, which stays 4
        ' on every path.
        Dim DN As Double = 250
        Dim L As Double = 500
        Dim PDICKE As Double = 100
        Dim RD As Double = 124.5
        Dim B As Double = 25
        Dim N As Double = 16
        Dim RK As Double = 141.5
        Dim S As Double = 4

        ' Plate thickness comes from part 01, while the nominal diameter DN and length L come from
        ' part 02.
        PDICKE = ordercode.GetPart("01").GetOption("01").CurrentSignature.GetValue(Of Double)()

        DN = ordercode.GetPart("02").GetOption("01").CurrentSignature.GetValue(Of Double)()
        L = ordercode.GetPart("02").GetOption("03").CurrentSignature.GetValue(Of Double)()

        ' RD is half the diameter less a small allowance: DN 250 gives (250 - 1) / 2 = 124.5, and
        ' DN 500 gives (500 - 2) / 2 = 249.
        If DN < 450 Then
            RD = (DN - 1) / 2
        Else
            RD = (DN - 2) / 2
        End If

        ' Only exact DN values 250, 315, 400, 450 and 500 get their own row. Any DN strictly
        ' between 500 and 1000 takes B 36 and offset 21. Every other value, including 1000 and
        ' above or an unlisted one such as 355, falls to the last branch. For example, DN 250
        ' gives B 25 and RK 124.5 + 17 = 141.5.
        If DN = 250 Then
            B = 25
            RK = RD + 17
        ElseIf DN = 315 Then
            B = 30
            RK = RD + 19
        ElseIf DN = 400 Then
            B = 30.5
            RK = RD + 19.5
        ElseIf DN = 450 Or DN = 500 Then
            B = 31
            RK = RD + 20
        ElseIf DN > 500 And DN < 1000 Then
            B = 36
            RK = RD + 21
        Else
            B = 36.5
            RK = RD + 21.5
        End If

        ' N steps with DN ranges rather than exact values: 250 gives 6, 315 to 559 gives 8, 560 to
        ' 799 gives 12, and 800 or more gives 16.
        If DN < 315 Then
            N = 6
        ElseIf DN < 560 Then
            N = 8
        ElseIf DN < 800 Then
            N = 12
        Else
            N = 16
        End If

        ' Each key is added exactly once, because a second Add of the same key in one container
        ' would throw.
        vars.AddVariable("DN", DN)
        vars.AddVariable("L", L)
        vars.AddVariable("PDICKE", PDICKE)
        vars.AddVariable("RD", RD)

        vars.AddVariable("B", B)
        vars.AddVariable("N", N)
        vars.AddVariable("RK", RK)
        vars.AddVariable("S", S)

        Return vars

    End Function

    '******REGISTER ORION******

    Protected Friend Shared Function VARSLite_Orion_LL(ordercode As IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData()

        Dim D As Double
        Dim DL As Double
        Dim Q As Double
        Dim DA As Double
        Dim B As Double
        Dim H As Double
        Dim H1 As Double
        Dim L As Double
        Dim L1 As Double
        Dim L2 As Double
        Dim color As String

        ' Both opening sizes come from part 03, options 04 and 05, and select a row in the size
        ' table below.
        Dim aÖffnung As Double = ordercode.GetPart("03").GetOption("04").CurrentSignature.GetValue(Of Double)()
        Dim bÖffnung As Double = ordercode.GetPart("03").GetOption("05").CurrentSignature.GetValue(Of Double)()

        ' D and DA depend only on the two openings and are assigned again after the table with the
        ' same result.
        D = aÖffnung - 1
        DA = bÖffnung + 2

        ' The table is keyed by opening a, then opening b. For a of 100 or 315 the inner Else
        ' catches any other b. For a of 125, 160, 200 or 250, an unlisted b leaves every dimension
        ' at 0, as does any unlisted a. For example, a 160 with b 250 gives B 340, H 182, L 452,
        ' L1 415, L2 198, Q 384 and DL 508.
        If aÖffnung = 100 Then
            If bÖffnung = 125 Then
                B = 220
                H = 122
                L = 325
                L1 = 295
                L2 = 133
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
        ElseIf aÖffnung = 125 Then
            If bÖffnung = 125 Then
                B = 250
                H = 147
                L = 360
                L1 = 335
                L2 = 150
                Q = 384
                DL = 304
            ElseIf bÖffnung = 160 Then
                B = 250
                H = 147
                L = 360
                L1 = 335
                L2 = 150
                Q = 384
                DL = 372
            ElseIf bÖffnung = 200 Then
                B = 250
                H = 147
                L = 400
                L1 = 335
                L2 = 150
                Q = 384
                DL = 372
            End If
        ElseIf aÖffnung = 160 Then
            If bÖffnung = 160 Then
                B = 340
                H = 182
                L = 400
                L1 = 390
                L2 = 170
                Q = 384
                DL = 372
            ElseIf bÖffnung = 200 Then
                B = 340
                H = 182
                L = 400
                L1 = 390
                L2 = 170
                Q = 384
                DL = 372
            ElseIf bÖffnung = 250 Then
                B = 340
                H = 182
                L = 452
                L1 = 415
                L2 = 198
                Q = 384
                DL = 508
            End If
        ElseIf aÖffnung = 200 Then
            If bÖffnung = 200 Then
                B = 380
                H = 222
                L = 452
                L1 = 460
                L2 = 198
                Q = 384
                DL = 372
            ElseIf bÖffnung = 250 Then
                B = 380
                H = 222
                L = 452
                L1 = 460
                L2 = 198
                Q = 384
                DL = 508
            ElseIf bÖffnung = 315 Then
                B = 380
                H = 222
                L = 515
                L1 = 485
                L2 = 228
                Q = 384
                DL = 508
            End If
        ElseIf aÖffnung = 250 Then
            If bÖffnung = 250 Then
                B = 390
                H = 272
                L = 515
                L1 = 535
                L2 = 228
                ' Q drops from 384 to 304 for every row with a of 250 or 315.
                Q = 304
                DL = 508
            ElseIf bÖffnung = 315 Then
                B = 390
                H = 272
                L = 515
                L1 = 535
                L2 = 228
                Q = 304
                DL = 508
            ElseIf bÖffnung = 400 Then
                B = 500
                H = 272
                L = 600
                L1 = 580
                L2 = 265
                Q = 304
                DL = 508
            End If
        ElseIf aÖffnung = 315 Then
            If bÖffnung = 315 Then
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

        D = aÖffnung - 1
        DA = bÖffnung + 2
        ' H1 sits 106 above H, so a 200 row gives 222 + 106 = 328. When no row matched, H1 is just
        ' 106.
        H1 = H + 106

        'Zunächst gucken, ob RAL welche NCS angeklickt.
        'Wenn RAL: Ausgabe RAL, wenn NCS, dann NCS einfügen.

        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then

            ' When option 01 of part 07 reads P1, the color text is taken from option 02. NCS
            ' takes it from option 03, and any other selection falls back to RAL 9003.
            color = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation

        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "NCS" Then

            color = ordercode.GetPart("07").GetOption("03").CurrentSignature.Presentation

        Else
            color = "RAL 9003"

        End If


        ' The same color string goes into both the plain and the shaded color sets, under separate
        ' keys.
        vars.AddColor("FARBE1", color.ToString())
        vars.AddColorShaded("FARBE2", color.ToString())
        vars.AddVariable("D", D)
        vars.AddVariable("DL", DL)
        vars.AddVariable("Q", Q)
        vars.AddVariable("DA", DA)
        vars.AddVariable("B", B)
        vars.AddVariable("H", H)
        vars.AddVariable("H1", H1)
        vars.AddVariable("L", L)
        vars.AddVariable("L1", L1)
        vars.AddVariable("L2", L2)

        Return vars

    End Function

    ''' <summary>
    ''' Uses the same size table as VARSLite_Orion_LL but neither computes nor emits DL, so its
    ''' result has no DL key.
    ''' </summary>
    Protected Friend Shared Function VARSLite_Orion_PTVL(ordercode As IOrderCode) As VdiVariableData
        Dim vars As New VdiVariableData()

        Dim D As Double
        Dim Q As Double
        Dim DA As Double
        Dim B As Double
        Dim H As Double
        Dim H1 As Double
        Dim L As Double
        Dim L1 As Double
        Dim L2 As Double
        Dim color As String

        Dim aÖffnung As Double = ordercode.GetPart("03").GetOption("04").CurrentSignature.GetValue(Of Double)()
        Dim bÖffnung As Double = ordercode.GetPart("03").GetOption("05").CurrentSignature.GetValue(Of Double)()

        If aÖffnung = 100 Then
            If bÖffnung = 125 Then
                B = 220 : H = 122 : L = 325 : L1 = 295 : L2 = 133 : Q = 384
            Else
                B = 220 : H = 122 : L = 360 : L1 = 310 : L2 = 150 : Q = 384
            End If
        ElseIf aÖffnung = 125 Then
            If bÖffnung = 125 Then
                B = 250 : H = 147 : L = 360 : L1 = 335 : L2 = 150 : Q = 384
            ElseIf bÖffnung = 160 Then
                B = 250 : H = 147 : L = 360 : L1 = 335 : L2 = 150 : Q = 384
            ElseIf bÖffnung = 200 Then
                B = 250 : H = 147 : L = 400 : L1 = 335 : L2 = 150 : Q = 384
            End If
        ElseIf aÖffnung = 160 Then
            If bÖffnung = 160 Then
                B = 340 : H = 182 : L = 400 : L1 = 390 : L2 = 170 : Q = 384
            ElseIf bÖffnung = 200 Then
                B = 340 : H = 182 : L = 400 : L1 = 390 : L2 = 170 : Q = 384
            ElseIf bÖffnung = 250 Then
                B = 340 : H = 182 : L = 452 : L1 = 415 : L2 = 198 : Q = 384
            End If
        ElseIf aÖffnung = 200 Then
            If bÖffnung = 200 Then
                B = 380 : H = 222 : L = 452 : L1 = 460 : L2 = 198 : Q = 384
            ElseIf bÖffnung = 250 Then
                B = 380 : H = 222 : L = 452 : L1 = 460 : L2 = 198 : Q = 384
            ElseIf bÖffnung = 315 Then
                B = 380 : H = 222 : L = 515 : L1 = 485 : L2 = 228 : Q = 384
            End If
        ElseIf aÖffnung = 250 Then
            If bÖffnung = 250 Then
                B = 390 : H = 272 : L = 515 : L1 = 535 : L2 = 228 : Q = 304
            ElseIf bÖffnung = 315 Then
                B = 390 : H = 272 : L = 515 : L1 = 535 : L2 = 228 : Q = 304
            ElseIf bÖffnung = 400 Then
                B = 500 : H = 272 : L = 600 : L1 = 580 : L2 = 265 : Q = 304
            End If
        ElseIf aÖffnung = 315 Then
            If bÖffnung = 315 Then
                B = 500 : H = 337 : L = 600 : L1 = 655 : L2 = 255 : Q = 304
            Else
                B = 500 : H = 337 : L = 600 : L1 = 645 : L2 = 265 : Q = 304
            End If
        End If

        D = aÖffnung - 1
        DA = bÖffnung + 2
        H1 = H + 106

        'Zunächst gucken, ob RAL welche NCS angeklickt.
        'Wenn RAL: Ausgabe RAL, wenn NCS, dann NCS einfügen.

        If ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "P1" Then

            ' Here only the P1 selection reads a color from the order code. Both the NCS branch
            ' and the fallback yield RAL 9003.
            color = ordercode.GetPart("07").GetOption("02").CurrentSignature.Presentation

        ElseIf ordercode.GetPart("07").GetOption("01").CurrentSignature.Presentation = "NCS" Then

            color = "RAL 9003"

        Else
            color = "RAL 9003"
        End If


        vars.AddColor("FARBE1", color.ToString())
        vars.AddColorShaded("FARBE2", color.ToString())
        vars.AddVariable("D", D)
        vars.AddVariable("Q", Q)
        vars.AddVariable("DA", DA)
        vars.AddVariable("B", B)
        vars.AddVariable("H", H)
        vars.AddVariable("H1", H1)
        vars.AddVariable("L", L)
        vars.AddVariable("L1", L1)
        vars.AddVariable("L2", L2)

        Return vars

    End Function

    ''' <summary>
    ''' Normally returns a container holding only EmptyValue = 0, which the Integer overload formats
    ''' as "0".
    ''' </summary>
    Protected Friend Shared Function VARSLite_Empty(ordercode As IOrderCode) As VdiVariableData

        Dim vars As New VdiVariableData()

        '2.18.5.23: Seit 2.15.2.3: Als temporärer Fix wurde für TCI-Versionierung ein Unterschied der Version 2020-03 zur Version 2014 (für Schoolair D 2014) verkannt. Mit Version 2020-03 muss der EmptyValue nur für die nicht-zwangsbelegten Zeichnungswerte gesetzt werden. Da das leere Feld dauerhaft für die CB, Endkappe, "normale" Haube ausgewertet und der Parameter dauerhaft befüllt wurde, konnte bislang nicht erkannt werden, dass diese Kompensation für die Produktgruppe SCHOOLAIR-D-2014 nicht benötigt wird. Damit aufgerufene TCIs konnten bislang nur korrekt dargestellt werden, wenn Endkappe leer ist. Jetzt werden neue Szenarien ermöglicht, wo bei der Endkappe eine Führung ausgewählt wird - der Endkappen-TCI wird dann interessanterweise ohne das in der SCHOOLAIR-D-2014 Hilfsvariable, EmptyValue' geladen. Jenen Aufruf fangen wir damit jetzt ab.
        '2.18.5.23: Tempfix anpassen, da sich mit .Net Core die Verhältnisse ändern.
        If ordercode.Serie = "SCHOOLAIR-D-2014" AndAlso "B;KL;KR;KLR".Contains(ordercode.GetPart("01").GetOption("04").CurrentPresentation) Then
            ' The match is a substring test on the joined text, not a list lookup. A presentation
            ' such as KL, R or KLR therefore counts, and for the SCHOOLAIR-D-2014 series the
            ' container comes back with no variables at all.
            Return vars
        End If
        vars.AddVariable("EmptyValue", 0)

        Return vars

    End Function

End Class

''' <summary>
''' Collects the string values a VARSLite_ function produces, kept in three separate sets: plain
''' variables, colors and shaded colors.
''' </summary>
Public Class VdiVariableData

    ''' <summary>
    ''' These writable dictionaries are filled only through the Add methods of this class.
    ''' </summary>
    Private ReadOnly _variablesInternal As Dictionary(Of String, String)
    Private ReadOnly _colorsInternal As Dictionary(Of String, String)
    Private ReadOnly _colorsShadedInternal As Dictionary(Of String, String)

    ''' <summary>
    ''' Each view wraps its dictionary rather than copying it, so entries added after construction
    ''' show up through the public properties.
    ''' </summary>
    Private _Variables As ReadOnlyDictionary(Of String, String)
    Private _Colors As ReadOnlyDictionary(Of String, String)
    Private _ColorsShaded As ReadOnlyDictionary(Of String, String)

    Public Sub New()
        Me._variablesInternal = New Dictionary(Of String, String)()
        Me._colorsInternal = New Dictionary(Of String, String)()
        Me._colorsShadedInternal = New Dictionary(Of String, String)()

        Me._Variables = New ReadOnlyDictionary(Of String, String)(Me._variablesInternal)
        Me._Colors = New ReadOnlyDictionary(Of String, String)(Me._colorsInternal)
        Me._ColorsShaded = New ReadOnlyDictionary(Of String, String)(Me._colorsShadedInternal)
    End Sub

    Public ReadOnly Property Variables As ReadOnlyDictionary(Of String, String)
        Get
            Return Me._Variables
        End Get
    End Property

    Public ReadOnly Property Colors As ReadOnlyDictionary(Of String, String)
        Get
            Return Me._Colors
        End Get
    End Property

    Public ReadOnly Property ColorsShaded As ReadOnlyDictionary(Of String, String)
        Get
            Return Me._ColorsShaded
        End Get
    End Property

    ''' <summary>
    ''' A fixed en-US culture makes the decimal separator a dot whatever the thread culture is, so
    ''' 124.5 is always written as "124.5".
    ''' </summary>
    Friend Shared ReadOnly CULTURE As CultureInfo = New CultureInfo("en-US")

    ''' <summary>
    ''' Uses the default general format, so whole values carry no decimals: 250 becomes "250". A key
    ''' that is already present makes Add throw an ArgumentException.
    ''' </summary>
    Public Sub AddVariable(key As String, value As Double)
        _variablesInternal.Add(key, value.ToString(CULTURE.NumberFormat))
    End Sub

    Public Sub AddVariable(key As String, value As Integer)
        _variablesInternal.Add(key, value.ToString(CULTURE.NumberFormat))
    End Sub

    ''' <summary>
    ''' Color keys live in their own dictionary, so a color may share a name with a variable without
    ''' colliding.
    ''' </summary>
    Public Sub AddColor(key As String, value As String)
        _colorsInternal.Add(key, value.ToString())
    End Sub

    Public Sub AddColorShaded(key As String, value As String)
        _colorsShadedInternal.Add(key, value.ToString())
    End Sub
End Class

''' <summary>
''' Holds a list of text lines.
''' </summary>
Public Class VDI_Geometrie
    Public _Geo As List(Of String)

    Public Sub New(lines As List(Of String))
        ' The constructor copies the incoming list, so later changes to the caller's list are not
        ' seen. The public field and the Geo property, however, both return this same copy, so
        ' anyone using either one can change it.
        _Geo = New List(Of String)(lines)
    End Sub

    Public ReadOnly Property Geo As List(Of String)
        Get
            Return Me._Geo
        End Get
    End Property
End Class
