Imports System.Runtime.Serialization
Imports CYSADEX.Data.Models

''' <summary>
''' Class to store octave values and calculate sound levels
''' </summary>
<Serializable>
<DataContract>
Public Class Octave
    Inherits Object
    Implements IEnumerable(Of Double)

#Region "Fields"

    ''' <summary>
    ''' Eight band levels, one per OctaveFrequencies value; the enum value is used directly as
    ''' the array index, so the enum must run 0 to 7 in ascending frequency order.
    ''' </summary>
    <DataMember>
    Protected m_OctaveValuesLW() As Double

    ''' <summary>
    ''' Double.NaN marks the total as stale. The LWA getter recomputes it on the next read.
    ''' </summary>
    <DataMember>
    Protected m_LWA As Double

    ''' <summary>
    ''' Only the two-array constructor fills these bands. Octaves built any other way keep eight
    ''' zeros here.
    ''' </summary>
    <DataMember>
    Protected m_OctaveValuesLP() As Double

    <DataMember>
    Protected m_LPA As Double

    ''' <summary>
    ''' Each read builds a fresh array, so no caller can alter the shared correction table. The
    ''' order matches the band order of the level arrays.
    ''' </summary>
    Protected Shared ReadOnly Property AFilter As Double()
        Get
            ' A-weighting corrections in dB. They are added to each band before the energetic
            ' sum.
            Return New Double() {-26.1, -16.1, -8.6, -3.2, 0.0, 1.2, 1.0, -1.1}
        End Get
    End Property

#End Region

