' Exposes a lab-control model's order code to bound views for a series whose size is kept as text.
' Cladding is read and written through part "01", size through part "02", and the six volume-flow
' options V1 to V6 through part "08". The model's series data repository supplies the V1 and V3
' input ranges, and size picks which series data the model loads. The result table inherited from
' the base class is scanned for a row matching the model's diameter and cladding. Construction
' initialises cladding, copies the model's silencer filter result, then applies order-code
' changes, in that order.
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data

Public Class EnExConstBindingData
    Inherits LabControlBindingDataBase

    ''' <summary>
    ''' Initializes a new instance of the <see cref="EnExConstBindingData" /> class.
    ''' </summary>
    ''' <param name="model">The model.</param>
    Public Sub New(ByVal model As LabControlData)
        MyBase.New(model)

        InitializeCladding()

        CurrentSilencerFilterResult = _model.SilencerfilterResult

        ' AdjustOrdercodeChanges comes last, so the cladding setup and the silencer filter result
        ' copied from the model are already in place when it runs.
        AdjustOrdercodeChanges(True)
    End Sub

    Public Overrides Property SerieCladdingAndSilencer As String
        ''' <summary>
        ''' Gets or sets the serie cladding and silencer.
        ''' </summary>
        ''' <value>The serie cladding and silencer.</value>
        Get
            Dim fullstr As String = String.Empty
            ' The result starts as the series alias followed at once by the current presentation
            ' of cladding option "01" in part "01", with no separator.
            fullstr = _model.NewOrdercode.SerieAlias & _model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation
            If _model.SilencerData IsNot Nothing Then
                With _model.SilencerData
                    ' The silencer's order code is cut at the first "/" and its series text is
                    ' removed from that part; for example, Series "S1" and OrderCode "S1-100/2"
                    ' give "S1-100", then "-100", so "+S1 -100" is appended.
                    fullstr = (fullstr & String.Format("+{0} {1}", .Series, .OrderCode.Split("/")(0).Replace(.Series, ""))).Trim
                End With
            End If
            ' Every "-Ex" is removed from the assembled text, including any inside the silencer
            ' part.
            Return fullstr.Replace("-Ex", "")
        End Get
        Set(value As String)
            ' Only a value beginning with "END-Ex" selects "D" on the cladding option; any other
            ' value, including one without that prefix, selects "None".
            Dim selectedCladdingIsEnd As Boolean = value.StartsWith("END-Ex")
            _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(selectedCladdingIsEnd, "D", "None"))
        End Set
    End Property

    Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
        ''' <summary>
        ''' Gets a value indicating whether the item is flanged at both ends.
        ''' </summary>
        Get
            Return False
        End Get
    End Property
    Public Overrides Property Size As String
        ''' <summary>
        ''' Gets or sets the size.
        ''' </summary>
        ''' <value>The size.</value>
        Get
            Dim fullstr As String = _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
            Return fullstr
        End Get
        Set(ByVal value As String)
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property
    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            ' Any access state other than Invisible, for example Normal or Setted, counts as
            ' visible.
            Return _ordercode.GetPart("08").GetOption("01").AccessState <> Model.Enumeration.AccessState.Invisible
        End Get
    End Property
    Public Overrides ReadOnly Property V1Titel As String
        Get
            ' The option title is made displayable by dropping "{", "_" and "." and turning "}"
            ' into "\"; "{V}_min." becomes "V\min".
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("02").AccessState <> Model.Enumeration.AccessState.Invisible
        End Get
    End Property
    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("03").AccessState <> Model.Enumeration.AccessState.Invisible
        End Get
    End Property
    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("04").AccessState <> Model.Enumeration.AccessState.Invisible
        End Get
    End Property
    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("05").AccessState <> Model.Enumeration.AccessState.Invisible
        End Get
    End Property
    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("06").AccessState <> Model.Enumeration.AccessState.Invisible
        End Get
    End Property
    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Protected Overrides ReadOnly Property SizeColumnType As Type
        Get
            Return GetType(String)
        End Get
    End Property

    Protected Overrides Sub SetSeriesData()
        ' The repository key is "EN" followed by the size text, so size "200" looks up "EN200";
        ' the size must be set before this runs.
        _model.SetSeriesData(_model.SeriesDataRepository("EN" & Size))
    End Sub

    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        Dim row As Integer = ResultRowIndex()
    End Sub
    Public Overrides ReadOnly Property ControlModeOption As Model.IOC.IOrderCodeOption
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
    Private Function SetV3RangeMax() As Double
        ' With series data present, the upper V3 bound is the largest VolumeFlowMaxMax divided by
        ' 3.6, e.g. 360 and 720 give 200; otherwise it falls back to the range of option
        ' "08"/"03".
        If _model.SeriesDataRepository.Count > 0 Then Return CType(_model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax), Double) / 3.6 Else Return GetOption("08", "03").Range.Max
    End Function
    Private Function SetV3RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then Return CType(_model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMax), Double) / 3.6 Else Return GetOption("08", "03").Range.Min
    End Function
    Private Function SetV1RangeMin() As Double
        ' The lower V1 bound takes the smallest VolumeFlowMinMin, while V1's upper bound and V3's
        ' lower bound use VolumeFlowMaxMin and VolumeFlowMinMax.
        If _model.SeriesDataRepository.Count > 0 Then Return CType(_model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin), Double) / 3.6 Else Return GetOption("08", "01").Range.Min
    End Function

    Private Function SetV1RangeMax() As Double
        If _model.SeriesDataRepository.Count > 0 Then Return CType(_model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin), Double) / 3.6 Else Return GetOption("08", "01").Range.Max
    End Function

    'SAL-676
    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean

        Dim found As Boolean = False
        ' Rows are checked in order and the loop stops at the first one whose Size equals the
        ' model's diameter and whose WithCladding equals HasCladding; an empty table returns
        ' False.
        For i As Integer = 0 To _resultTable.Rows.Count - 1
            With _resultTable.Rows(i)
                Dim rowSize As String = .Item("Size")
                Dim hasCladding As Boolean = .Item("WithCladding")
                If rowSize = _model.Diameter AndAlso hasCladding = _model.HasCladding Then
                    found = True
                    Exit For
                End If
            End With
        Next i
        Return found
    End Function

End Class
