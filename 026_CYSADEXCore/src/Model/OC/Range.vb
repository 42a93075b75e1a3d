Imports El = CYSADEX.Core.Model.IOC
Imports System.Runtime.Serialization

Namespace Model.OC

    <Serializable>
    <DataContract>
    Public Class Range
        Implements El.IRange
        Implements IDeserializationCallback

        <DataMember>
        Private _Min As Double
        <DataMember>
        Private _Max As Double
        <DataMember>
        Private _StepWidth As Double
        <DataMember>
        Private _ZeroAllowed As Boolean
        <DataMember>
        Private _IsVisible As Boolean

        Public ReadOnly Property Max As Double Implements El.IRange.Max
            Get
                Return _Max
            End Get
        End Property

        Public ReadOnly Property Min As Double Implements El.IRange.Min
            Get
                Return _Min
            End Get
        End Property

        Public ReadOnly Property StepWidth As Double Implements El.IRange.StepWidth
            Get
                Return _StepWidth
            End Get
        End Property

        Public ReadOnly Property ZeroAllowed As Boolean Implements El.IRange.ZeroAllowed
            Get
                Return _ZeroAllowed
            End Get
        End Property

        Public ReadOnly Property IsVisible As Boolean Implements El.IRange.IsVisible
            Get
                Return _IsVisible
            End Get
        End Property

        ''' <summary>
        ''' Standard Konstruktor für DE-Serialisierung.
        ''' </summary>
        Public Sub New()
            ' Starts unbounded: NaN bounds, step 1, zero not allowed, visible.
            InitData()
        End Sub

        ''' <summary>
        ''' Konstruktor zum Initialisieren eines den Bereich beschreibenden Objekts.
        ''' </summary>
        ''' <param name="min">Minimalwert.</param>
        ''' <param name="max">Maximalwert.</param>
        ''' <param name="stepWidth">Schrittweite.</param>
        ''' <param name="zeroAllowed">Nullwert erlaubt.</param>
        ''' <param name="isVisible">Range sichtbar</param>
        ''' <remarks>
        ''' *Min* steht für einen definierten Minimalwert, muss aber nicht definiert sein.
        ''' - *Min* = *NaN*: keine untere Grenze.
        ''' - *Min* ≠ *NaN*: Wert ist als unterer Grenzwert festgelegt.
        ''' *Max* steht für einen definierten Maximalwert, muss aber nicht definiert sein.
        ''' - *Max* = *NaN*: keine obere Grenze.
        ''' - *Max* ≠ *NaN*: Wert ist als oberer Grenzwert festgelegt.
        ''' Soll kein Minimalwert oder Maximalwert definiert sein, dann muss *Min* auf *NaN* gesetzt sein und *max* auf *NaN*.
        ''' *StepWidth* steht für die Schrittweite verfügbarer Werte innerhalb eines Bereiches.
        ''' *ZeroAllowed* steht für einen Nullwert innerhalb eines Bereichs.
        ''' Er steht für den Wert unterhalb des dargestellten Bereichs.
        ''' Beispiel: der Bereich von 2 bis 20 ist durch den Nullwert auf 0 erweitert.
        ''' - Zahlenstrang: (0,2...20)
        ''' *Visible* steht für die Sichtbarkeit in der Konfiguration.
        ''' Beispiel: der Bereich von 1 bis 999 ist deklariert, dann ist der Nullwert nicht enthalten. Um eine 0 für den Anwender zu ermöglichen, *Zero*= true
        ''' Bereich = (0, 1...999)
        ''' </remarks>
        ''' <summary>Bounds only; step, zero and visibility as in the parameterless constructor.</summary>
        Public Sub New(min As Double, max As Double)
            Me.New()
            _Min = min
            _Max = max
        End Sub

        Public Sub New(min As Double, max As Double, stepWidth As Double, zeroAllowed As Boolean, Optional isVisible As Boolean = True)
            ' Arguments are stored unchecked. Pass Double.NaN for a missing bound.
            _Max = max
            _Min = min
            _StepWidth = stepWidth
            _ZeroAllowed = zeroAllowed
            _IsVisible = isVisible
        End Sub

        ''' <summary>
        ''' Initialisieren des Ojektes mit Standardwerten.
        ''' </summary>
        Private Sub InitData()
            _Max = Double.NaN
            _Min = Double.NaN
            _StepWidth = 1
            _ZeroAllowed = False
            _IsVisible = True
        End Sub

        ''' <summary>
        ''' Setzen der Standardwerte vor dem Einlesen der serialisierten Werte.
        ''' </summary>
        <OnDeserializing>
        Private Sub OnDeserializing(context As StreamingContext)
            ' Serializers do not run the constructor, so defaults are set here before members are
            ' read, and members missing from the stream keep them.
            InitData()
        End Sub

        ''' <summary>
        ''' Defaults are already set in OnDeserializing, so nothing remains to do after reading.
        ''' </summary>
        Public Sub OnDeserialization(sender As Object) Implements IDeserializationCallback.OnDeserialization
        End Sub


        Public Function IsInRange(value As Double) As Boolean Implements El.IRange.IsInRange
            ' Zero is decided by ZeroAllowed alone, even inside the bounds, so Range(-5, 5, 1,
            ' False).IsInRange(0) is False. StepWidth is never checked.
            If value = 0 Then
                Return ZeroAllowed
            End If
            ' A NaN bound means no limit on that side. A NaN value fails every comparison and so
            ' counts as in range.
            If Not Double.IsNaN(_Min) AndAlso value < _Min Then
                Return False
            End If
            If Not Double.IsNaN(_Max) AndAlso value > _Max Then
                Return False
            End If
            Return True
        End Function

        Public Overrides Function ToString() As String
            Dim stringValue As String = String.Empty
            ' Range(2, 20, 1, True) gives "(0, 2…20)", and with Max NaN it gives "(0, ≥2)". The
            ' zero prefix is left out when only Max is set, both bounds NaN give an empty string,
            ' and numbers use the current culture.
            Dim zeroString = If(_ZeroAllowed, "0, ", String.Empty)
            If Double.IsNaN(_Min) AndAlso Double.IsNaN(_Max) Then
                stringValue = String.Empty
            ElseIf Double.IsNaN(_Max) Then
                stringValue = String.Format("({0}" & ChrW(&H2265) & "{1})", zeroString, _Min)
            ElseIf Double.IsNaN(_Min) Then
                stringValue = String.Format("(" & ChrW(&H2264) & "{0})", _Max)
            Else
                stringValue = String.Format("({0}{1}" & ChrW(8230) & "{2})", zeroString, _Min, _Max)
            End If
            Return stringValue
        End Function
    End Class
End Namespace
