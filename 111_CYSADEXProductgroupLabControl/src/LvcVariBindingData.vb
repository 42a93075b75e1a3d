' Binds an LVC-series LabControlData model to the view, exposing order-code parts as display text,
' visibility flags, size and volume-flow ranges. Most getters read _model.NewOrdercode or
' _ordercode on every access, so nothing is cached and values follow the current order-code state.
' The selected Size decides which series entry SetSeriesData loads. The V1 and V3 range getters
' instead scan every entry in the series repository and fall back to the part 08 option ranges
' when it is empty. Several base-class hooks return fixed values here: no control component, no
' control-mode option, no raised edges and no flanges.
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Productgroup.LabControl.Common

Public Class LvcVariBindingData
    Inherits LabControlBindingDataBase

#Region "Constructors"

    Public Sub New(ByVal model As LabControlData)
        ' The base constructor runs first, so _model is already set when the cladding setup and
        ' the silencer-filter copy below read it.
        MyBase.New(model)
        Me.InitializeCladding()
        Me.CurrentSilencerFilterResult = _model.SilencerfilterResult
        ' This runs last, after the cladding and the silencer-filter result are in place.
        Me.AdjustOrdercodeChanges(True)
    End Sub

#End Region

#Region "Public Overrides Properties"

    Public Overrides ReadOnly Property IsControlComponentRelevant As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim result As String = String.Empty
            ' The alias and the presentation are joined with no separator. For example, alias "AB"
            ' and presentation "C" give "ABC".
            result = String.Concat(_model.NewOrdercode.SerieAlias,
                                   _model.NewOrdercode.GetPart("01").GetOption("02").CurrentPresentation)

            ' Without silencer data, only the series alias and the part 01 option 02 presentation
            ' are returned.
            If _model.SilencerData IsNot Nothing Then
                With _model.SilencerData
                    ' Only the order code before its first slash is kept, and the series text is
                    ' stripped from it. For example, Series "XY", OrderCode "XY100/2" and Length
                    ' 500 append "+XY 100/x500".
                    result &= $"+{ .Series } {.OrderCode.Split("/"c)(0).Replace(.Series, "")}/x{ .Length}"
                End With
            End If

            Return result
        End Get
        Set(ByVal value As String)

        End Set
    End Property

    Public Overrides Property Size As String
        Get
            ' Size reads part 02 option 01, and the setter passes the value straight to SetCurrent
            ' on that same option.
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(ByVal value As String)
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property

    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            ' The flag is true for every access state except INVISIBLE. V2 to V6 repeat this check
            ' on options 02 to 06 of part 08.
            Return _ordercode.GetPart("08").GetOption("01").AccessState <> Core.Model.Enumeration.AccessState.INVISIBLE
        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel As String
        Get
            ' The title is cleaned for display: "{" is dropped, "}" becomes a backslash, and
            ' underscores and dots are removed. For example, "{a}_b.c" becomes "a\bc". V2 to V6
            ' clean their titles the same way.
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("02").AccessState <> Core.Model.Enumeration.AccessState.INVISIBLE
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("03").AccessState <> Core.Model.Enumeration.AccessState.INVISIBLE
        End Get
    End Property

    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("04").AccessState <> Core.Model.Enumeration.AccessState.INVISIBLE
        End Get
    End Property

    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("05").AccessState <> Core.Model.Enumeration.AccessState.INVISIBLE
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("06").AccessState <> Core.Model.Enumeration.AccessState.INVISIBLE
        End Get
    End Property

    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

#End Region

    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            ' The base class is told that the size column holds Integer values.
            Return GetType(Integer)
        End Get
    End Property

    Protected Overrides Sub SetSeriesData()
        ' The repository key is "LVC" followed by the current size, so size "250" looks up
        ' "LVC250".
        _model.SetSeriesData(_model.SeriesDataRepository($"LVC{Me.Size}"))
    End Sub

    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        ' Only the result row index is fetched here; this series writes no volume-flow values into
        ' part 08.
        Dim rowIndex As Integer = ResultRowIndex()
    End Sub

    Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
        Get
            ' This series has no control-mode option, so callers receive Nothing.
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property V1RangeMin As Double
        Get
            Return SetV1RangeMin()
        End Get
    End Property

    Public Overrides ReadOnly Property V1RangeMax As Double
        Get
            Return SetV1RangeMax()
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMin As Double
        Get
            Return SetV3RangeMin()
        End Get
    End Property

    Public Overrides ReadOnly Property V3RangeMax As Double
        Get
            Return SetV3RangeMax()
        End Get
    End Property

    ''' <summary>
    ''' Each range helper takes the extreme over all repository entries, not just the selected size,
    ''' and divides it by 3.6, so a stored 360 becomes 100. With an empty repository, the option's
    ''' own range is returned without division.
    ''' </summary>
    Private Function SetV3RangeMax() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            With _model.SeriesDataRepository.Values
                ' The V3 maximum comes from VolumeFlowMaxMax, and the V3 minimum below from
                ' VolumeFlowMinMax.
                Return .Max(Function(v) v.VolumeFlowMaxMax) / 3.6
            End With
        Else
            Return Me.GetOption("08", "03").Range.Max
        End If
    End Function

    Private Function SetV3RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            With _model.SeriesDataRepository.Values
                Return .Min(Function(v) v.VolumeFlowMinMax) / 3.6
            End With
        Else
            Return Me.GetOption("08", "03").Range.Min
        End If
    End Function

    ''' <summary>
    ''' The V1 bounds use the ...Min fields: VolumeFlowMinMin for the minimum and VolumeFlowMaxMin
    ''' for the maximum.
    ''' </summary>
    Private Function SetV1RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            With _model.SeriesDataRepository.Values
                Return .Min(Function(v) v.VolumeFlowMinMin) / 3.6
            End With
        Else
            Return Me.GetOption("08", "01").Range.Min
        End If
    End Function

    Private Function SetV1RangeMax() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            With _model.SeriesDataRepository.Values
                Return .Max(Function(v) v.VolumeFlowMaxMin) / 3.6
            End With
        Else
            Return Me.GetOption("08", "01").Range.Max
        End If
    End Function

    Public Overrides ReadOnly Property HasRaisedEdgeAtBothEnds As Boolean
        Get
            ' This series never reports raised edges or flanges at both ends.
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
        Get
            Return False
        End Get
    End Property
End Class
