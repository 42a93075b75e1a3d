' Binds a LabControlData model to the binding layer for the TVA-Easy series by reading and writing
' order-code options: part "01" for cladding and the title, part "02" for size, and the six
' options of part "08" for visibility, titles and ranges. The constructor runs InitializeCladding
' and copies the model's silencer filter result before it calls AdjustOrdercodeChanges(True), so
' that call already sees both. SetSeriesData builds its repository key from the current Size, so
' the size has to be set first. The range getters recompute from the whole series repository on
' every read. When the repository is empty, they fall back to the order-code option ranges.
Imports System.Linq
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data

Public Class TvaEasyVariBindingData
    Inherits LabControlBindingDataBase

    Public Sub New(ByVal model As LabControlData)
        MyBase.New(model)

        InitializeCladding()
        CurrentSilencerFilterResult = _model.SilencerfilterResult
        AdjustOrdercodeChanges(True)
    End Sub

    Public Overrides ReadOnly Property IsControlComponentRelevant() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim CladdingAndSilencerTitle = String.Empty

            ' The title joins three parts with no separators: the series alias, the current
            ' presentation of option 01/01, and the key of the first signature of option 01/04.
            ' For example, alias "A", presentation "D" and key "-E" give "AD-E".
            CladdingAndSilencerTitle = _model.NewOrdercode.SerieAlias & _model.NewOrdercode.GetPart("01").GetOption(
                "01").CurrentPresentation & (_model.NewOrdercode.GetPart("01").GetOption(
                "04").GetSignature(0)).SignaturKey

            If _model.SilencerData IsNot Nothing Then
                With _model.SilencerData
                    ' Only the text before the first "/" of the silencer order code is used, and
                    ' every occurrence of the series is removed from it. For example, Series "S"
                    ' and OrderCode "S-100/2" give "S-100", then "-100", so "+S -100" is appended.
                    ' Trim strips only the outer spaces.
                    CladdingAndSilencerTitle = (CladdingAndSilencerTitle & String.Format("+{0} {1}", .Series, .OrderCode.Split("/"c)(0).Replace(.Series, ""))).Trim
                End With
            End If

            Return CladdingAndSilencerTitle
        End Get

        Set(value As String)
            ' The setter looks only at the prefix of the incoming text. Text starting with
            ' "TVAD-Easy" selects cladding "D", anything else selects "None", and any silencer
            ' part is ignored. A null value would throw here.
            Dim isCladdingD = value.StartsWith("TVAD-Easy")
            _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(isCladdingD, "D", "None"))
        End Set
    End Property

    Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Property Size() As String
        Get
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(ByVal value As String)
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property

#Region "Option Titel und Sichtbarkeit"

    ''' <summary>
    ''' Every access state other than Invisible counts as visible, including read-only ones. V2 to
    ''' V6 follow the same rule for their own options.
    ''' </summary>
    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("01").AccessState <> Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    ''' <summary>
    ''' Titles are cleaned in a fixed order: "{" is dropped, "}" becomes a backslash, then "_" and
    ''' "." are dropped. For example, "V_{1.2}" becomes "V12\". Every title getter in this region
    ''' uses the same chain.
    ''' </summary>
    Public Overrides ReadOnly Property V1Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("01").Title _
                .Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("02").AccessState <> Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title _
                .Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("03").AccessState <> Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title _
                .Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("04").AccessState <> Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title _
                .Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("05").AccessState <> Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel() As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title _
                .Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("06").AccessState <> Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
#End Region

    Protected Overrides ReadOnly Property SizeColumnType() As Type
        Get
            Return GetType(Integer)
        End Get
    End Property

    Protected Overrides Sub SetSeriesData()
        ' The key is the prefix plus Size with no separator, so Size "200" gives "TVA-Easy200". It
        ' must match a repository key exactly.
        _model.SetSeriesData(_model.SeriesDataRepository("TVA-Easy" & Size))
    End Sub

    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        ResultRowIndex() 'Schaltpunkteinstellung
    End Sub

    ''' <summary>
    ''' This series has no control-mode option, so callers receive Nothing and must handle it.
    ''' </summary>
    Public Overrides ReadOnly Property ControlModeOption() As IOrderCodeOption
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
    ''' The limit is aggregated over every repository entry, not only the current size, and then
    ''' divided by 3.6, so 720 gives 200. The fallback option range is returned undivided. The Count
    ''' check keeps Max away from an empty set.
    ''' </summary>
    Private Function SetV3RangeMax() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return (From v In _model.SeriesDataRepository.Values
                Select v.VolumeFlowMaxMax).Max / 3.6

        Else
            Return Me.GetOption("08", "03").Range.Max
        End If

    End Function

    Private Function SetV3RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return (From v In _model.SeriesDataRepository.Values
                Select v.VolumeFlowMinMax).Min / 3.6

        Else
            Return Me.GetOption("08", "03").Range.Min
        End If
    End Function

    ''' <summary>
    ''' V1 runs from the smallest VolumeFlowMinMin to the largest VolumeFlowMaxMin, while V3 uses
    ''' VolumeFlowMinMax and VolumeFlowMaxMax. With two entries of MinMin 36 and 54, this minimum is
    ''' 36 / 3.6 = 10.
    ''' </summary>
    Private Function SetV1RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return (From v In _model.SeriesDataRepository.Values
                Select v.VolumeFlowMinMin).Min / 3.6

        Else
            Return Me.GetOption("08", "01").Range.Min
        End If
    End Function

    ''' <summary>
    ''' With MaxMin values of 180 and 360, the V1 maximum is 360 / 3.6 = 100. The fallback is option
    ''' 08/01's own Range.Max.
    ''' </summary>
    Private Function SetV1RangeMax() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return (From v In _model.SeriesDataRepository.Values
                Select v.VolumeFlowMaxMin).Max / 3.6

        Else
            Return Me.GetOption("08", "01").Range.Max
        End If
    End Function
End Class
