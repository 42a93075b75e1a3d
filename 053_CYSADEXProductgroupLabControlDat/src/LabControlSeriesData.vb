' Holds the values of one product series and size read from a legacy VFC series record (pressure
' range, volume flow bounds, torque, C value, default silencer) and derives flags and lookup keys
' from them. Each constructor fills the raw fields through LoadSeriesData first and then calls
' InitSeriesData, which reads them back through the properties, so that order must be kept. Series
' names are normalised on the way in: an '-Ex' suffix becomes the ATEX flag, and '-Lab' and
' '-Vari' are removed after '-Lab' has set the lab-control flag.
Imports CYSADEX.Core
Imports CYSADEX.Core.Converter
Imports CYSADEX.Data
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.Models
Imports CYSADEX.Productgroup.LabControl.Common
Imports Tools.Interchange

<Serializable>
Public Class LabControlSeriesData
    Implements ISeriesData

    ''' <summary>
    ''' Leaves every field at its default value and runs no query.
    ''' </summary>
    Sub New()
    End Sub

    ''' <summary>
    ''' Erzeuge eine neue Serie für ein Seriennamen
    ''' '''<param name="Series">Serienname</param>
    ''' <param name="Size">Größe der Serie</param>
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New(Series As String, Size As String)

        ' The suffix test ignores case, so 'RN-ex' also counts as ATEX. The stripping below
        ' removes the last three characters, so 'RN-Ex' becomes 'RN', and Replace then drops any
        ' further exact '-Ex'.
        Dim isAtexSeries As Boolean = Series.EndsWith("-Ex", StringComparison.InvariantCultureIgnoreCase)
        Series = If(isAtexSeries, Series.Substring(0, Series.Length - 3), Series).Replace("-Ex", "")
        ' Looks up the legacy record that matches both series and size. When none matches,
        ' FirstOrDefault passes Nothing, which LoadSeriesData accepts only for its fixed lab
        ' series names.
        Dim seriesso = Tools.Zalnero.GetLegacy_VFC_Series(New AndCondition(New EqualCondition(VFC_SeriesLegacy.Column.Series, Series), New EqualCondition(VFC_SeriesLegacy.Column.Size, Size)))
        LoadSeriesData(seriesso.FirstOrDefault(), Series)
        InitSeriesData(isAtexSeries)
    End Sub

    ''' <summary>
    ''' Erzeuge eine neue Serie aus einer vorhandenen VFC_SeriesLegacy
    ''' </summary>
    ''' <param name="series">Reihe aus odb VFC_series</param>
    ''' <param name="IsAtex">Atex</param>
    ''' <remarks></remarks>
    Public Sub New(series As VFC_SeriesLegacy, IsAtex As Boolean)

    ' No series name is passed, so LoadSeriesData always takes the record branch and series must
    ' not be Nothing.
    LoadSeriesData(series)
    InitSeriesData(IsAtex)
    End Sub

    Private Sub LoadSeriesData(VFC_series As VFC_SeriesLegacy, Optional ByVal Series As String = "")

    ' These three series get empty strings and zeros whatever the record holds, so they need no
    ' database row; for example 'TAM-Lab' ends as Series 'TAM' with the lab-control flag set.
    If Series = "TAM-Lab" OrElse Series = "FMS-Lab" OrElse Series = "DummySerieLab" Then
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
    Else

        ' For any other series a missing record throws. Null columns fall back to an empty string
        ' or 0, so later string calls never meet Nothing.
        If VFC_series Is Nothing Then Throw New ArgumentNullException
        _Series = If(IsNothing(VFC_series.Series), String.Empty, VFC_series.Series)
        _IsLabControl = _Series.Contains("-Lab")
        _Series = _Series.Replace("-Lab", "").Replace("-Vari", "")
        _BasicSize = If(IsNothing(VFC_series.Size), String.Empty, VFC_series.Size)
        _Type = If(IsNothing(VFC_series.Type), String.Empty, VFC_series.Type)
        _HasVolumeFlowData = VFC_series.HasVolumeflowData
        _HasAcousticData = VFC_series.HasAcousticData
        _CValue = If(IsNothing(VFC_series.CValue), 0, VFC_series.CValue)
        _Torque = If(IsNothing(VFC_series.Torque), 0, VFC_series.Torque)
        _VolumeFlowMin = If(IsNothing(VFC_series.Volume1), 0, VFC_series.Volume1)
        _VolumeFlowMax = If(IsNothing(VFC_series.Volume5), 0, VFC_series.Volume5)
        _DeltaPaMin = If(IsNothing(VFC_series.DeltaPaMin), 0, VFC_series.DeltaPaMin)
        _DeltaPaMax = If(IsNothing(VFC_series.DeltaPaMax), 0, VFC_series.DeltaPaMax)
        _DeltaPaDefault = If(IsNothing(VFC_series.DeltaPaDefault), 0, VFC_series.DeltaPaDefault)
        _DefaultSilencer = If(IsNothing(VFC_series.StandardSilencer), String.Empty, VFC_series.StandardSilencer.Trim)
    End If
