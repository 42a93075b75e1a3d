' Turns four diffuser readings (two velocities, a nozzle-row count and a sound power level) into
' comfort ratings, each exposed as a colour and an integer score. The constructor cleans the
' inputs once into private fields and precomputes the velocity ratio, and every property reads
' only those fields, so results are fixed after construction. Each _Value property calls a private
' Get function (a quadratic fit or a flat plateau), then scales and clamps its result. Each _Color
' property bands a stored field into an indicator from 1 to 5, which MapIndicatorToColour turns
' into a colour from red (1) to dark green (5).
Imports System
Imports System.Drawing

Namespace Common.Airdiffusers

    Public Class Komfortindikator

        Public Sub New(Duesengeschwindigkeit_V1 As Double, Duesengeschwindigkeit_V2 As Double, AnzahlDuesenreihen As Integer, Schallleistungspegel_Lw As Double)
            InitValues(Duesengeschwindigkeit_V1, Duesengeschwindigkeit_V2, AnzahlDuesenreihen, Schallleistungspegel_Lw)
        End Sub

        Private _kanalEintrittsgeschw As Double
        Private _duesengeschw_V2 As Double
        Private _geschwVerhaeltnis As Double
        Private _anzahlDuesenReihen As Integer
        Private _schallleistungspegel_Lw As Double


        ''' <summary>
        ''' A NaN reading becomes 0, and a NaN or zero V2 becomes 1. So the ratio below never
        ''' divides by zero. A missing V2 then scores as if it were 1.
        ''' </summary>
        Private Sub InitValues(Duesengeschwindigkeit_V1 As Double, Duesengeschwindigkeit_V2 As Double, AnzahlDuesenreihen As Integer, Schallleistungspegel_Lw As Double)
            _kanalEintrittsgeschw = If(Double.IsNaN(Duesengeschwindigkeit_V1), 0, Duesengeschwindigkeit_V1)
            _duesengeschw_V2 = If(Double.IsNaN(Duesengeschwindigkeit_V2) Or Duesengeschwindigkeit_V2 = 0, 1, Duesengeschwindigkeit_V2)
            ' Example: V1 = 6 and V2 = 2 give a ratio of 3, which
            ' Geschwindigkeitsverhaeltnis_Color bands as red.
            _geschwVerhaeltnis = _kanalEintrittsgeschw / _duesengeschw_V2
            _anzahlDuesenReihen = AnzahlDuesenreihen
            _schallleistungspegel_Lw = If(Double.IsNaN(Schallleistungspegel_Lw), 0, Schallleistungspegel_Lw)
        End Sub


        ''' <summary>
        ''' Returns the Kanaleintrittsgeschwindigkeit Output Value
        ''' </summary>
        ''' <returns>Zielvallue (Max. 1000)</returns>
        ''' <remarks>Y = [ - 0,7806 * ( Airdiffusers.Kanaleintrittsgeschwindigkeit ^2 ) + 3,3833 * Airdiffusers.Kanaleintrittsgeschwindigkeit - 2,6137]</remarks>
        Private Function GetKanalEintrittsgeschw() As Double
            ' Worked value: an input of 2.5 gives -4.87875 + 8.45825 - 2.6137 = 0.9658.
            ' Kanaleintrittsgeschwindigkeit_Value turns that into 97.
            Return -0.7806 * System.Math.Pow(_kanalEintrittsgeschw, 2) + 3.3833 * _kanalEintrittsgeschw - 2.6137
        End Function


        Private Function GetDuesengeschw() As Double
            ' Any V2 from 1 to 2 inclusive gives a plateau of 1. Outside that range each side has
            ' its own parabola. Example: 0.95 gives -96.54945 + 208.582 - 111.65 = 0.38255, which
            ' scores 38.
            If _duesengeschw_V2 < 1 Then
                Return -106.98 * System.Math.Pow(_duesengeschw_V2, 2) + 219.56 * _duesengeschw_V2 - 111.65
            ElseIf _duesengeschw_V2 > 2 Then
                Return -0.3714 * System.Math.Pow(_duesengeschw_V2, 2) + 1.0857 * _duesengeschw_V2 + 0.2148
            Else
                Return 1 'O.K.
            End If
        End Function

        Private Function GetGeschwVerhaeltnis() As Double
            ' A ratio of 3.2 or more scores 0, and 2.1 or less scores 1. In between, a ratio of
            ' 2.5 gives -4.000625 + 5.3585 - 0.764 = 0.593875, which scores 59.
            If _kanalEintrittsgeschw / _duesengeschw_V2 >= 3.2 Then
                Return 0
            ElseIf _kanalEintrittsgeschw / _duesengeschw_V2 <= 2.1 Then
                Return 1
            Else
                Return -0.6401 * System.Math.Pow(_kanalEintrittsgeschw / _duesengeschw_V2, 2) + 2.1434 * (_kanalEintrittsgeschw / _duesengeschw_V2) - 0.764
            End If


        End Function

        Private Function GetAnzahlDuesenReihen() As Integer
            ' CInt rounds the parabola to a whole number. Example: 4 rows give -0.2896 - 0.1844 +
            ' 1.1978 = 0.7238, which rounds to 1.
            Return CInt(-0.0181 * System.Math.Pow(_anzahlDuesenReihen, 2) - 0.0461 * _anzahlDuesenReihen + 1.1978)
        End Function

        Private Function GetSchallleistungspegel() As Double
            ' 50 or more gives 0, and 35 up to 50 gives 1. Below 35, a level of 30 gives -4.725 +
            ' 11.3625 - 5.8381 = 0.7994. A level of 0 (also the result of a NaN input) gives
            ' -5.8381.
            If _schallleistungspegel_Lw >= 50 Then
                Return 0
            ElseIf _schallleistungspegel_Lw >= 35 Then
                Return 1
            Else
                Return -0.00525 * System.Math.Pow(_schallleistungspegel_Lw, 2) + 0.37875 * _schallleistungspegel_Lw - 5.8381
            End If

        End Function

        ''' <summary>
        ''' An indicator outside 1 to 5 matches no Case, so the default Color value is returned.
        ''' </summary>
        Private Function MapIndicatorToColour(Indicator As Integer) As Color
            Dim c As Color

            Select Case Indicator
                Case 1 : c = System.Drawing.Color.Red
                Case 2 : c = System.Drawing.Color.Orange
                Case 3 : c = System.Drawing.Color.Yellow
                Case 4 : c = System.Drawing.Color.LightGreen
                Case 5 : c = System.Drawing.Color.DarkGreen
            End Select

            Return c
        End Function


        Public ReadOnly Property Kanaleintrittsgeschwindigkeit_Color As Color
            Get
                Dim c As Color

                ' Cases are tested top-down and the first match wins. Exactly 0 (also a NaN input)
                ' is grouped with the red band. Example: 2.9 fails > 3.2 and > 3, then matches >
                ' 2.8 and gives yellow.
                Select Case _kanalEintrittsgeschw
                    Case > 3.2, 0
                        c = MapIndicatorToColour(1)
                    Case > 3
                        c = MapIndicatorToColour(2)
                    Case > 2.8
                        c = MapIndicatorToColour(3)
                    Case > 2.6
                        c = MapIndicatorToColour(4)
                    Case <= 2.6
                        c = MapIndicatorToColour(5)
                End Select

                Return c
            End Get

        End Property

        Public ReadOnly Property Kanaleintrittsgeschwindigkeit_Value As Integer
            Get
                Dim tmp As Double = GetKanalEintrittsgeschw()

                ' Clamps to 10..100. A fit of 0.05 gives 10 and a fit of 1.03 gives 100.
                If tmp <= 0.1 Then
                    Return 10
                ElseIf tmp >= 1 Then
                    Return 100
                Else
                    Return CInt(tmp * 100)
                End If

            End Get
        End Property


        Public ReadOnly Property Geschwindigkeitsverhaeltnis_Color As Color
            Get

                Dim c As Color

                ' Uses the ratio fixed at construction. Example: 2.5 is not above 2.6 but is above
                ' 2.3, so it gives yellow.
                Select Case _geschwVerhaeltnis
                    Case > 2.8
                        c = MapIndicatorToColour(1)
                    Case > 2.6
                        c = MapIndicatorToColour(2)
                    Case > 2.3
                        c = MapIndicatorToColour(3)
                    Case > 2.1
                        c = MapIndicatorToColour(4)
                    Case <= 2.1
                        c = MapIndicatorToColour(5)
                End Select

                Return c
            End Get

        End Property

        Public ReadOnly Property Geschwindigkeitsverhaeltnis_Value As Integer
            Get
                Dim tmp As Double = GetGeschwVerhaeltnis()

                ' Scales the plateau/fit to percent and clamps to 10..100. A ratio of 3.2 or more
                ' scores 0, which becomes 10.
                If tmp * 100 < 10 Then
                    Return 10
                ElseIf tmp * 100 > 100 Then
                    Return 100
                Else
                    Return CInt(tmp * 100)
                End If

            End Get
        End Property

        Public ReadOnly Property AnzahlDuesenReihen_Color As Color
            Get

                Dim c As Color

                ' Compares whole row counts. Any count of 3 or less, including zero or a negative
                ' count, falls into dark green.
                Select Case _anzahlDuesenReihen
                    Case >= 7
                        c = MapIndicatorToColour(1)
                    Case = 6
                        c = MapIndicatorToColour(2)
                    Case = 5
                        c = MapIndicatorToColour(3)
                    Case = 4
                        c = MapIndicatorToColour(4)
                    Case <= 3
                        c = MapIndicatorToColour(5)
                End Select

                Return c
            End Get

        End Property


        Public ReadOnly Property AnzahlDuesenReihen_Value As Integer
            Get

                Dim tmp As Integer = GetAnzahlDuesenReihen()

                ' Example: 4 rows give a fit of 1, so the <= 3 branch returns 100.
                If tmp > 7 Then
                    Return 10
                ElseIf tmp <= 3 Then
                    Return 100
                Else
                    Return tmp * 10
                End If

            End Get
        End Property


        Public ReadOnly Property Schallleistungspegel_Lw_Color As Color
            Get

                Dim c As Color

                ' CInt rounds to the nearest integer first. Example: 48.4 becomes 48, which is not
                ' above 48 but is above 46, so it gives orange. A stored level of 0 gives red.
                Select Case CInt(_schallleistungspegel_Lw)
                    Case 0
                        c = MapIndicatorToColour(1)
                    Case > 48
                        c = MapIndicatorToColour(1)
                    Case > 46
                        c = MapIndicatorToColour(2)
                    Case > 43
                        c = MapIndicatorToColour(3)
                    Case > 40
                        c = MapIndicatorToColour(4)
                    Case <= 40
                        c = MapIndicatorToColour(5)
                End Select

                Return c
            End Get

        End Property


        Public ReadOnly Property Schallleistungspegel_Lw_Value As Integer

            Get

                Dim tmp As Double = GetSchallleistungspegel()

                ' A fit of zero or below, such as 0 or 0 - 5.8381 for level 0, floors to 10.
                ' Otherwise the fit is scaled to percent.
                If Double.IsNaN(tmp) Or tmp <= 0 Then
                    Return 10
                Else
                    Return CInt(tmp * 100)
                End If

            End Get


        End Property

        Public ReadOnly Property Duesengeschwindigkeit_V2_Color As Color
            Get

                Dim c As Color
                ' Rounding to two decimals keeps values like 0.9799 from missing the 0.98 band.
                ' The bands mirror each other around the 1..2 range. Example: 2.45 is above 2.3
                ' and at most 2.6, so it gives yellow.
                Dim s As Double = System.Math.Round(_duesengeschw_V2, 2)

                If s >= 1 AndAlso s <= 2 Then
                    c = MapIndicatorToColour(5)
                ElseIf (s >= 0.98 AndAlso s < 1) Or (s > 2 AndAlso s <= 2.3) Then
                    c = MapIndicatorToColour(4)
                ElseIf (s >= 0.96 AndAlso s < 0.98) Or (s > 2.3 AndAlso s <= 2.6) Then
                    c = MapIndicatorToColour(3)
                ElseIf (s >= 0.94 AndAlso s < 0.96) Or (s > 2.6 AndAlso s <= 2.9) Then
                    c = MapIndicatorToColour(2)
                ElseIf s < 0.94 Or s > 2.9 Then
                    c = MapIndicatorToColour(1)
                End If

                Return c
            End Get

        End Property

        Public ReadOnly Property Duesengeschwindigkeit_V2_Value As Integer

            Get
                Dim tmp As Double = GetDuesengeschw()

                ' Only a lower floor of 10 is applied. Example: V2 = 3 gives -3.3426 + 3.2571 +
                ' 0.2148 = 0.1293, which scores 13, and any V2 from 1 to 2 scores 100.
                If tmp <= 0.1 Then
                    Return 10
                Else
                    Return CInt(tmp * 100)
                End If
            End Get
        End Property

    End Class
End Namespace
