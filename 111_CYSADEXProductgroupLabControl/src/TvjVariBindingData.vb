' Adapts the lab-control data model for the TVJ series to LabControlBindingDataBase, reading and
' writing order-code parts and options by their two-digit keys. Series, cladding and size map to
' parts 01 and 02, and the six volume-flow fields V1 to V6 map to options 01 to 06 of part 08. The
' constructor sets up cladding and the silencer filter result before AdjustOrdercodeChanges runs.
' SetRelevantOperatingValuesInternal pushes entered or result-table flows into part 08 through
' SetVolumeFlowAsCurrentSignatureValue. The range properties derive limits from the series data
' repository.
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data

Public Class TvjVariBindingData
    Inherits LabControlBindingDataBase

    ''' <summary>
    ''' Cladding and the silencer filter result are set up before AdjustOrdercodeChanges(True) is
    ''' called.
    ''' </summary>
    Public Sub New(ByVal model As Data.LabControlData)
        MyBase.New(model)
        InitializeCladding()
        CurrentSilencerFilterResult = _model.SilencerfilterResult
        AdjustOrdercodeChanges(True)
    End Sub


    Public Overrides Property SerieCladdingAndSilencer As String

        Get
            ' Joins the series alias with the presentation of part 01 option 01. When silencer
            ' data exists it appends "+", the silencer series, and the order code text before the
            ' first "/" with the series removed: series "AB" with order code "AB50/2" adds "+AB
            ' 50". Trim drops the trailing blank when that remainder is empty.
            Dim ReturnValue As String = String.Empty
            ReturnValue = _model.NewOrdercode.SerieAlias & _model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation
            If _model.SilencerData IsNot Nothing Then
                With _model.SilencerData
                    ReturnValue = (ReturnValue & $"+{ .Series} { .OrderCode.Split("/"c)(0).Replace(.Series, "")}").Trim
                End With
            End If
            Return ReturnValue
        End Get
        Set(value As String)
            ' Only the prefix counts: text starting with "TVJD" selects "D" for part 01 option 01,
            ' and any other text selects "None".
            Dim hc As Boolean = value.StartsWith("TVJD")
            _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(hc, "D", "None"))
        End Set
    End Property

    ' Seite2 => Falsch: festnummern kommen sonst nicht ins OC, sonst ambiguous
    Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Property Size As String
        Get
            Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
        End Get
        Set(value As String)
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
        End Set
    End Property

    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            ' Each V<n>Visible hides field n only when option n of part 08 is Forbidden; any other
            ' access state keeps it shown.
            Return Not _ordercode.GetPart("08").GetOption("01").AccessState = AccessState.Forbidden
        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel As String
        Get
            ' Each V<n>Titel cleans the option title: "{", "_" and "." are dropped and "}" becomes
            ' a backslash, so "{m_3}/h" turns into "m3\/h".
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property


    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("02").AccessState = AccessState.Forbidden
        End Get
    End Property

    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("03").AccessState = AccessState.Forbidden
        End Get
    End Property

    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("04").AccessState = AccessState.Forbidden
        End Get
    End Property

    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("05").AccessState = AccessState.Forbidden
        End Get
    End Property

    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property

    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return Not _ordercode.GetPart("08").GetOption("06").AccessState = AccessState.Forbidden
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
        ' The lookup key is "TVJ" followed by the current size presentation, so Size must be set
        ' before this runs.
        _model.SetSeriesData(_model.SeriesDataRepository($"TVJ{Size}"))
    End Sub

    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        ' The suggested minimum and maximum from the chosen result row serve as fallbacks when
        ' VolumeFlowMin or VolumeFlowMax is NaN.
        Dim rowIndex = ResultRowIndex()

        Dim VolumeFlowSupposeMin = CDbl(_resultTable.Rows(rowIndex)("lsMinFrom"))
        Dim VolumeFlowSupposeMax = CDbl(_resultTable.Rows(rowIndex)("lsMaxTo"))

        Dim OcVolumeFlowMin = CType(GetOption("08", "01"), OC.OrderCodeOption)
        Dim OcVolumeFlow2 = CType(GetOption("08", "02"), OC.OrderCodeOption)
        Dim OcVolumeFlowMax = CType(GetOption("08", "03"), OC.OrderCodeOption)


        ' All three options are written only while part 08 has access state 0 or 1; otherwise they
        ' stay untouched.
        If _ordercode.GetPart("08").AccessState = 0 Or _ ' garantiert = Releasable und ---tatsächlich darf noch nicht geändert werden --- dyn auf 1
         _ordercode.GetPart("08").AccessState = 1 Then


            ' With a constant volume flow, the minimum option gets the suggested minimum and any
            ' entered minimum is ignored.
            If ConstantVolumeFlow Then
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowSupposeMin, VolumeFlowSupposeMin, OcVolumeFlowMin)
            Else
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, VolumeFlowSupposeMin, OcVolumeFlowMin)
            End If

            Dim ovfMin As Double
            Dim ovfMax As Double
            Dim ovf2 As Double

            ' Without an entered middle flow, it lies halfway between the effective minimum and
            ' maximum, floored by Int after adding 0.5 to the span. For 100 and 301 this gives 100
            ' + Int(201.5 / 2) = 200.
            If Double.IsNaN(VolumeFlow2) Then
                ovfMin = If(Double.IsNaN(VolumeFlowMin), VolumeFlowSupposeMin, VolumeFlowMin)
                ovfMax = If(Double.IsNaN(VolumeFlowMax), VolumeFlowSupposeMax, VolumeFlowMax)
                ovf2 = ovfMin + Int((0.5 + ovfMax - ovfMin) / 2)
            Else
                ovf2 = VolumeFlow2
            End If

            ' The middle option has no result-table fallback, so NaN is passed as DataValue.
            SetVolumeFlowAsCurrentSignatureValue(ovf2, Double.NaN, OcVolumeFlow2)
            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, VolumeFlowSupposeMax, OcVolumeFlowMax)
        End If
    End Sub

    Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As OC.OrderCodeOption)
        ' The entered value wins unless it is NaN. The option's current text is read back, and an
        ' empty string is treated as NaN.
        Dim vf As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
        Dim ocVolumeFlow As [String] = opt.CurrentSignature.GetValue(Of [String])()
        Dim ocVolumeFlowAsDouble As Double = If(ocVolumeFlow = [String].Empty, Double.NaN, CDbl(ocVolumeFlow))

        Dim okAY As Boolean = opt.AccessState = 0
        ' Double.Equals treats NaN as equal to NaN, so an empty option paired with a NaN value
        ' counts as unchanged and nothing is written.
        Dim differs as Boolean = Not ocVolumeFlowAsDouble.Equals(vf)

        ' A value is written only when the option's own access state is 0 and the value actually
        ' changes.
        If okAY Then
            If differs Then
                opt.SetCurrentSignatureValue(vf, True)
            End If
        End If
    End Sub


    Public Overrides ReadOnly Property ControlModeOption As IOC.IOrderCodeOption
        Get
            Return GetOption("05", "01")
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
    ''' The range functions take the extreme over every repository entry and divide it by 3.6, so
    ''' 360 becomes 100. With an empty repository they fall back to the range of option 03 or 01 of
    ''' part 08.
    ''' </summary>
    Private Function SetV3RangeMax() As Double
        Dim result As Double
        If _Model.SeriesDataRepository.Count > 0 Then
            result = _Model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax) / 3.6
        Else
            result = GetOption("08", "03").Range.Max
        End If
        Return result
    End Function

    Private Function SetV3RangeMin() As Double
        Dim result As Double
        If _Model.SeriesDataRepository.Count > 0 Then
            result = _Model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMax) / 3.6
        Else
            result = GetOption("08", "03").Range.Min
        End If
        Return result
    End Function

    ''' <summary>
    ''' V1 bounds use the smallest VolumeFlowMinMin and the largest VolumeFlowMaxMin, while the V3
    ''' bounds use VolumeFlowMinMax and VolumeFlowMaxMax.
    ''' </summary>
    Private Function SetV1RangeMin() As Double
        Dim result As Double
        If _Model.SeriesDataRepository.Count > 0 Then
            result = _Model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin) / 3.6
        Else
            result = GetOption("08", "01").Range.Min
        End If
        Return result
    End Function

    Private Function SetV1RangeMax() As Double
        Dim result As Double
        If _Model.SeriesDataRepository.Count > 0 Then
            result = _Model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin) / 3.6
        Else
            result = GetOption("08", "01").Range.Max
        End If
        Return result
    End Function

    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean

        Dim containsMatch = False
        ' Looks for a row whose Size equals the model's Diameter and whose WithCladding equals
        ' HasCladding, stopping at the first hit. An empty table yields False.
        For index As Integer = 0 To _resultTable.Rows.Count - 1
            Dim row = _resultTable.Rows(index)

            Dim dataRowSize = CStr(row("Size"))
            Dim dataRowWithCladding = CBool(row("WithCladding"))

            If dataRowSize = _model.Diameter AndAlso dataRowWithCladding = _model.HasCladding Then
                containsMatch = True
                Exit For
            End If
        Next

        Return containsMatch
    End Function

End Class