End Sub

    Private Sub InitSeriesData(IsAtex As Boolean)
        _IsAtex = IsAtex
        ' Cladding needs a Type that contains 'controlling' (trimmed, any case) and a series
        ' outside the VFC, TVLK, TVRK, LVC and RNS prefixes, and TVR is also excluded when it is
        ' ATEX. The lab series have an empty Type, so they never allow cladding.
        _CanHaveCladding = (Not String.IsNullOrEmpty(Type)) AndAlso Type.Trim.ToLowerInvariant.Contains("controlling") AndAlso
                           Not Series.StartsWith("VFC") AndAlso Not Series.StartsWith("TVLK") AndAlso Not Series.StartsWith("TVRK") AndAlso Not Series.StartsWith("LVC") AndAlso Not Series.StartsWith("RNS") AndAlso
                           Not (Series = "TVR" AndAlso _IsAtex)
        ' A silencer is possible exactly when the record names a standard silencer.
        _CanHaveSilencer = Not String.IsNullOrEmpty(DefaultSilencer)
        Dim actualSeries As String = Series.Replace("-Easy", "")

        ' Several series share one internal key once '-Easy' is removed: 'TVT-Easy' maps to 'TVJ'
        ' and 'RX' maps to 'RN'. Any other series keeps its own name without '-Easy'.
        Select Case actualSeries

            Case "TVJ", "TVT", "TVU", "TVK"
                _SeriesInternal = "TVJ"

            Case "RN", "RX", "RNS"
                _SeriesInternal = "RN"

            Case Else
                _SeriesInternal = Series.Replace("-Easy", "")

        End Select

        ' TVJ-family sizes are expected as height x width. For example '300x500' gives h 300 and w
        ' 500; l is 600 because w is at most 600 (otherwise 1000). The result is SpectralSize
        ' '600x500' and SpectralSizeCorrected '600>300'.
        If _SeriesInternal.StartsWith("TVJ") Then
            Dim x As Integer = BasicSize.IndexOf("x", StringComparison.InvariantCultureIgnoreCase)
            Dim h As Double = BasicSize.Substring(0, x)
            Dim w As Double = BasicSize.Substring(x + 1)
            Dim l As Double = If(w <= 600, 600, 1000)

            _SpectralSize = String.Format("{0}x{1}", l, w)
            _SpectralSizeCorrected = String.Format("{0}>{1}", l, h)
        Else
            ' Other series use the basic size as it is, except that '100k' in any case becomes
            ' '80'.
            _SpectralSize = If(String.Compare(BasicSize, "100k", StringComparison.InvariantCultureIgnoreCase) = 0, "80", BasicSize)
            _SpectralSizeCorrected = String.Empty
        End If
    End Sub

    Private _IsLabControl As Boolean
    Private _VolumeFlowMin As Integer
    Private _VolumeFlowMax As Integer
    Private _HasVolumeFlowData As Boolean
    Private _IsAtex As Boolean

    Public ReadOnly Property CValue As Double Implements ISeriesData.CValue
    Public ReadOnly Property DefaultSilencer As String Implements ISeriesData.DefaultSilencer
    Public ReadOnly Property DeltaPaMax As Integer Implements ISeriesData.DeltaPaMax
    Public ReadOnly Property DeltaPaMin As Integer Implements ISeriesData.DeltaPaMin
    Public ReadOnly Property DeltaPaDefault As Integer Implements ISeriesData.DeltaPaDefault
    Public ReadOnly Property Series As String Implements ISeriesData.Series
    Public ReadOnly Property SeriesInternal As String Implements ISeriesData.SeriesInternal
    Public ReadOnly Property BasicSize As String Implements ISeriesData.BasicSize
    Public ReadOnly Property SpectralSizeCorrected() As String Implements ISeriesData.SpectralSizeCorrected
    Public ReadOnly Property SpectralSize As String Implements ISeriesData.SpectralSize
    Public ReadOnly Property Torque As Integer Implements ISeriesData.Torque
    Public ReadOnly Property Type As String Implements ISeriesData.Type

    Public ReadOnly Property Volume1 As Integer Implements ISeriesData.Volume1
        Get
            Return _VolumeFlowMin
        End Get
    End Property

    Public ReadOnly Property Volume5 As Integer Implements ISeriesData.Volume5
        Get
            Return _VolumeFlowMax
        End Get
    End Property

    ''' <summary>
    ''' Neither constructor fills these four bounds, so they stay 0 until a caller sets them.
    ''' </summary>
    Public Property VolumeFlowMinMin As Integer Implements ISeriesData.VolumeFlowMinMin
    Public Property VolumeFlowMaxMin As Integer Implements ISeriesData.VolumeFlowMaxMin
    Public Property VolumeFlowMinMax As Integer Implements ISeriesData.VolumeFlowMinMax
    Public Property VolumeFlowMaxMax As Integer Implements ISeriesData.VolumeFlowMaxMax

    Public ReadOnly Property HasVolumeflowData As Boolean Implements ISeriesData.HasVolumeflowData
        Get
            Return _HasVolumeFlowData
        End Get
    End Property

    Public ReadOnly Property HasAcousticData As Boolean Implements ISeriesData.HasAcousticData
    Public ReadOnly Property CanHaveCladding As Boolean Implements ISeriesData.CanHaveCladding
    Public ReadOnly Property CanHaveSilencer As Boolean Implements ISeriesData.CanHaveSilencer

    ''' <summary>
    ''' The setter is Friend, so only this assembly can change the ATEX flag after construction.
    ''' </summary>
    Public Property IsAtex As Boolean Implements ISeriesData.IsAtex
        Get
            Return _IsAtex
        End Get
        Friend Set(value As Boolean)
            _IsAtex = value
        End Set
    End Property

    ''' <summary>
    ''' True for series whose stored name contained '-Lab'.
    ''' </summary>
    Public ReadOnly Property DoNotCalculateWithComponent As Boolean Implements ISeriesData.DoNotCalculateWithComponent
        Get
            Return _IsLabControl
        End Get
    End Property


End Class
