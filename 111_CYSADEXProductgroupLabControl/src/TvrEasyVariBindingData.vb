' Binds a LabControlData model's order code to the view in the same way as the TVJ variant. Here
' the series data key uses "TVR-Easy", the size column is typed Integer, and the silencer suffix
' carries the silencer length. The constructor prepares cladding, copies the silencer filter
' result and then adjusts order code changes. V1 and V3 ranges are aggregated over the whole
' series repository and divided by 3.6, and part 08 options 01 to 06 supply visibility and titles
' for V1 to V6.
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.LabControl.Common


''' <summary>
''' No control component, no double flange and no control mode option apply; the other members read
''' the order code live.
''' </summary>
Public Class TvrEasyVariBindingData : Inherits LabControlBindingDataBase

    ''' <summary>
    ''' The base constructor gets the model first, then cladding is initialised. The filter result
    ''' is copied before AdjustOrdercodeChanges(True) runs.
    ''' </summary>
    Sub New(ByVal model As LabControlData)
        MyBase.New(model)
        InitializeCladding()

        CurrentSilencerFilterResult = _model.SilencerfilterResult

        Me.AdjustOrdercodeChanges(True)

    End Sub

    Public Overrides ReadOnly Property IsControlComponentRelevant As Boolean
        Get
            Return False
        End Get
    End Property

#Region "Common operating values 1"

    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim s As String = String.Empty

            ' Series alias, the presentation of part 01 option 01 and the first signature key of
            ' part 01 option 04 are concatenated without separators.
            s = _model.NewOrdercode.SerieAlias &
               _model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation &
               _model.NewOrdercode.GetPart("01").GetOption("04").GetSignature(0).SignaturKey
            Dim silencerData As ISilencerData = _model.SilencerData
            If silencerData IsNot Nothing Then
                ' The suffix adds the silencer length after "/x". For Series "S", OrderCode
                ' "S250/..." and Length 1000 it reads "+S 250/x1000". Unlike the TVJ label, no
                ' Trim is applied.
                s += String.Format("+{0} {1}/x{2}", silencerData.Series, silencerData.OrderCode.Split("/")(0).Replace(silencerData.Series, ""), silencerData.Length)
            End If

            Return s
        End Get
        Set(value As String)
            ' Only the case-sensitive "TVRD-Easy" prefix matters: it sets part 01 option 01 to
            ' "D", and any other text sets it to "None". Nothing throws here.
            Dim hasCladding As Boolean = value.StartsWith("TVRD-Easy")
            _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(hasCladding, "D", "None"))
        End Set
    End Property

    Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Size is the current presentation of part 02 option 01 and is also the suffix of the series
    ''' data key.
    ''' </summary>
    Public Overrides Property Size As String
        Get
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(value As String)
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property
#End Region

#Region "V1"
    ''' <summary>
    ''' Each of V1 to V6 reads option 01 to 06 of part 08 and is hidden only when its state is
    ''' Invisible.
    ''' </summary>
    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("01").AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property
    Public Overrides ReadOnly Property V1Titel As String
        Get
            ' The title cleanup removes "{", "_" and "." and replaces "}" with a backslash:
            ' "a{b}_c.d" becomes "ab\cd".
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

#End Region

#Region " V2"

    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("02").AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property
    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property


#End Region

#Region "V3"
    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("03").AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property

    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

#End Region

#Region " V4"
    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("04").AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property
    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

#End Region

#Region "V5"

    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("05").AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property
    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
#End Region

#Region "V6"
    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("06").AccessState = CYSADEX.Core.Model.Enumeration.AccessState.Invisible
        End Get
    End Property
    Public Overrides ReadOnly Property V6Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
#End Region

    ''' <summary>
    ''' The size column is declared numeric for this series, while the size property itself stays a
    ''' string.
    ''' </summary>
    Protected Overrides ReadOnly Property SizeColumnType As System.Type
        Get
            Return GetType(Integer)
        End Get
    End Property

    Protected Overrides Sub SetSeriesData()
        ' The repository key is "TVR-Easy" plus the current size, for example "TVR-Easy315" for
        ' size "315"; a key must exist for that size.
        _model.SetSeriesData(_model.SeriesDataRepository("TVR-Easy" & Size))
    End Sub

    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        ' Delegates entirely to ResultRowIndex.
        ResultRowIndex()
    End Sub

    ''' <summary>
    ''' wird in den Basisklassen aufgerufen - macht aber keine Aktion da die Temperatur im Regelzahlenfester nur Eingabefeld und keine Berechnung ist, so werden die Range nur geprüft
    ''' </summary>
    Public Overrides ReadOnly Property ControlModeOption() As IOrderCodeOption
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' These ranges are evaluated on every read and track the repository's current contents.
    ''' </summary>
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
    ''' V3's maximum is the largest VolumeFlowMaxMax over all series, divided by 3.6; 720 gives 200.
    ''' When the repository is empty, option 08/03's maximum is returned undivided.
    ''' </summary>
    Private Function SetV3RangeMax() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Max(Function(v As ISeriesData) As Integer
                                                              Return v.VolumeFlowMaxMax
                                                          End Function) / 3.6
        Else
            Return GetOption("08", "03").Range.Max
        End If
    End Function

    ''' <summary>
    ''' V3's minimum is the smallest VolumeFlowMinMax over all series divided by 3.6, so 90 gives
    ''' 25. Otherwise it is option 08/03's minimum.
    ''' </summary>
    Private Function SetV3RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Min(Function(v As ISeriesData) As Integer
                                                              Return v.VolumeFlowMinMax
                                                          End Function) / 3.6
        Else
            Return GetOption("08", "03").Range.Min
        End If
    End Function

    ''' <summary>
    ''' V1's minimum takes the smallest VolumeFlowMinMin, and its maximum below takes the largest
    ''' VolumeFlowMaxMin. Both are integers from the selector, divided by 3.6.
    ''' </summary>
    Private Function SetV1RangeMin() As Double

        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Min(Function(v As ISeriesData) As Integer
                                                              Return v.VolumeFlowMinMin
                                                          End Function) / 3.6
        Else
            Return GetOption("08", "01").Range.Min
        End If
    End Function
    Private Function SetV1RangeMax() As Double

        ' An empty repository makes V1's maximum fall back to option 08/01's range maximum, with
        ' no division.
        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Max(Function(v As ISeriesData) As Integer
                                                              Return v.VolumeFlowMaxMin
                                                          End Function) / 3.6
        Else
            Return GetOption("08", "01").Range.Max
        End If
    End Function
End Class
