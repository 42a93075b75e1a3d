' Builds a serializable description of one controller series and size from a legacy series record,
' with name suffixes stripped and flags derived. One constructor looks the record up by series and
' size through Tools.Zalnero; the other takes a record directly. Both then call LoadSeriesData,
' which copies values and turns null columns into zero or empty strings, and then InitSeriesData.
' InitSeriesData reads the Type, Series, BasicSize and DefaultSilencer values that LoadSeriesData
' sets, so that call order must be kept.
Imports System.Runtime.Serialization

Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Data.Models
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.DataConditions.Implementations

<Serializable, DataContract>
Public Class LabControlSeriesData
    Implements ISeriesData

    Private _VolumeFlowMin As Integer
    Private _VolumeFlowMax As Integer
    Private _HasVolumeFlowData As Boolean
    Private _IsLabControl As Boolean
    Private _IsAtex As Boolean

    Public Sub New()
    End Sub

    Public Sub New(Series As String, Size As String)

        ' A trailing "-Ex" in any case marks the Atex variant and is cut off, so "TVR-Ex" gives
        ' isExSeries True and Series "TVR". Any "-Ex" left inside the name is then removed too.
        Dim isExSeries = Series.EndsWith("-Ex", StringComparison.InvariantCultureIgnoreCase)
        Series = If(isExSeries, Series.Substring(0, Series.Length - 3), Series).Replace("-Ex", String.Empty)

        ' Both conditions must match. Only the first hit is used, and Nothing goes on when there
        ' is none.
        Dim ss = Tools.Zalnero.GetLegacy_VFC_Series(New AndCondition(New IWhereCondition() {New EqualCondition(VFC_SeriesLegacy.Column.Series, Series), New EqualCondition(VFC_SeriesLegacy.Column.Size, Size)}))
        LoadSeriesData(ss.FirstOrDefault(), Series)
        InitSeriesData(isExSeries)
    End Sub

    Public Sub New(series As VFC_SeriesLegacy, IsAtex As Boolean)

        LoadSeriesData(series)
        InitSeriesData(IsAtex)

    End Sub

    Private Sub LoadSeriesData(VFC_series As VFC_SeriesLegacy, Optional Series As String = "")


        ' These three names need no record, so all values come from the name. For example,
        ' "TAM-Lab" gives Series "TAM", the lab flag True, and zero for every number. Only the
        ' string constructor can reach this branch, since the record constructor leaves Series at
        ' its empty default.
        If Series = "TAM-Lab" OrElse Series = "FMS-Lab" OrElse Series = "DummySerieLab" Then
            'fake series
            _Series = Series
            _IsLabControl = _Series.Contains("-Lab")
            _Series = _Series.Replace("-Lab", "").Replace("-Vari", "")
            _BasicSize = String.Empty
            _Type = String.Empty
            _HasVolumeFlowData = False
            _HasAcousticData = False
            _CValue = 0.0
            _Torque = 0
            _VolumeFlowMin = 0
            _VolumeFlowMax = 0
            _DeltaPaMin = 0
            _DeltaPaMax = 0
            _DeltaPaDefault = 0
            _DefaultSilencer = String.Empty
            Return
        End If

        ' Outside the named series above, a missing record, such as a lookup with no match, raises
        ' this exception.
        If VFC_series Is Nothing Then Throw New ArgumentNullException
        With VFC_series

            _Series = If(IsNothing(.Series), String.Empty, .Series)
            ' The lab flag must be read before "-Lab" is stripped on the next line. "A-Lab" gives
            ' True and Series "A".
            _IsLabControl = _Series.Contains("-Lab")
            _Series = _Series.Replace("-Lab", "").Replace("-Vari", "")
            _BasicSize = If(IsNothing(.Size), String.Empty, .Size)
            _Type = If(IsNothing(.Type), String.Empty, .Type)

            _HasVolumeFlowData = .HasVolumeflowData
            _HasAcousticData = .HasAcousticData
            _CValue = If(IsNothing(.CValue), 0.0, CDbl(.CValue))
            _Torque = If(IsNothing(.Torque), 0, .Torque)
            ' Volume1 and Volume5 of the record become the minimum and maximum volume flow.
            _VolumeFlowMin = If(IsNothing(.Volume1), 0, .Volume1)
            _VolumeFlowMax = If(IsNothing(.Volume5), 0, .Volume5)
            _DeltaPaMin = If(IsNothing(.DeltaPaMin), 0, .DeltaPaMin)
            _DeltaPaMax = If(IsNothing(.DeltaPaMax), 0, .DeltaPaMax)
            _DeltaPaDefault = If(IsNothing(.DeltaPaDefault), 0, .DeltaPaDefault)
            ' The value is trimmed, so a silencer of only spaces becomes empty and later leaves
            ' CanHaveSilencer False.
            _DefaultSilencer = If(IsNothing(.StandardSilencer), String.Empty, .StandardSilencer.Trim())
        End With
    End Sub

    <DataMember>
    Public ReadOnly Property CValue As Double = 0.0
    <DataMember>
    Public ReadOnly Property DefaultSilencer As String
    <DataMember>
    Public ReadOnly Property DeltaPaMax As Integer
    <DataMember>
    Public ReadOnly Property DeltaPaMin As Integer
    <DataMember>
    Public ReadOnly Property DeltaPaDefault As Integer


    <DataMember>
    Public ReadOnly Property Series As String
    ''' <summary>
    ''' Serienbezeichnung ohne Lab und/oder Vari 
    ''' </summary>
    <DataMember>
    Public ReadOnly Property SeriesInternal As String
    <DataMember>
    Public ReadOnly Property BasicSize As String

    <DataMember>
    Public ReadOnly Property SpectralSizeCorrected As String


    <DataMember>
    Public ReadOnly Property SpectralSize As String
    ''' <summary>
    ''' Drehmoment
    ''' </summary>
    <DataMember>
    Public ReadOnly Property Torque As Integer

    <DataMember>
    Public ReadOnly Property Type As String

    ''' <summary>
    ''' Volume1, Volume5 and HasVolumeflowData are not data members, so DataContract serialization
    ''' leaves them out.
    ''' </summary>
    Public ReadOnly Property Volume1 As Integer
        Get
            Return _VolumeFlowMin
        End Get
    End Property
    Public ReadOnly Property Volume5 As Integer
        Get
            Return _VolumeFlowMax
        End Get
    End Property
    ''' <summary>
    ''' These four limits are settable and are never assigned in this class.
    ''' </summary>
    <DataMember>
    Public Property VolumeFlowMinMin As Integer
    <DataMember>
    Public Property VolumeFlowMaxMin As Integer

    <DataMember>
    Public Property VolumeFlowMinMax As Integer
    <DataMember>
    Public Property VolumeFlowMaxMax As Integer

    Public ReadOnly Property HasVolumeflowData As Boolean
        Get
            Return _HasVolumeFlowData
        End Get
    End Property

    <DataMember>
    Public ReadOnly Property HasAcousticData As Boolean
    <DataMember>
    Public ReadOnly Property CanHaveCladding As Boolean
    <DataMember>
    Public ReadOnly Property CanHaveSilencer As Boolean
    ''' <summary>
    ''' Only code in the same assembly can change the Atex flag after construction.
    ''' </summary>
    <DataMember>
    Public Property IsAtex As Boolean
        Get
            Return _IsAtex
        End Get
        Friend Set(value As Boolean)
            _IsAtex = value
        End Set
    End Property
    ''' <summary>
    ''' Ist es wirklich eine LabControl-Serie
    ''' </summary>
    <DataMember>
    Public ReadOnly Property DoNotCalculateWithComponent As Boolean
        Get
            ' Returns True when the source series name contained "-Lab".
            Return _IsLabControl
        End Get
    End Property

    Private Sub InitSeriesData(IsAtex As Boolean)


        _IsAtex = IsAtex

        ' Cladding needs a Type containing "controlling" in any case and a series outside the
        ' listed prefixes. TVR qualifies only without Atex, so Series "TVR", Type "Controlling"
        ' and IsAtex True give False.
        _CanHaveCladding = Not String.IsNullOrEmpty(Type) AndAlso Type.Trim.ToLowerInvariant.Contains("controlling") AndAlso Not Series.StartsWith("VFC") AndAlso
        Not Series.StartsWith("TVLK") AndAlso
        Not Series.StartsWith("TVRK") AndAlso
        Not Series.StartsWith("LVC") AndAlso
        Not Series.StartsWith("RNS") AndAlso
        (Series <> "TVR" OrElse Not IsAtex)


        _CanHaveSilencer = Not String.IsNullOrEmpty(DefaultSilencer)

        Dim Base As Integer
        Dim BasicHeight As Double
        Dim BasicWidth As Double
        Dim SpectralWidth As Double


        ' "-Easy" is removed before grouping, so "TVT-Easy" maps to "TVJ" and "RX" to "RN". Other
        ' names are kept as they are.
        Select Case Series.Replace("-Easy", "")
            Case "TVJ", "TVT", "TVU", "TVK"
                _SeriesInternal = "TVJ"
            Case "RN", "RX", "RNS"
                _SeriesInternal = "RN"
            Case Else
                _SeriesInternal = Series.Replace("-Easy", "")
        End Select

        If _SeriesInternal.StartsWith("TVJ") Then

            'DE BasicHeight // TVJ Höhe
            'DE BasicWidth // TVJ Breite
            'DE SpectralWidth // Spektralbreite

            Base = BasicSize.IndexOf("x", StringComparison.InvariantCultureIgnoreCase)
            ' BasicSize must hold "x" between width and height, or Substring throws. For
            ' "400x700", the width is 400 and the height is 700. Because 700 is above 600, the
            ' spectral width becomes 1000, SpectralSize "1000x700" and SpectralSizeCorrected
            ' "1000>400".
            BasicWidth = CDbl(BasicSize.Substring(0, Base))
            BasicHeight = CDbl(BasicSize.Substring(Base + 1))

            'spektralbreite
            If BasicHeight <= 600 Then
                SpectralWidth = 600
            Else
                SpectralWidth = 1000
            End If


            _SpectralSize = String.Format("{0}x{1}", SpectralWidth, BasicHeight)
            _SpectralSizeCorrected = String.Format("{0}>{1}", SpectralWidth, BasicWidth)
        Else
            ' Outside the TVJ group, a size of "100k" in any case maps to "80" and any other size
            ' is kept. There is no corrected size.
            _SpectralSize = If(String.Compare(BasicSize, "100k", StringComparison.InvariantCultureIgnoreCase) = 0, "80", BasicSize)
            _SpectralSizeCorrected = String.Empty
        End If

    End Sub
End Class
