' Holds frequency-keyed data in forms a property grid can expand. LineareKorrektur keeps two
' frequency/value pairs. Oktaven keeps a dB level for each of the eight octave bands from 63 to
' 8000 Hz in a dictionary keyed by frequency. Its constructor seeds every key with 0, so each
' typed property can read or write its key without a missing-key failure. Add derives a shifted
' copy, and ToLwList flattens the levels into a fixed band order for list-based calculations.
Imports System
Imports System.ComponentModel

Namespace Common

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class LineareKorrektur 'With Frequenz (= Key) And Wert (= Value)
        ''' <summary>
        ''' Until a setter runs, each pair is the default pair, with key 0 and value 0.0.
        ''' </summary>
        Private _Value1 As New KeyValuePair(Of Integer, Double)
        Private _Value2 As New KeyValuePair(Of Integer, Double)

        ''' <summary>
        ''' ReadOnly(True) only stops editing in designers such as a property grid. Code can still
        ''' assign through the setter.
        ''' </summary>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <System.ComponentModel.ReadOnly(True)>
        Public Property Value1 As KeyValuePair(Of Integer, Double)
            Get
                Return _Value1
            End Get
            Set(value As KeyValuePair(Of Integer, Double))
                _Value1 = value
            End Set
        End Property

        <TypeConverter(GetType(ExpandableObjectConverter))>
        <System.ComponentModel.ReadOnly(True)>
        Public Property Value2 As KeyValuePair(Of Integer, Double)
            Get
                Return _Value2
            End Get
            Set(value As KeyValuePair(Of Integer, Double))
                _Value2 = value
            End Set
        End Property


        Public Overrides Function toString() As String
            ' Each KeyValuePair formats as "[key, value]", so the output looks like "[125, 3]
            ' [250, 4]".
            Return String.Format("{0} {1}", Value1, Value2)
        End Function

    End Class


    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class Oktaven  'With Frequenz (= Key) And Wert (= Value)

        Private v As New System.Collections.Generic.Dictionary(Of Integer, Double)

        ''' <summary>
        ''' Seeds all eight band keys with 0. Every HzNNNN property depends on these exact keys
        ''' existing, and adding a key twice would throw.
        ''' </summary>
        Sub New()
            v.Add(63, 0)
            v.Add(125, 0)
            v.Add(250, 0)
            v.Add(500, 0)
            v.Add(1000, 0)
            v.Add(2000, 0)
            v.Add(4000, 0)
            v.Add(8000, 0)
        End Sub

        ''' <summary>
        ''' The display name is what a property grid shows for this band. ReadOnly blocks editing
        ''' there but not in code.
        ''' </summary>
        <DisplayName("dB-Wert bei 0063 Hz")>
        <System.ComponentModel.ReadOnly(True)>
        Public Property Hz0063() As Double
            Get
                Return v.Item(63)
            End Get
            Set(value As Double)
                v.Item(63) = value
            End Set
        End Property

        <DisplayName("dB-Wert bei 0125 Hz")>
        <System.ComponentModel.ReadOnly(True)>
        Public Property Hz0125() As Double
            Get
                Return v.Item(125)
            End Get
            Set(value As Double)
                v.Item(125) = value
            End Set
        End Property

        <DisplayName("dB-Wert bei 0250 Hz")>
        <System.ComponentModel.ReadOnly(True)>
        Public Property Hz0250() As Double
            Get
                Return v.Item(250)
            End Get
            Set(value As Double)
                v.Item(250) = value
            End Set
        End Property

        <DisplayName("dB-Wert bei 0500 Hz")>
        <System.ComponentModel.ReadOnly(True)>
        Public Property Hz0500() As Double
            Get
                Return v.Item(500)
            End Get
            Set(value As Double)
                v.Item(500) = value
            End Set
        End Property

        <DisplayName("dB-Wert bei 1000 Hz")>
        <System.ComponentModel.ReadOnly(True)>
        Public Property Hz1000() As Double
            Get
                Return v.Item(1000)
            End Get
            Set(value As Double)
                v.Item(1000) = value
            End Set
        End Property

        <DisplayName("dB-Wert bei 2000 Hz")>
        <System.ComponentModel.ReadOnly(True)>
        Public Property Hz2000() As Double
            Get
                Return v.Item(2000)
            End Get
            Set(value As Double)
                v.Item(2000) = value
            End Set
        End Property

        <DisplayName("dB-Wert bei 4000 Hz")>
        <System.ComponentModel.ReadOnly(True)>
        Public Property Hz4000() As Double
            Get
                Return v.Item(4000)
            End Get
            Set(value As Double)
                v.Item(4000) = value
            End Set
        End Property

        <DisplayName("dB-Wert bei 8000 Hz")>
        <System.ComponentModel.ReadOnly(True)>
        Public Property Hz8000() As Double
            Get
                Return v.Item(8000)
            End Get
            Set(value As Double)
                v.Item(8000) = value
            End Set
        End Property


        Public Overrides Function toString() As String
            ' Joins the dictionary entries, each printed as "[frequency, value]", separated by
            ' spaces.
            Return String.Join(" ", v.ToArray)
        End Function


        ''' <summary>
        ''' Returns a new instance, leaving this one unchanged. Example: wert = 3 turns a 60 dB
        ''' value at 1000 Hz into 63 dB, and the same 3 is added to every band.
        ''' </summary>
        Public Function Add(ByVal wert As Double) As Oktaven
            Return New Oktaven() With {
                .Hz0063 = Me.Hz0063 + wert,
                .Hz0125 = Me.Hz0125 + wert,
                .Hz0250 = Me.Hz0250 + wert,
                .Hz0500 = Me.Hz0500 + wert,
                .Hz1000 = Me.Hz1000 + wert,
                .Hz2000 = Me.Hz2000 + wert,
                .Hz4000 = Me.Hz4000 + wert,
                .Hz8000 = Me.Hz8000 + wert
            }
        End Function


        Public Function ToLwList() As System.Collections.Generic.List(Of Double)
            ' The order is written out explicitly, from 63 Hz at index 0 to 8000 Hz at index 7. It
            ' does not depend on the dictionary's enumeration order.
            Return New System.Collections.Generic.List(Of Double) From {
                Me.Hz0063, Me.Hz0125, Me.Hz0250, Me.Hz0500, Me.Hz1000, Me.Hz2000, Me.Hz4000, Me.Hz8000
            }
        End Function
    End Class

End Namespace
