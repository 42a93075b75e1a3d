' Adapts the lab-control model to one product series by reading and writing options of the model's
' new order code, so a bound view can show the series-and-silencer label, the size, and visibility
' and titles for the six options of part "08". The constructor runs base setup, initialises
' cladding, copies the model's silencer filter result and then adjusts order-code changes, in that
' order. SetSeriesData builds its lookup key from the Size getter, so the size option must already
' be set. Range bounds for slots 1 and 3 come from the series data repository when it has entries,
' and from the option's own range otherwise.
Imports CYSADEX.Productgroup.LabControl.Common

Public Class LvcVariBindingData
    Inherits LabControlBindingDataBase

    Public Sub New(model As Data.LabControlData)
        MyBase.New(model)
        InitializeCladding()

        ' Taken from the model after cladding is initialised and before order-code changes are
        ' adjusted.
        CurrentSilencerFilterResult = _model.SilencerfilterResult

        AdjustOrdercodeChanges(True)

    End Sub

    ''' <summary>
    ''' Fixed at False for this series, whatever the order code holds.
    ''' </summary>
    Public Overrides ReadOnly Property IsControlComponentRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim s = String.Empty
            ' The label is the series alias followed by the presentation of option "02" of part
            ' "01". A silencer appends "+Series code/xLength", where code is the silencer order
            ' code up to its first "/" with the series text removed. For example, series "XS",
            ' order code "XS600/A" and length 900 append "+XS 600/x900".
            s = String.Concat(_model.NewOrdercode.SerieAlias, _model.NewOrdercode.GetPart("01").GetOption("02").CurrentPresentation)
            If _model.SilencerData IsNot Nothing Then
                With _model.SilencerData
                    s += $"+{.Series} {.OrderCode.Split("/"c)(0).Replace(.Series, "")}/x{.Length}"
                End With
            End If
            Return s
        End Get
        Set(value As String)
        End Set
    End Property

    Public Overrides Property Size As String
        Get
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(value As String)
            ' Writes straight through to the order code; SetSeriesData later builds its lookup key
            ' from this same option.
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property


    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            ' A slot counts as visible unless its option's access state is Removed, so read-only
            ' options are still shown; slots 2 to 6 apply the same rule to their own options of
            ' part "08".
            Return _ordercode.GetPart("08").GetOption("01").AccessState <> Core.Model.Enumeration.AccessState.Removed
        End Get
    End Property
    Public Overrides ReadOnly Property V1Titel As String
        Get
            ' Cleans the option title for display: "{" is dropped, "}" becomes a backslash, and
            ' underscores and dots are removed, so "{V}_min." becomes "V\min".
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("02").AccessState <> Core.Model.Enumeration.AccessState.Removed
        End Get
    End Property
    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("03").AccessState <> Core.Model.Enumeration.AccessState.Removed
        End Get
    End Property
    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("04").AccessState <> Core.Model.Enumeration.AccessState.Removed
        End Get
    End Property
    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("05").AccessState <> Core.Model.Enumeration.AccessState.Removed
        End Get
    End Property
    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("06").AccessState <> Core.Model.Enumeration.AccessState.Removed
        End Get
    End Property
    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

#Region "Resulttable Columns"

    ''' <summary>
    ''' The size column of the result table holds integers for this series.
    ''' </summary>
    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            Return GetType(Integer)
        End Get
    End Property

#End Region

#Region "Stuff from Model"

    Protected Overrides Sub SetSeriesData()
        ' The series data key is "LVC" followed by the current size, so size 200 looks up
        ' "LVC200".
        _model.SetSeriesData(_model.SeriesDataRepository($"LVC{Size}"))
    End Sub


    Protected Overrides Sub SetRelevantOperatingValuesInternal()

        Dim rowindex = ResultRowIndex()
        ' nothing to do: will be bound to ordercode-ranges

    End Sub

#End Region

    Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
        Get
            ' This series has no control-mode option, so callers get Nothing and must handle it.
            Return Nothing
        End Get
    End Property
    Public Overrides ReadOnly Property V1RangeMin As Double
        Get
            Dim myOpt = GetOption("08", "01")
            ' The lower bound for slot 1 is computed by SetV1RangeMin from the series data.
            Return SetV1RangeMin()

        End Get
    End Property

    Public Overrides ReadOnly Property V1RangeMax As Double
        Get
            Dim myOpt = GetOption("08", "01")
            Return SetV1RangeMax()
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMin() As Double
        Get
            Dim myOpt = GetOption("08", "03")
            Return SetV3RangeMin()
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMax() As Double
        Get
            Dim myOpt = GetOption("08", "03")
            Return SetV3RangeMax()
        End Get
    End Property

    ''' <summary>
    ''' The upper bound for slot 3 is the largest VolumeFlowMaxMax over all series entries divided
    ''' by 3.6, so 720 becomes 200. With an empty repository, the option's own range maximum is used
    ''' instead.
    ''' </summary>
    Private Function SetV3RangeMax() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax) / 3.6
        End If

        Return GetOption("08", "03").Range.Max
    End Function
    ''' <summary>
    ''' Takes the smallest VolumeFlowMinMax and scales it the same way, so slot 3 spans from the
    ''' lowest minimum-of-max to the highest maximum-of-max.
    ''' </summary>
    Private Function SetV3RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMax) / 3.6
        End If

        Return GetOption("08", "03").Range.Min
    End Function

    ''' <summary>
    ''' Slot 1 uses the VolumeFlowMinMin and VolumeFlowMaxMin fields in the same pattern: the
    ''' smallest value gives the lower bound, and the option range is the fallback.
    ''' </summary>
    Private Function SetV1RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin) / 3.6
        End If

        Return GetOption("08", "01").Range.Min
    End Function
    ''' <summary>
    ''' The upper bound for slot 1 is the largest VolumeFlowMaxMin divided by 3.6; for example, 360
    ''' gives 100.
    ''' </summary>
    Private Function SetV1RangeMax() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin) / 3.6
        End If

        Return GetOption("08", "01").Range.Max
    End Function

#Region "SpecialAttributes"
    ''' <summary>
    ''' Both special attributes are fixed at False for this series.
    ''' </summary>
    Public Overrides ReadOnly Property HasRaisedEdgeAtBothEnds As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property IsFlangedAtBothEnds() As Boolean
        Get
            Return False
        End Get
    End Property
#End Region


End Class
