' Binds the VFC variant's order code to the lab-control pages: the size, the series-and-silencer
' label, the visibility and titles of the six part-08 options, the volume-flow ranges and the
' filtering of result rows. Unlike the EN binding, it writes no volume-flow values into the order
' code, and its label setter ignores assignments. The ranges are computed over every series in
' SeriesDataRepository, or come from the option's own range when the repository is empty.
' IsValidResult limits result rows to the current series and size only for product sub-items.
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Productgroup.LabControl.Common

Public Class VfcConstBindingData
    Inherits LabControlBindingDataBase

    ''' <summary>
    ''' Same start-up order as the EN binding: the base constructor runs first, because the
    ''' following steps read _model, then cladding setup, the silencer filter result and
    ''' AdjustOrdercodeChanges(True).
    ''' </summary>
    Public Sub New(ByVal model As LabControlData)
        MyBase.New(model)
        InitializeCladding()
        MyBase.CurrentSilencerFilterResult = _model.SilencerfilterResult
        AdjustOrdercodeChanges(True)
    End Sub

    Public Overrides ReadOnly Property IsConstantVolumeFlowPageEnabled As Boolean
        Get
            Return MyBase.IsVariControl AndAlso Not _model.HasControllerComponent
        End Get
    End Property

    ''' <summary>
    ''' The setter is empty, so any assignment is discarded and the getter always rebuilds the label
    ''' from the model.
    ''' </summary>
    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim sVflAndSilencer As String = String.Empty
            ' The label starts from the presentation of part 01's current signature, not from the
            ' series alias.
            sVflAndSilencer = _model.NewOrdercode.GetPart("01").CurrentSignature.Presentation

            If _model.SilencerData IsNot Nothing Then
                With _model.SilencerData
                    ' Appends "+", the silencer series, a space, the silencer order code before
                    ' its first "/" with the series text removed, then "/x" and the silencer
                    ' length. For example, series "AB", code "AB100/500" and length 900 give "+AB
                    ' 100/x900". No Trim is applied.
                    sVflAndSilencer &= $"+{ .Series } {CType(.OrderCode.Split("/"c), String())(0).Replace(.Series, "")}/x{ .Length}"
                End With
            End If

            Return sVflAndSilencer
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Overrides ReadOnly Property HasRaisedEdgeAtBothEnds As Boolean
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Size reads and writes part 02 option 01, and SetSeriesData builds its repository key from
    ''' this value.
    ''' </summary>
    Public Overrides Property Size As String
        Get
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(ByVal value As String)
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property

    '*****V1
    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            ' An option counts as visible in every access state except Hidden.
            Return _ordercode.GetPart("08").GetOption("01").AccessState <> Core.Model.Enumeration.AccessState.Hidden
        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel As String
        Get
            ' Removes "{", "_" and ".", and turns "}" into "\", so "Q_{min}" becomes "Qmin\". V2
            ' to V6 repeat this for options 02 to 06.
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    '*****V2
    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("02").AccessState <> Core.Model.Enumeration.AccessState.Hidden
        End Get
    End Property
    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property


    '*****V3
    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("03").AccessState <> Core.Model.Enumeration.AccessState.Hidden
        End Get
    End Property
    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property


    '*****V4
    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("04").AccessState <> Core.Model.Enumeration.AccessState.Hidden
        End Get
    End Property
    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    '*****V5
    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("05").AccessState <> Core.Model.Enumeration.AccessState.Hidden
        End Get
    End Property
    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    '*****V6
    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("06").AccessState <> Core.Model.Enumeration.AccessState.Hidden
        End Get
    End Property
    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            ' VFC sizes are integers in the result table, unlike the text sizes of the EN binding.
            Return GetType(Integer)
        End Get
    End Property

    Protected Overrides Sub SetSeriesData()
        ' The key is "VFC" joined to the current size, so size "200" gives "VFC200".
        _model.SetSeriesData(_model.SeriesDataRepository("VFC" & Size))
    End Sub
    ''' <summary>
    ''' Only ResultRowIndex is called here; no V1, V2 or V3 values are written for this variant.
    ''' </summary>
    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        ResultRowIndex()

    End Sub

    Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
        Get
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
    ''' The V3 upper limit is the largest VolumeFlowMaxMax over all series, divided by 3.6 (so 720
    ''' gives 200); an empty repository falls back to the range of option 08/03. The V3 minimum and
    ''' the V1 limits below follow the same pattern with their own fields.
    ''' </summary>
    Private Function SetV3RangeMax() As Double
        Dim vfMaxMax As Double
        If _model.SeriesDataRepository.Count > 0 Then
            vfMaxMax = _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax) / 3.6
        Else
            vfMaxMax = GetOption("08", "03").Range.Max
        End If
        Return vfMaxMax
    End Function
    Private Function SetV3RangeMin() As Double
        Dim vfMaxMax As Double
        If _model.SeriesDataRepository.Count > 0 Then
            vfMaxMax = _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMax) / 3.6
        Else
            vfMaxMax = GetOption("08", "03").Range.Min
        End If
        Return vfMaxMax
    End Function
    Private Function SetV1RangeMin() As Double
        Dim vfMaxMax As Double
        If _model.SeriesDataRepository.Count > 0 Then
            vfMaxMax = _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin) / 3.6
        Else
            vfMaxMax = GetOption("08", "01").Range.Min
        End If
        Return vfMaxMax
    End Function
    Private Function SetV1RangeMax() As Double
        Dim vfMaxMax As Double
        If _model.SeriesDataRepository.Count > 0 Then
            vfMaxMax = _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin) / 3.6
        Else
            vfMaxMax = GetOption("08", "01").Range.Max
        End If
        Return vfMaxMax
    End Function


    ''' <summary>
    ''' Every row is accepted unless this item is a product sub-item. In that case SeriesBase must
    ''' equal the part-0 signature and Size must equal the current size; only the column value is
    ''' trimmed before comparing.
    ''' </summary>
    Public Overrides Function IsValidResult(ByVal dataRow As DataRow) As Boolean
        If Not IsProductSubItem Then
            Return True
        End If
        Return _model.NewOrdercode.GetPart(0).CurrentSignature.Presentation = dataRow("SeriesBase").ToString AndAlso _
       Me.Size = dataRow("Size").ToString.Trim
    End Function

End Class
