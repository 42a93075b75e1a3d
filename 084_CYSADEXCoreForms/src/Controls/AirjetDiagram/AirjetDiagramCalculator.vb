Imports CYSADEX.Core.Model.Calculation
Imports CYSADEX.Core.Model.Positions

Namespace Controls.AirjetDiagram

    ''' <summary>
    ''' Enthält die eigentliche Logik des AirjetDiagramms. Hier findet die Umsetzung in grafische Punkte statt.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class AirjetDiagramCalculator

#Region "Input"
        ''' <summary>
        ''' The input for this class
        ''' </summary>
        Private input As ProConDifAirjetInput

        ''' <summary>
        ''' Constructor for AirjetDiagramCalculator
        ''' </summary>
        ''' <param name="input">input</param>
        Public Sub New(input As ProConDifAirjetInput)
            ' Every point reads input.Auslassdaten, so a missing value fails here rather than
            ' later with a NullReferenceException.
            If (input Is Nothing) Then
                Throw New ArgumentNullException("input")
            ElseIf (input.Auslassdaten Is Nothing) Then
                Throw New ArgumentNullException("input.Auslassdaten")
            End If

            Me.input = input
        End Sub
#End Region

#Region "Punkte"
#Region "Punkt  SymmetrieAchse"
        ''' <summary>
        ''' Gets the point (0,0)
        ''' </summary>
        ''' <value>The point (0,0)</value>
        Public ReadOnly Property SymmetrieAxisPoint1 As Point
            Get
                Dim symmetryPoint1 = New Point(0, 0)
                Return Me.Translation(symmetryPoint1)
            End Get
        End Property

        ''' <summary>
        ''' Gets a point on the symmetry axis
        ''' </summary>
        ''' <value>The point on the symmetry axis</value>
        Public ReadOnly Property SymmetrieAxisPoint2 As Point
            Get
                ' The axis ends 0.1 above the outlet height so the line reaches past the outlet.
                ' Example: Ausblashoehe 3 gives (0, 3.1).
                Dim symmetryPoint2 = New Point(0, input.Ausblashoehe + 0.1)
                Return Me.Translation(symmetryPoint2)
            End Get
        End Property

#End Region

#Region "Punkt 1"
        ''' <summary>
        ''' Button ermitteln, Grauen Ring z.B. ermitteln
        ''' </summary>
        ''' <value>The button 1a</value>
        Public ReadOnly Property StartPoint1a As Point
            Get
                Dim b = Point1a()
                Return Translation(b)
            End Get
        End Property

        ''' <summary>
        ''' Ermittelt den Startpunt des austretenden Luftstroms
        ''' </summary>
        ''' <returns>Der Startpunkt</returns>
        Private Function Point1a() As Point
            Dim punkt1a = New Point()
            ' Math.Abs makes the start point lie left of the axis for either sign of
            ' Durchlassbreite. Example: width 0.6 gives X = -0.3 at the outlet height.
            punkt1a.X = Math.Abs(input.Auslassdaten.Durchlassbreite) / -2
            punkt1a.Y = input.Ausblashoehe
            Return punkt1a
        End Function

        ''' <summary>
        ''' Berechnung des Auftreffpunkts 1b (Spiegelbildlich zu 1a)
        ''' </summary>
        ''' <value>The point 1b</value>
        Public ReadOnly Property StartPoint1b As Point
            Get
                Dim b = Point1b()
                Return Translation(b)
            End Get
        End Property

        ''' <summary>
        ''' Berechnet den Punkt 1b
        ''' </summary>
        ''' <returns>der Punkt 1b</returns>
        Private Function Point1b() As Point
            Dim a = Point1a()
            Dim punkt1b = New Point()
            ' Every "b" point copies its "a" point with X negated, so a change to an "a" point
            ' also moves its mirror.
            punkt1b.X = -a.X
            punkt1b.Y = a.Y
            Return punkt1b
        End Function
#End Region

#Region "Punkt 2"
        ''' <summary>
        ''' Berechnung des Hilfspunktes 2a (hilft zu Punkt1a)
        ''' </summary>
        ''' <value>The hilfs point2a</value>
        Public ReadOnly Property HilfsPoint2a As Point
            Get
                Dim b = Point2a()
                Return Translation(b)
            End Get
        End Property

        ''' <summary>
        ''' Berechnung des Punktes 2a
        ''' </summary>
        ''' <returns>Punkt 2a</returns>
        Private Function Point2a() As Point
            Dim point1a = Me.Point1a()
            Dim point3a = Me.Point3a()
            Dim hilfsPunkt2a = New Point()
            ' 2a lies 60% of the horizontal way from 1a to 3a and 0.6 below the outlet. Example:
            ' 1a.X = -0.3 and 3a.X = -1.3 give -0.3 + 0.6 * (-1.0) = -0.9.
            hilfsPunkt2a.X = 0.6 * (point3a.X - point1a.X) + point1a.X
            hilfsPunkt2a.Y = input.Ausblashoehe - 0.6
            Return hilfsPunkt2a
        End Function

        ''' <summary>
        ''' Berechnung des Hilfspunktes (spiegelverkehrt)
        ''' </summary>
        ''' <value>The hilfs point2b</value>
        Public ReadOnly Property HilfsPoint2b As Point
            Get
                Dim b = Point2b()
                Return Translation(b)
            End Get
        End Property

        ''' <summary>
        ''' Berechnung des Punktes 2b
        ''' </summary>
        ''' <returns>Der Punkt 2b</returns>
        Private Function Point2b() As Point
            Dim a = Point2a()
            Dim punkt2b = New Point()
            punkt2b.X = -a.X
            punkt2b.Y = a.Y
            Return punkt2b
        End Function
#End Region

#Region "Punkt 3"
        ''' <summary>
        ''' Ermittelt den Mittelpunkt des Isovelen
        ''' </summary>
        ''' <value>The punkt 3a</value>
        Public ReadOnly Property IsovelenPunkt3a As Point
            Get
                Dim b = Point3a()
                Return Translation(b)
            End Get
        End Property

        ''' <summary>
        ''' Hilfsfunktion zur Berechnung des Punktes 3a
        ''' </summary>
        ''' <returns>Der Punkt 3a</returns>
        Private Function Point3a() As Point
            Dim punkt3a = New Point()
            ' The depth of 1.5 below the outlet is repeated in RadiusBoden and IsovelenRadius and
            ' must stay the same in all three places.
            punkt3a.X = -Me.IsovelenRadius()
            Dim abstand = 1.5
            punkt3a.Y = input.Ausblashoehe - abstand
            Return punkt3a
        End Function

        ''' <summary>
        ''' Berechnung des Punktes 3b
        ''' </summary>
        ''' <value>der Punkt 3b</value>
        Public ReadOnly Property IsovelenPunkt3b As Point
            Get
                Dim b = Point3b()
                Return Translation(b)
            End Get
        End Property

        ''' <summary>
        ''' Berechnung des Punktes 3b
        ''' </summary>
        ''' <returns>der Punkt 3b</returns>
        Private Function Point3b() As Point
            Dim a = Point3a()
            Dim b = New Point()
            b.X = -a.X
            b.Y = a.Y
            Return b
        End Function
#End Region

#Region "Punkt 4"
        ''' <summary>
        ''' Punkt 4a Hilfspunkt um die spitze Ecke an der Ausblasetiefe von 1.5 zu finden
        ''' </summary>
        ''' <value>Der Punkt 4a</value>
        Public ReadOnly Property HilfsPoint4a As Point
            Get
                Dim b = Point4a
                Return Translation(b)
            End Get
        End Property

        ''' <summary>
        ''' Punkt 4a Hilfspunkt um die spitze Ecke an der Ausblasetiefe von 1.5 zu finden
        ''' </summary>
        Private ReadOnly Property Point4a As Point
            Get
                Dim p3a = Point3a()
                Dim p5a = Point5a
                Dim punkt4a = New Point()
                ' 4a lies 20% of the horizontal way from 3a to 5a. Its height grows with the
                ' outlet height. Example: h = 3 gives Y = 0.5.
                punkt4a.X = 0.2 * (p5a.X - p3a.X) + p3a.X
                punkt4a.Y = 0.1 * input.Ausblashoehe + 0.2
                Return punkt4a
            End Get
        End Property

        ''' <summary>
        ''' Punkt 4b (Spiegelverkehrt zu 4a
        ''' </summary>
        ''' <value>The punkt 4b</value>
        Public ReadOnly Property HilfsPoint4b As Point
            Get
                Dim b = Point4b
                Return Translation(b)
            End Get
        End Property

        ''' <summary>
        ''' Punkt 4b (Spiegelverkehrt zu 4a
        ''' </summary>
        Private ReadOnly Property Point4b As Point
            Get
                Dim a = Point4a
                Dim punkt4b = New Point()
                punkt4b.X = -a.X
                punkt4b.Y = a.Y
                Return punkt4b
            End Get
        End Property
#End Region

#Region "Punkt 5"
        ''' <summary>
        ''' Punkt 5a des Nahzonendiagramms
        ''' </summary>
        ''' <value>The punkt 5a</value>
        Public ReadOnly Property NahzonePunk5a As Point
            Get
                Dim b = Point5a
                Return Translation(b)
            End Get
        End Property

#Region "Boden"
        ''' <summary>
        ''' Korrekturfaktor für den Durchlassabstand; zwischen 0.6m und 2.4m Abstand wird er
        ''' linear aus den Auslassdaten berechnet.
        ''' </summary>
        ''' <returns></returns>
        Private Function KorrekturfaktorDurchlassabstand() As Double
            ' Below 0.6 the factor is sqrt(2), about 1.414, and from 2.4 upward it is 1. In
            ' between it comes only from C13 and C14.
            If (input.Durchlassabstand < 0.6) Then
                Return Math.Sqrt(2)
            ElseIf input.Durchlassabstand >= 2.4 Then
                Return 1
            Else
                Return input.Auslassdaten.C13 * input.Durchlassabstand + input.Auslassdaten.C14
            End If
        End Function

        ''' <summary>
        ''' Punkt 5a des Nahzonendiagramms
        ''' </summary>
        ''' <value>The punkt 5a</value>
        Private ReadOnly Property Point5a As Point
            Get
                ' StrahlgeschwindigkeitMax already includes k10, so k10 enters xr5 twice: inside
                ' the power 1/F01 and as a direct factor.
                Dim v05 As Double = StrahlgeschwindigkeitMax() * 5
                Dim k10 As Double = KorrekturfaktorDurchlassabstand()
                Dim xr5 As Double = RadiusBoden() * v05 ^ (1 / input.Auslassdaten.F01) * k10
                Dim p5a = New Point()
                p5a.X = -xr5
                ' 5a lies at a height of 0.2, the same offset that Point4a adds to its height.
                p5a.Y = 0.2
                Return p5a
            End Get
        End Property

        ''' <summary>
        ''' Punkt 5b des Nahzonendiagramms
        ''' </summary>
        ''' <value>The punkt 5b</value>
        Public ReadOnly Property NahzonePunk5b As Point
            Get
                Dim b = Point5b
                Return Translation(b)
            End Get
        End Property

        ''' <summary>
        ''' Punkt 5b des Nahzonendiagramms
        ''' </summary>
        ''' <value>The punkt 5b</value>
        Private ReadOnly Property Point5b As Point
            Get
                Dim p5a As Point = Point5a
                Dim r As Double = RadiusBoden()
                Dim k19 As Double = 1
                If (MitWandeinfluss()) Then
                    ' This ratio uses RadiusBoden. MitWandeinfluss tests the same bounds against
                    ' IsovelenRadius, so r19 here may still fall outside 0.3 to 1.0 and take 1.3.
                    Dim r19 As Double = input.Wandabstand / r
                    If r19 < 0.3 Then
                        k19 = 1.3
                    ElseIf r19 > 1.0 Then
                        k19 = 1.3
                    Else
                        k19 = input.Auslassdaten.F03 * (input.Wandabstand / r) + input.Auslassdaten.F04
                    End If
                End If

                Dim p5b = New Point()
                ' Without wall influence k19 stays 1 and 5b is an exact mirror of 5a. Example:
                ' p5a.X = -2 with k19 = 1.3 gives X = 2.6.
                p5b.X = -k19 * p5a.X
                p5b.Y = p5a.Y
                Return p5b
            End Get
        End Property

        ''' <summary>
        ''' Gibt true zurück, wenn Wandeinfluss mit berechnet werden soll
        ''' </summary>
        ''' <returns></returns>
        Private Function MitWandeinfluss() As Boolean
            Dim wandabstand = input.Wandabstand
            Dim r = IsovelenRadius()
            ' A radius near zero would divide by zero. It is treated as no wall influence.
            If Math.Abs(r) < 0.00001 Then 'double ==
                Return False
            Else
                Dim r19 As Double = wandabstand / r
                ' Both bounds are strict, so ratios of exactly 0.3 or 1.0 count as no wall
                ' influence.
                Return 0.3 < r19 AndAlso r19 < 1.0
            End If
        End Function
#End Region

#End Region
#End Region

#Region "procondifairjetInput verarbeiten"

        ''' <summary>
        ''' Formel 1 Buch Seite 40
        ''' </summary>
        Public ReadOnly Property VolumenstromMin As Double
            Get
                Dim v01 As Double = input.Auslassdaten.C07
                Dim v02 As Double = input.Auslassdaten.C08
                Return v01 * input.DeltaTemperatur + v02
            End Get
        End Property

        ''' <summary>
        ''' Formel 2 Buch Seite 40
        ''' </summary>
        Public ReadOnly Property StrahlgeschwindigkeitMax As Double
            Get
                ' The flow rate is scaled by 1/100 before the quadratic. Each coefficient is
                ' linear in DeltaTemperatur. Example: Volumenstrom 300 gives (9 * caod + 3 * cobd
                ' + cc4d) * k10.
                Dim volumenstrom As Double = input.Volumenstrom / 100
                Dim deltaT As Double = input.DeltaTemperatur
                Dim caod As Double = LinearFactor(input.Auslassdaten.C01, input.Auslassdaten.C02, deltaT)
                Dim cobd As Double = LinearFactor(input.Auslassdaten.C03, input.Auslassdaten.C04, deltaT)
                Dim cc4d As Double = LinearFactor(input.Auslassdaten.C05, input.Auslassdaten.C06, deltaT)
                Dim k10 As Double = KorrekturfaktorDurchlassabstand()
                Return (volumenstrom * (caod * volumenstrom + cobd) + cc4d) * k10
            End Get
        End Property

        ''' <summary>
        ''' Ermittelt den Punkt des Bodens des Strahls
        ''' </summary>
        ''' <value>Der Radius auf dem Boden</value>
        Public ReadOnly Property RadiusBoden As Double
            Get
                Dim ar As Double = IsovelenRadius()
                ' C11 and C12 give the angle in degrees, so it is converted to radians for
                ' Math.Tan.
                Dim cod As Double = Math.Tan(Me.WinkelStrahlverbreiterung * Math.PI / 180)
                Dim abstand = 1.5
                ' Example: isovel radius 1, angle 45° and height 3 give 1 + 1 * 1.5 = 2.5.
                Return ar + cod * (input.Ausblashoehe - abstand)
            End Get
        End Property
        ''' <summary>
        ''' Formel 3 Buch Seite 40
        ''' </summary>
        Public ReadOnly Property WinkelStrahlverbreiterung As Double
            Get
                Dim cenger As Double = input.Auslassdaten.C11
                Dim cenkl As Double = input.Auslassdaten.C12
                Return cenger * input.DeltaTemperatur + cenkl
            End Get
        End Property

        ''' <summary>
        ''' Formel 4 Buch Seite 40, gibt Radius des Isovelen bei Ausblashöhe h aus.
        ''' </summary>
        ''' <value>der Radius des Isovelen</value>
        Public Function IsovelenRadius() As Double
            Dim c1 As Double = input.Auslassdaten.C09
            Dim c2 As Double = input.Auslassdaten.C10
            Dim cc1 As Double = input.Auslassdaten.Durchlassbreite / 2
            ' This is the same angle as WinkelStrahlverbreiterung, computed inline.
            Dim angle As Double = (input.Auslassdaten.C11 * input.DeltaTemperatur + input.Auslassdaten.C12) * Math.PI / 180
            Dim abstand = 1.5
            Dim ahid As Double = Math.Tan(angle) * abstand
            ' Math.Log is the natural logarithm. A Volumenstrom of 0 gives -Infinity and a
            ' negative one gives NaN. ahid * abstand equals tan(angle) * 2.25.
            Return c1 * Math.Log(input.Volumenstrom) + c2 + cc1 + ahid * abstand
        End Function

        Private Function LinearFactor(ByVal c1 As Double, ByVal c2 As Double, ByVal deltaT As Double) As Double
            Return c1 * deltaT + c2
        End Function

        Public Function IsInputValid() As Boolean
            Return True
        End Function

#End Region

#Region "translation"

        ''' <summary>
        ''' Nur, für den Fall das Verschiebungen eingeführt werden
        ''' </summary>
        ''' <param name="p"></param>
        Private Function Translation(ByRef p As Point) As Point
            ' The shift is written into p itself, so a nonzero delX would also change the caller's
            ' variable.
            Dim delX As Double = 0
            p.X = p.X + delX
            Return p
        End Function

#End Region

    End Class
End Namespace
