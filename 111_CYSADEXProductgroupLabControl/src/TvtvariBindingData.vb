' Binds TVT series data to the lab-control panels by reading and writing the model's ordercode
' directly. Part 01 carries cladding, part 02 the size, part 05 the control mode and part 08 the
' six volume-flow fields. SetRelevantOperatingValuesInternal takes min and max limits from the
' selected result row and pushes V1, a midpoint V2 and V3 into part 08 when that part is Optional
' or Default. The V1 and V3 ranges come from the series repository, falling back to the option
' ranges when the repository is empty. The result list matches when a row agrees with the model on
' both size and cladding.
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration

Public Class TvtVariBindingData
    Inherits LabControlBindingDataBase

    ''' <summary>
    ''' The base constructor comes first because each following step reads _model.
    ''' </summary>
    Public Sub New(model As LabControlData)
        MyBase.New(model)

        InitializeCladding()
        CurrentSilencerFilterResult = _model.SilencerfilterResult
        'handle old ordercode changes which will not call ordercode changed event
        AdjustOrdercodeChanges(True)
    End Sub


    ''' <summary>
    ''' Without silencer data, this is just the alias plus the presentation. For example, alias TVT
    ''' and presentation D give TVTD; adding a silencer with Series CA and OrderCode CA100/2 gives
    ''' TVTD+CA 100.
    ''' </summary>
    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim serieCladdingAndSilencerLocal = String.Empty

            serieCladdingAndSilencerLocal = String.Concat(_model.NewOrdercode.SerieAlias, _model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation)

            If (_model.SilencerData IsNot Nothing) Then
                With _model.SilencerData
                    serieCladdingAndSilencerLocal = String.Format("{0}+{1} {2}", serieCladdingAndSilencerLocal, .Series, .OrderCode.Split("/"c)(0).Replace(.Series, String.Empty)).Trim()
                End With
            End If

            Return serieCladdingAndSilencerLocal
        End Get
        Set(value As String)
            ' Only the TVTD prefix is inspected: any text starting with it selects cladding D, and
            ' anything else selects None. A Nothing value throws on StartsWith.
            Dim hasCladding As Boolean = value.StartsWith("TVTD")
            _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(hasCladding, "D", "None"))
        End Set
    End Property

    Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Reads the presentation of option 01 of part 02 and writes through SetCurrent; SetSeriesData
    ''' uses this value in its repository key.
    ''' </summary>
    Public Overrides Property Size As String
        Get
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(value As String)
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property


    ''' <summary>
    ''' Each Vn follows option 0n of part 08 on _ordercode, while the cladding and size properties
    ''' above use _model.NewOrdercode.
    ''' </summary>
    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("01").AccessState <> AccessState.NotAvailable
        End Get
    End Property
    Public Overrides ReadOnly Property V1Titel As String
        Get
            ' Strips {, _ and . and turns } into a backslash. For example, "{V}_1." becomes "V\1".
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("02").AccessState <> AccessState.NotAvailable
        End Get
    End Property
    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("03").AccessState <> AccessState.NotAvailable
        End Get
    End Property
    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("04").AccessState <> AccessState.NotAvailable
        End Get
    End Property
    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("05").AccessState <> AccessState.NotAvailable
        End Get
    End Property
    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("06").AccessState <> AccessState.NotAvailable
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
        ' The key is TVT followed by the current size; for example, size 200 looks up TVT200.
        _model.SetSeriesData(_model.SeriesDataRepository(String.Concat("TVT", Size)))
    End Sub
    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        ' The row at ResultRowIndex supplies the data fallbacks: lsMinFrom is the lower limit and
        ' lsMaxTo the upper limit for V1, V2 and V3.
        Dim rowIndex = ResultRowIndex()
        Dim volumeFlowMinMin As Double = _resultTable.Rows(rowIndex)("lsMinFrom")
        Dim VolumeFlowMaxMax As Double = _resultTable.Rows(rowIndex)("lsMaxTo")

        ' CType to OC.OrderCodeOption throws InvalidCastException if GetOption returns another
        ' IOrderCodeOption type.
        Dim volumeFlow1Opt = CType(Me.GetOption("08", "01"), OC.OrderCodeOption)
        Dim volumeFlow2Opt = CType(Me.GetOption("08", "02"), OC.OrderCodeOption)
        Dim volumeFlow3Opt = CType(Me.GetOption("08", "03"), OC.OrderCodeOption)

        ' Nothing is written when part 08 is in any other access state.
        If (_ordercode.GetPart("08").AccessState = AccessState.Optional Or _ordercode.GetPart("08").AccessState = AccessState.Default) Then
            ' With a constant volume flow, the data minimum is passed for both arguments, so any
            ' user minimum is ignored.
            If ConstantVolumeFlow Then
                'Eine Konstante dass die Volumenstrombox nicht geändert werden kann
                SetVolumeFlowAsCurrentSignatureValue(volumeFlowMinMin, volumeFlowMinMin, volumeFlow1Opt)
            Else
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, volumeFlowMinMin, volumeFlow1Opt)
            End If

            Dim minV2 As Double
            Dim maxV2 As Double
            Dim midV2 As Double
            ' With no V2 value, the midpoint between min and max (user values, falling back to
            ' data) is taken, with Int rounding down. For example, min 100 and max 301 give 100 +
            ' Int(201.5 / 2) = 200.
            If Double.IsNaN(VolumeFlow2) Then 'data nicht verfügbar -> neu berechnen
                minV2 = If(Double.IsNaN(VolumeFlowMin), volumeFlowMinMin, VolumeFlowMin)
                maxV2 = If(Double.IsNaN(VolumeFlowMax), VolumeFlowMaxMax, VolumeFlowMax)
                midV2 = minV2 + Int((0.5 + maxV2 - minV2) / 2) 'schöner Wert zum aufrunden
            Else
                midV2 = VolumeFlow2
            End If
            ' Passing NaN as DataValue means there is no fallback, so V2 is written straight from
            ' midV2.
            SetVolumeFlowAsCurrentSignatureValue(midV2, Double.NaN, volumeFlow2Opt)

            ' V3 uses the user maximum, falling back to lsMaxTo.
            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, VolumeFlowMaxMax, volumeFlow3Opt)
        End If
    End Sub
    ''' <summary>
    ''' Writes sdValue only when the option is Optional and its current value differs; unlike the
    ''' FMS helper, no controller key is consulted. For example, current "150", input NaN and data
    ''' 120 writes 120.
    ''' </summary>
    Private Overloads Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As OC.OrderCodeOption)
        Dim sdValue As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
        Dim CurrentValue As String = opt.CurrentSignature.GetValue(Of String)
        ' Empty text becomes NaN; other text converts with CType under the current culture.
        Dim dCurrentValue As Double = If(CurrentValue = String.Empty, Double.NaN, CType(CurrentValue, Double))
        Dim IsEditable As Boolean = opt.AccessState = AccessState.Optional
        ' Double.Equals counts NaN as equal to NaN, so an empty option with a NaN sdValue is left
        ' alone.
        Dim NotEqualValue As Boolean = Not dCurrentValue.Equals(sdValue)
        If IsEditable Then
            If NotEqualValue Then
                opt.SetCurrentSignatureValue(sdValue, True)
            End If
        End If
    End Sub

#Region "Volumeflowcontroller"
    ''' <summary>
    ''' The control mode is held in option 01 of part 05.
    ''' </summary>
    Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
        Get
            Return GetOption("05", "01")
        End Get
    End Property

    ''' <summary>
    ''' The V1 and V3 ranges are recomputed on every read from the current repository contents.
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
#End Region


    Private Function SetV3RangeMax() As Double
        Dim Value As Double
        ' The Count check keeps Max from running on an empty sequence, which would throw; in that
        ' case the option's own range is used instead.
        If (_model.SeriesDataRepository.Count > 0) Then
            ' Takes the largest VolumeFlowMaxMax over all series, divided by 3.6; for example, 720
            ' and 1080 give 300.
            Value = _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax) / 3.6
        Else
            Value = GetOption("08", "03").Range.Max
        End If
        Return Value
    End Function
    ''' <summary>
    ''' The V3 lower bound is the smallest VolumeFlowMinMax across series divided by 3.6, otherwise
    ''' the range minimum of option 03.
    ''' </summary>
    Private Function SetV3RangeMin() As Double
        Dim Value As Double
        If (_model.SeriesDataRepository.Count > 0) Then
            Value = _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMax) / 3.6
        Else
            Value = GetOption("08", "03").Range.Min
        End If
        Return Value
    End Function
    ''' <summary>
    ''' The V1 lower bound is the smallest VolumeFlowMinMin across series divided by 3.6; for
    ''' example, 360 and 540 give 100.
    ''' </summary>
    Private Function SetV1RangeMin() As Double
        Dim Value As Double
        If (_model.SeriesDataRepository.Count > 0) Then
            Value = _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin) / 3.6
        Else
            Value = GetOption("08", "01").Range.Min
        End If
        Return Value
    End Function
    ''' <summary>
    ''' The V1 upper bound uses the largest VolumeFlowMaxMin, whereas the V3 upper bound uses
    ''' VolumeFlowMaxMax.
    ''' </summary>
    Private Function SetV1RangeMax() As Double
        Dim Value As Double
        If (_model.SeriesDataRepository.Count > 0) Then
            Value = _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin) / 3.6
        Else
            Value = GetOption("08", "01").Range.Max
        End If
        Return Value
    End Function
    ''' <summary>
    ''' The first row whose Size equals _model.Diameter and whose WithCladding equals
    ''' _model.HasCladding ends the scan with True. For example, rows (160, False) and (160, True)
    ''' with Diameter 160 and cladding True match on the second row. An empty table gives False.
    ''' </summary>
    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
        'Alle ergebniszeilen durchlaufen und nach größe und lw mit Bestellcode Überprüfen
        'Ergebnis kann nur true sein wenn auch mit und ohne kasten vorhanden ist

        Dim resultValue As Boolean = False

        For i = 0 To _resultTable.Rows.Count - 1
            Dim Row = _resultTable.Rows(i)
            Dim Size As String = Row("Size")
            Dim WithCladding As Boolean = Row("WithCladding")

            If (Size = _model.Diameter AndAlso WithCladding = _model.HasCladding) Then
                resultValue = True
                Exit For
            End If

        Next

        Return resultValue
    End Function

End Class