#Region "Constructors"

    Public Sub New()
        Me.InitData()
    End Sub

    ''' <summary>
    ''' The array is kept by reference, not copied. Later writes to it by the caller skip the
    ''' NaN reset, so LWA can stay stale.
    ''' </summary>
    Public Sub New(OctaveValuesLW() As Double)
        If OctaveValuesLW Is Nothing Then
            Throw New ArgumentNullException
        End If

        If OctaveValuesLW.Length <> 8 Then
            Throw New ArgumentException
        End If

        ' InitData must run first so LP gets its eight zeros and both totals start as NaN.
        Me.InitData()
        Me.m_OctaveValuesLW = OctaveValuesLW

        Me.m_LWA = Me.CalculateLwa
    End Sub

    Public Sub New(OctaveValuesLW() As Double, OctaveValuesLP() As Double)
        If OctaveValuesLW Is Nothing Or OctaveValuesLP Is Nothing Then
            Throw New ArgumentNullException
        End If

        If OctaveValuesLW.Length <> 8 Or OctaveValuesLP.Length <> 8 Then
            Throw New ArgumentException
        End If

        Me.InitData()
        Me.m_OctaveValuesLW = OctaveValuesLW
        Me.m_OctaveValuesLP = OctaveValuesLP

        Me.m_LWA = Me.CalculateLwa
        Me.m_LPA = Me.CalculateLpa
    End Sub

    Private Sub InitData()
        ReDim m_OctaveValuesLW(7)
        ReDim m_OctaveValuesLP(7)
        Me.ResetCalculatedValues()
    End Sub

    ''' <summary>
    ''' The DataContract serializer does not run constructors. This gives any member missing
    ''' from the stream the eight-element arrays and NaN totals instead of Nothing and 0.
    ''' </summary>
    <OnDeserializing>
    Private Sub OnDeserializing(ByVal context As StreamingContext)
        Me.InitData()
    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Gets the calculated overall sound power level (Lw(A)) of the octave
    ''' </summary>
    Public Property LWA() As Double
        Get
            ' A total stays NaN while any band is NaN, so in that case it is recomputed on
            ' every read.
            If Double.IsNaN(Me.m_LWA) Then
                Me.m_LWA = Me.CalculateLwa
            End If
            Return Me.m_LWA
        End Get
        Set(ByVal value As Double)
            ' A value set here is kept until a band changes or RoundValues runs, because both
            ' reset it to NaN.
            Me.m_LWA = value
        End Set
    End Property

    ''' <summary>
    ''' Gets the calculated overall sound pressure level (Lp(A)) of the octave
    ''' </summary>
    Public ReadOnly Property LPA() As Double
        Get
            ' With the LP bands left at zero, this gives about 7.0 dB, not 0, because the
            ' A-weighted sum of zero bands is about 5.0.
            If Double.IsNaN(Me.m_LPA) Then
                Me.m_LPA = Me.CalculateLpa
            End If
            Return Me.m_LPA
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the value of the specified octave frequency
    ''' </summary>
    Default Public Property Value(Frequency As OctaveFrequencies) As Double
        Get
            ' Reads and writes only the LW bands. A frequency outside 0 to 7 fails with
            ' IndexOutOfRangeException.
            Return Me.m_OctaveValuesLW(Frequency)
        End Get
        Set(value As Double)
            Me.m_OctaveValuesLW(Frequency) = value
            ' Both totals are reset, even though only an LW band changed.
            Me.ResetCalculatedValues()
        End Set
    End Property

#End Region

#Region "Helper methods"

    Protected Sub ResetCalculatedValues()
        Me.m_LWA = Double.NaN
        Me.m_LPA = Double.NaN
    End Sub

#End Region

#Region "'Static' constructors"

#Region "Conversion methods"

    ''' <summary>
    ''' Creates a new octave instance from the supplied system attenuation data.
    ''' </summary>
    ''' <param name="systemAttenuationData">System attenuation data (full octave values).</param>
    Public Shared Function FromSystemAttenuationData(systemAttenuationData As VFC_SystemAttenuationLegacy) As Octave
        If systemAttenuationData Is Nothing Then
            Throw New ArgumentNullException
        End If

        ' Eight zeros pass the length check. Each band set below then resets the cached
        ' totals.
        Dim S As New Octave(New Double(7) {})

        ' A missing attenuation value becomes 0 dB. Only the LW bands are filled.
        S.Value(OctaveFrequencies.Hz0063) = If(IsNothing(systemAttenuationData.F63Hz), 0, systemAttenuationData.F63Hz)
        S.Value(OctaveFrequencies.hz0125) = If(IsNothing(systemAttenuationData.F125Hz), 0, systemAttenuationData.F125Hz)
        S.Value(OctaveFrequencies.hz0250) = If(IsNothing(systemAttenuationData.F250Hz), 0, systemAttenuationData.F250Hz)
        S.Value(OctaveFrequencies.hz0500) = If(IsNothing(systemAttenuationData.F500Hz), 0, systemAttenuationData.F500Hz)
        S.Value(OctaveFrequencies.hz1000) = If(IsNothing(systemAttenuationData.F1kHz), 0, systemAttenuationData.F1kHz)
        S.Value(OctaveFrequencies.hz2000) = If(IsNothing(systemAttenuationData.F2kHz), 0, systemAttenuationData.F2kHz)
        S.Value(OctaveFrequencies.hz4000) = If(IsNothing(systemAttenuationData.F4kHz), 0, systemAttenuationData.F4kHz)
        S.Value(OctaveFrequencies.hz8000) = If(IsNothing(systemAttenuationData.F8kHz), 0, systemAttenuationData.F8kHz)

        Return S
    End Function

    ''' <summary>
    ''' Creates a new octave instance from the specified DataRow values starting at the specified start index.
    ''' </summary>
    ''' <param name="Row">DataRow that contains valid octave values.</param>
    ''' <param name="StartIndex">Index of DataRow to start the conversion.</param>
    Public Shared Function FromDataRow(Row As DataRow, StartIndex As Integer) As Octave
        If Row Is Nothing Then
            Throw New ArgumentNullException
        End If

        If StartIndex < 0 Then
            Throw New ArgumentException
        End If

        ' The eight bands take columns StartIndex to StartIndex+7. For example, StartIndex 3
        ' needs a row of at least 11 columns.
        If StartIndex + 8 > Row.ItemArray.Length Then
            Throw New IndexOutOfRangeException
        End If

        Dim S As New Octave(New Double(7) {})

        For Each Fr As OctaveFrequencies In [Enum].GetValues(GetType(OctaveFrequencies))
            ' Null and DBNull cells become 0. Any other cell must convert to Double, or the
            ' conversion throws.
            If Not Row.IsNull(Fr + StartIndex) AndAlso Not IsDBNull(Row(Fr + StartIndex)) Then
                S.Value(Fr) = CType(Row.ItemArray(Fr + StartIndex), Double)
            Else
                S.Value(Fr) = 0
            End If
        Next

        Return S
    End Function

    ''' <summary>
    ''' Copies the octave values of the source octave to the specified row at the specified start index.
    ''' </summary>
    ''' <param name="SourceOctave">Source octave instance.</param>
    ''' <param name="StartIndex">Start index of row.</param>
    ''' <param name="Row">Target row.</param>
    Public Shared Sub ToDataRow(SourceOctave As Octave, StartIndex As Integer, ByRef Row As DataRow)
        If SourceOctave Is Nothing Then
            Throw New ArgumentNullException
        End If

        If Row Is Nothing Then
            Throw New ArgumentNullException
        End If

        If StartIndex < 0 Then
            Throw New ArgumentException
        End If

        ' Overwrites columns StartIndex to StartIndex+7 with the LW bands only. The LP bands
        ' are not written.
        If StartIndex + 8 > Row.ItemArray.Length Then
            Throw New IndexOutOfRangeException
        End If

        For Each Fr As OctaveFrequencies In [Enum].GetValues(GetType(OctaveFrequencies))
            Row.SetField(Of Double)(Fr + StartIndex, SourceOctave.Value(Fr))
        Next
    End Sub

#End Region

#Region "Inner class OctaveEnumerator"

    ''' <summary>
    ''' Private class to enumerate the values of the supplied octave.
    ''' </summary>
    Private Class OctaveEnumerator
        Implements IEnumerator(Of Double)

        Private disposedValue As Boolean

        Private m_Current As Integer
        ''' <summary>
        ''' This is the octave's own array, not a copy, so band changes made during enumeration
        ''' are seen.
        ''' </summary>
        Private m_Octave() As Double

        Friend Sub New(OctaveToEnumerate() As Double)
            Me.m_Octave = OctaveToEnumerate
            Me.m_Current = -1
        End Sub

        Private Sub New()
        End Sub

#Region "IEnumerator<Double> interface implementation"

        Public ReadOnly Property Current As Double Implements IEnumerator(Of Double).Current
            Get
                ' Reading before the first MoveNext or past the end hits an invalid index.
                ' That error is turned into the InvalidOperationException expected of an
                ' enumerator.
                Try
                    Return Me.m_Octave(Me.m_Current)
                Catch e As IndexOutOfRangeException
                    Throw New InvalidOperationException
                End Try
            End Get
        End Property

#End Region

#Region "IEnumerator interface implementation"

        Private ReadOnly Property Current1 As Object Implements IEnumerator.Current
            Get
                Try
                    Return Me.m_Octave(Me.m_Current)
                Catch e As IndexOutOfRangeException
                    Throw New InvalidOperationException
                End Try
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
            Me.Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            Me.m_Current += 1
            Return Me.m_Current < Me.m_Octave.Length
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            Me.m_Current = -1
        End Sub

        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not Me.disposedValue Then
                If disposing Then
                    ' Once the array reference is dropped, this enumerator cannot be used
                    ' again.
                    Me.m_Octave = Nothing
                End If
            End If
            Me.disposedValue = True
        End Sub

#End Region

    End Class

#End Region

#End Region

#Region "Methods to calculate octave properties"

    ''' <summary>
    ''' Calculates the overall LW(A) value of the octave.
    ''' </summary>
    Protected Overridable Function CalculateLWA(Optional Decimals As Integer = 0) As Double
        ' A single NaN band makes the total NaN rather than a partial sum.
        If Me.m_OctaveValuesLW.Any(Function(x) Double.IsNaN(x)) Then
            Return Double.NaN
        End If

        Dim LWA As Double = 0.0

        For Each Fr As OctaveFrequencies In [Enum].GetValues(GetType(OctaveFrequencies))
            ' Energetic sum of the A-weighted bands. For example, all eight bands at 80 dB
            ' give about 80 + 7.0 = 87.0 dB(A).
            LWA += 10 ^ ((Me.m_OctaveValuesLW(Fr) + AFilter(Fr)) / 10)
        Next

        Dim eReturn As Double

        ' The sum is positive unless every term underflows to zero, for example with bands at
        ' negative infinity. Then 0 is returned instead of negative infinity.
        If LWA > 0 Then
            eReturn = 10 * Math.Log10(LWA)
        Else
            eReturn = 0
        End If

        Return eReturn
    End Function

    ''' <summary>
    ''' Calculates the overall LP(A) value of the octave.
    ''' </summary>
    Protected Overridable Function CalculateLPA(Optional Decimals As Integer = 0) As Double
        ' Same rules as CalculateLWA, applied to the LP bands.
        If Me.m_OctaveValuesLP.Any(Function(x) Double.IsNaN(x)) Then
            Return Double.NaN
        End If

        Dim LPA As Double = 0.0

        For Each Fr As OctaveFrequencies In [Enum].GetValues(GetType(OctaveFrequencies))
            LPA += 10 ^ ((Me.m_OctaveValuesLP(Fr) + AFilter(Fr)) / 10)
        Next

        Dim eReturn As Double

        If LPA > 0 Then
            eReturn = 10 * Math.Log10(LPA)
        Else
            eReturn = 0
        End If

        Return eReturn
    End Function

#End Region

#Region "Mathematic methods"

#Region "Octave base methods"

    ''' <summary>
    ''' Adds the regular octave values of the source octaves.
    ''' </summary>
    ''' <param name="Octave1">Source octave 1.</param>
    ''' <param name="Octave2">Source octave 2.</param>
    ''' <remarks>Use <see cref="AddLogarithmic"/> if you want to add octave sound power or pressure levels.</remarks>
    ''' <exception cref="ArgumentNullException">Octave1 or Octave2 is nothing (null).</exception>
    Public Shared Operator +(Octave1 As Octave, Octave2 As Octave) As Octave
        If Octave1 Is Nothing OrElse Octave2 Is Nothing Then
            Throw New ArgumentNullException
        End If

        ' The result's LP bands are all zero, so its LPA reflects none of the operands' LP
        ' data.
        Dim S As New Octave

        For Each Fr As OctaveFrequencies In [Enum].GetValues(GetType(OctaveFrequencies))
            ' Plain band-by-band addition, for example for applying an attenuation octave.
            S.Value(Fr) = Octave1.Value(Fr) + Octave2.Value(Fr)
        Next

        S.ResetCalculatedValues()

        Return S
    End Operator

    ''' <summary>
    ''' Adds the regular octave values of the source octaves.
    ''' </summary>
    ''' <param name="Octave1">Source octave 1.</param>
    ''' <param name="Octave2">Source octave 2.</param>
    ''' <remarks>Use <see cref="AddLogarithmic"/> if you want to add octave sound power or pressure levels.</remarks>
    ''' <exception cref="ArgumentNullException">Octave1 or Octave2 is nothing (null).</exception>
    Public Shared Function Add(Octave1 As Octave, Octave2 As Octave) As Octave
        Return (Octave1 + Octave2)
    End Function

    ''' <summary>
    ''' Adds the supplied value to the regular octave values.
    ''' </summary>
    ''' <param name="Octave1">Source octave.</param>
    ''' <param name="Value">Value to add.</param>
    ''' <exception cref="ArgumentNullException">Octave1 is nothing (null).</exception>
    Public Shared Operator +(Octave1 As Octave, Value As Double) As Octave
        If Octave1 Is Nothing Then
            Throw New ArgumentNullException
        End If

        Dim S As New Octave

        For Each Fr As OctaveFrequencies In [Enum].GetValues(GetType(OctaveFrequencies))
            ' Shifting every band by the same amount shifts LWA by exactly that amount. For
            ' example, +3 dB on an 87.0 dB(A) octave gives 90.0 dB(A).
            S.Value(Fr) = Octave1.Value(Fr) + Value
        Next

        S.ResetCalculatedValues()

        Return S
    End Operator

    ''' <summary>
    ''' Adds the supplied value to the regular octave values.
    ''' </summary>
    ''' <param name="Octave1">Source octave.</param>
    ''' <param name="Value">Value to add.</param>
    ''' <exception cref="ArgumentNullException">Octave1 is nothing (null).</exception>
    Public Shared Function Add(Octave1 As Octave, Value As Double) As Octave
        Return (Octave1 + Value)
    End Function

    ''' <summary>
    ''' Calculates the logarithmic addition of the octave values.
    ''' </summary>
    ''' <param name="Octave1">Source octave 1.</param>
    ''' <param name="Octave2">Source octave 2.</param>
    ''' <exception cref="ArgumentNullException">Octave1 or Octave2 is nothing (null).</exception>
    Public Shared Function AddLogarithmic(Octave1 As Octave, Octave2 As Octave) As Octave
        If Octave1 Is Nothing OrElse Octave2 Is Nothing Then
            Throw New ArgumentNullException
        End If

        Dim S As New Octave

        For Each Fr As OctaveFrequencies In [Enum].GetValues(GetType(OctaveFrequencies))
            ' Energy sum per band. For example, two 80 dB bands give 10*log10(2*10^8), about
            ' 83.01 dB.
            S(Fr) = 10 * Math.Log10(10 ^ (0.1 * Octave1(Fr)) + 10 ^ (0.1 * Octave2(Fr)))
        Next

        S.ResetCalculatedValues()

        Return S
    End Function

#End Region

#Region "Subsctraction Methods"

    ''' <summary>
    ''' Subtracts the regular octave values of the source octaves.
    ''' </summary>
    ''' <param name="Octave1">Source octave 1.</param>
    ''' <param name="Octave2">Source octave 2.</param>
    ''' <exception cref="ArgumentNullException">Octave1 or Octave2 is nothing (null).</exception>
    Public Shared Operator -(Octave1 As Octave, Octave2 As Octave) As Octave
        If Octave1 Is Nothing OrElse Octave2 Is Nothing Then
            Throw New ArgumentNullException
        End If

        Dim S As New Octave

        For Each Fr As OctaveFrequencies In [Enum].GetValues(GetType(OctaveFrequencies))
            ' Band-by-band difference of the LW bands. LP bands and cached totals are not
            ' carried over.
            S.Value(Fr) = Octave1.Value(Fr) - Octave2.Value(Fr)
        Next

        S.ResetCalculatedValues()

        Return S
    End Operator

    ''' <summary>
    ''' Subtracts the regular octave values of the source octaves.
    ''' </summary>
    ''' <param name="Octave1">Source octave 1.</param>
    ''' <param name="Octave2">Source octave 2.</param>
    ''' <exception cref="ArgumentNullException">Octave1 or Octave2 is nothing (null).</exception>
    Public Shared Function Substract(Octave1 As Octave, Octave2 As Octave) As Octave
        Return (Octave1 - Octave2)
    End Function

    ''' <summary>
    ''' Subtracts the supplied value from the regular octave values.
    ''' </summary>
    ''' <param name="Octave1">Source octave.</param>
    ''' <param name="Value">Value to subtract.</param>
    ''' <exception cref="ArgumentNullException">Octave1 is nothing (null).</exception>
    Public Shared Operator -(Octave1 As Octave, Value As Double) As Octave
        If Octave1 Is Nothing Then
            Throw New ArgumentNullException
        End If

        Dim S As New Octave

        For Each Fr As OctaveFrequencies In [Enum].GetValues(GetType(OctaveFrequencies))
            ' As with adding a scalar, LWA drops by exactly Value.
            S.Value(Fr) = Octave1.Value(Fr) - Value
        Next

        S.ResetCalculatedValues()

        Return S
    End Operator

    ''' <summary>
    ''' Subtracts the supplied value from the regular octave values.
    ''' </summary>
    ''' <param name="Octave1">Source octave.</param>
    ''' <param name="Value">Value to subtract.</param>
    ''' <exception cref="ArgumentNullException">Octave1 is nothing (null).</exception>
    Public Shared Function Substract(Octave1 As Octave, Value As Double) As Octave
        Return (Octave1 - Value)
    End Function

#End Region

    Public Shared Operator =(Octave1 As Octave, Octave2 As Octave) As Boolean
        ' Compares only the LW bands; LP bands and totals are ignored. Both operands must be
        ' non-null. SequenceEqual uses Double.Equals, so NaN bands count as equal.
        Return Octave1.m_OctaveValuesLW.SequenceEqual(Octave2.m_OctaveValuesLW)
    End Operator

    Public Shared Operator <>(Octave1 As Octave, Octave2 As Octave) As Boolean
        Return Not Octave1.m_OctaveValuesLW.SequenceEqual(Octave2.m_OctaveValuesLW)
    End Operator

#End Region

#Region "IEnumerable(Of Double) interface implementation"

    Public Function GetEnumerator() As IEnumerator(Of Double) Implements IEnumerable(Of Double).GetEnumerator
        ' Enumerates the LW bands in ascending frequency order.
        Return New OctaveEnumerator(Me.m_OctaveValuesLW)
    End Function

#End Region

#Region "IEnumerable interface implementation"

    Public Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return New OctaveEnumerator(Me.m_OctaveValuesLW)
    End Function

#End Region

#Region "Methods to provide support for correct conversion to array and collections"

    ''' <summary>
    ''' Rounds the octave values to the specified number of decimals.
    ''' </summary>
    Public Sub RoundValues(Optional digits As Integer = 0)
        For i = 0 To 7
            ' Math.Round uses banker's rounding by default, so 72.5 becomes 72 and 73.5
            ' becomes 74. digits must be between 0 and 15.
            m_OctaveValuesLW(i) = Math.Round(m_OctaveValuesLW(i), digits)
        Next

        ' Discards any total set through the LWA setter.
        Me.ResetCalculatedValues()
    End Sub

    ''' <summary>
    ''' Converts the octave values to an array of double values representing frequencies in ascending order.
    ''' </summary>
    Public Function ToArray() As Double()
        ' Returns a copy, so changes by the caller do not reach this instance.
        Return Me.m_OctaveValuesLW.ToArray
    End Function

    ''' <summary>
    ''' Converts the octave values to a List of double values representing frequencies in ascending order.
    ''' </summary>
    Public Function ToList() As List(Of Double)
        Return Me.m_OctaveValuesLW.ToList
    End Function

#End Region

End Class
