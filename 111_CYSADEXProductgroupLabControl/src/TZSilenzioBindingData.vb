' Connects the TZ Silenzio order code to the lab-control view. Part 01 option 01 holds the
' cladding, part 02 the size, part 05 the control mode, and part 08 options 01 to 06 hold the
' volume flow values V1 to V6. Series strings are built from the alias, the cladding and any
' silencer series. They are converted between the "TZD-Silenzio" and "TZ-Silenzio-D" forms so they
' can be matched against result table rows. Before the order code is calculated, V1 to V3 are
' seeded from the selected result row and the entered volume flows, and the V1 and V3 limits come
' from the series data repository.
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.OC.Extensions
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data

''' <summary>Bindingdaten des Produktes TZ Silenzio </summary>
Public Class TZSilenzioBindingData
    Inherits LabControlBindingDataBase

    ''' <summary>Konstruktor</summary>
    ''' <param name="model">Datenspeicher für die Verbindung zwischen der Ansicht und dem Ordercode</param>
    Public Sub New(model As LabControlData)
        ' The later calls read _model, which this class never assigns itself, so they run only
        ' after the base constructor; AdjustOrdercodeChanges(True) comes last, after cladding and
        ' the silencer filter result are in place.
        MyBase.New(model)
        InitializeCladding()
        CurrentSilencerFilterResult = _model.SilencerfilterResult
        AdjustOrdercodeChanges(True)
    End Sub

    Public Overrides Property SerieCladdingAndSilencer As String
        Get
            Dim retval As String = String.Empty
            With _model.NewOrdercode
                If HasCladding Then
                    ' Replace hits every "-" in the alias, so an alias "TZ-Silenzio" with
                    ' presentation "D" becomes "TZD-Silenzio".
                    retval = .SerieAlias.Replace("-", $"{ .GetPart("01").GetOption("01").CurrentPresentation }-")
                Else
                    retval = .SerieAlias
                End If
            End With

            ' A silencer adds "+" and its series, giving for example "TZD-Silenzio+S1"; without
            ' silencer data the string has no "+".
            If Not _model.SilencerData Is Nothing Then
                With _model.SilencerData
                    retval = $"{ retval }+{ .Series }"
                End With
            End If

            Return retval
        End Get
        Set(value As String)
            ' The local HasCladding shadows the property and expects the "TZ-Silenzio-D" form, not
            ' the "TZD-Silenzio" form the getter returns; anything after "+" is ignored and only
            ' "D" or "None" is set.
            Dim HasCladding = value.StartsWith("TZ-Silenzio-D")
            _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(HasCladding, "D", "None"))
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
        Set(ByVal Value As String)
            _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(Value)
        End Set
    End Property

#Region "Sichtbarkeit der Options und Titeln"

    Public Overrides ReadOnly Property V1Visible As Boolean
        Get
            ' Inactive and ReadOnly options still count as visible; only Hidden hides V1, and V2
            ' to V6 follow the same rule for options 02 to 06.
            Return _ordercode.GetPart("08").GetOption("01").AccessState <> AccessState.Hidden
        End Get
    End Property

    Public Overrides ReadOnly Property V1Titel As String
        Get
            ' Braces, underscores and dots are stripped, and "}" becomes a backslash, so a title
            ' "{a}_b." is shown as "a\b"; V2 to V6 clean their titles the same way.
            Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V2Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("02").AccessState <> AccessState.Hidden
        End Get
    End Property
    Public Overrides ReadOnly Property V2Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V3Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("03").AccessState <> AccessState.Hidden
        End Get
    End Property
    Public Overrides ReadOnly Property V3Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V4Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("04").AccessState <> AccessState.Hidden
        End Get
    End Property
    Public Overrides ReadOnly Property V4Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V5Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("05").AccessState <> AccessState.Hidden
        End Get
    End Property
    Public Overrides ReadOnly Property V5Titel As String
        Get
            Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
        End Get
    End Property
    Public Overrides ReadOnly Property V6Visible As Boolean
        Get
            Return _ordercode.GetPart("08").GetOption("06").AccessState <> AccessState.Hidden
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
            Return GetType(Integer)
        End Get
    End Property
    Protected Overrides Sub SetSeriesData()
        ' The key is the product name with the size appended without a separator, so size "200"
        ' looks up "TZ-Silenzio200".
        _model.SetSeriesData(_model.SeriesDataRepository($"TZ-Silenzio{ Size }"))
    End Sub

    ''' <summary>Setzt die Übergabewerte und den ersten Wert für die Optionen. 
    ''' Wird vor der Berechnung des Ordercodes aufgerufen um die Anzeigeoptionen in der Ansicht für die Messwerte aufzubauen.</summary>
    Protected Overrides Sub SetRelevantOperatingValuesInternal()
        ' Both limits come from the row chosen by ResultRowIndex; CDbl throws if the cell holds
        ' DBNull.
        Dim rowIndex As Integer = ResultRowIndex()

        Dim LowestRangeMin As Double = CDbl(_resultTable.Rows(rowIndex)("lsMinFrom"))
        Dim HighestRangeMax As Double = CDbl(_resultTable.Rows(rowIndex)("lsMaxTo"))

        Dim opt101 As OrderCodeOption = CType(GetOption("08", "01"), OrderCodeOption)
        Dim opt102 As OrderCodeOption = CType(GetOption("08", "02"), OrderCodeOption)
        Dim opt103 As OrderCodeOption = CType(GetOption("08", "03"), OrderCodeOption)

        ' Values are only filled in while the whole part 08 is Inactive or ReadOnly, so editable
        ' user input is never overwritten; Or evaluates both state reads.
        If _ordercode.GetPart("08").AccessState = AccessState.Inactive Or _ordercode.GetPart("08").AccessState = AccessState.ReadOnly Then


            'V1
            If ConstantVolumeFlow Then
                ' Eingabewert bei Betriebskonstanz, Bereich über OC vorgeben !!
                SetVolumeFlowAsCurrentSignatureValue(LowestRangeMin, LowestRangeMin, opt101)
            Else
                ' A NaN VolumeFlowMin falls back to lsMinFrom inside the helper.
                SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, LowestRangeMin, opt101)
            End If

            'V2
            Dim minRange As Double
            Dim maxRange As Double
            Dim MidRange As Double
            If Double.IsNaN(VolumeFlow2) Then
                minRange = If(Double.IsNaN(VolumeFlowMin), LowestRangeMin, VolumeFlowMin)
                maxRange = If(Double.IsNaN(VolumeFlowMax), HighestRangeMax, VolumeFlowMax)
                ' Int floors the half span, so min 100 and max 351 give 100 + Int(251.5 / 2) = 100
                ' + 125 = 225.
                MidRange = minRange + Int(((0.5 + maxRange - minRange) / 2))
            Else
                MidRange = VolumeFlow2
            End If
            ' No data fallback is passed, because MidRange is always a number from either branch.
            SetVolumeFlowAsCurrentSignatureValue(MidRange, Double.NaN, opt102)

            'V3
            SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, HighestRangeMax, opt103)

        End If
    End Sub
    Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As OrderCodeOption)
        ' The entered value wins, and the data value is used only when the input is NaN.
        Dim val4Option As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
        Dim oldSignatureValue As String = opt.CurrentSignature.GetValue(Of String)
        ' An empty signature is read as NaN, while any other text goes through CDbl and throws if
        ' it is not numeric.
        Dim convertedSignätureValue As Double = If((oldSignatureValue = String.Empty), Double.NaN, CDbl(oldSignatureValue))
        Dim bIsInactive As Boolean = (opt.AccessState = AccessState.Inactive)

        ' Double.Equals treats NaN as equal to NaN, so an empty signature with a NaN value needs
        ' no update.
        Dim bNeedsUpdate As Boolean = Not (convertedSignätureValue.Equals(val4Option))


        ' Messdaten nur vorgeben wenn Option nicht aktiv ist
        'Achtung! OC-Methode setzt Value in SI aus der Präsentation heraus, daher müssen hier Werte in m³/h übergeben werden
        If bIsInactive Then
            ' Only options that are themselves Inactive get the value, and only when it differs,
            ' which avoids needless order code writes.
            If bNeedsUpdate Then
                opt.SetCurrentSignatureValue(val4Option, True)
            End If
        End If
    End Sub

    Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
        Get
            Return GetOption("05", "01")
        End Get
    End Property


#Region "Methods for Range Limits (Optioneneinstellung)"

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
        ' Min and Max throw on an empty sequence, hence the Count check; the fallback returns the
        ' option range as it is, without the division.
        If _model.SeriesDataRepository.Count > 0 Then
            ' Repository values are divided by 3.6, so a largest VolumeFlowMaxMax of 720 yields
            ' 200.
            Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax) / 3.6
        Else
            Return GetOption("08", "03").Range.Max
        End If
    End Function

    Private Function SetV3RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMax) / 3.6
        Else
            Return GetOption("08", "03").Range.Min
        End If
    End Function

    ''' <summary>
    ''' V1 limits come from VolumeFlowMinMin and VolumeFlowMaxMin, while V3 limits come from
    ''' VolumeFlowMinMax and VolumeFlowMaxMax.
    ''' </summary>
    Private Function SetV1RangeMin() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin) / 3.6
        Else
            Return GetOption("08", "01").Range.Min
        End If
    End Function
    Private Function SetV1RangeMax() As Double
        If _model.SeriesDataRepository.Count > 0 Then
            Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin) / 3.6
        Else
            Return GetOption("08", "01").Range.Max
        End If
    End Function

    Public Overrides Sub CurrentSerieAndCladding()
        Dim serieAndCladding As String = SerieCladdingAndSilencer
        Dim currentSerie As String = Series
        Select Case _model.CladdingType
            Case 2 'mit Cladding doppelt
                ' Index 2 is "D" only in the "TZD-" form; Chars throws on strings shorter than
                ' three characters.
                If Not serieAndCladding.Chars(2) = "D" Then
                    serieAndCladding = serieAndCladding.Insert(2, "D")
                    ' The two inserts append "-D" to the end, so a series "X" becomes "X-D" before
                    ' reselection.
                    currentSerie = currentSerie.Insert(Series.Length, "-")
                    currentSerie = currentSerie.Insert(Series.Length + 1, "D")
                End If
                _model.CladdingType = 2
            ' Type 1 passes the series unchanged and updates CladdingType only when a "D" was
            ' found.
            Case 1 'ohne Cladding
                If serieAndCladding.Chars(2) = "D" Then
                    serieAndCladding = SerieCladdingAndSilencer.Remove(2, 1)
                    _model.CladdingType = 1
                End If
            Case 0 'mit Cladding einfach
                If Not serieAndCladding.Chars(2) = "D" Then
                    serieAndCladding = serieAndCladding.Insert(2, "D")
                    currentSerie = currentSerie.Insert(Series.Length, "-")
                    currentSerie = currentSerie.Insert(Series.Length + 1, "D")
                End If
                _model.CladdingType = 0
        End Select

        ' Reselects with the possibly extended series and the current order code size.
        ChangeSelectionInternal(currentSerie, Size)
    End Sub

    Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
        Dim bHasMatch As Boolean = False

        For i As Integer = 0 To _resultTable.Rows.Count - 1
            Dim dr As DataRow = _resultTable.Rows(i)
            Dim rowSize As String = CStr(dr("Size"))
            Dim withCladding As Boolean = CBool(dr("WithCladding"))

            ' Only CladdingType 2 matches rows flagged WithCladding, so types 0 and 1 both match
            ' rows without cladding; an empty table gives False.
            If rowSize = _model.Diameter AndAlso withCladding = (_model.CladdingType = 2) Then
                bHasMatch = True
                Exit For
            End If
        Next

        Return bHasMatch

    End Function

    Public Overrides Function GetSerieAndCladding(ByVal size As String) As String

        Dim serieandcladding As String = Nothing

        Dim SerieWithClad As String = Me.SerieCladdingAndSilencer
        ' Converts to the result table form: removing index 2 and inserting "-D" at index 11,
        ' right after "TZ-Silenzio", turns "TZD-Silenzio+S1" into "TZ-Silenzio-D+S1".
        If SerieWithClad.StartsWith("TZD-Silenzio") Then
            SerieWithClad = SerieWithClad.Remove(2, 1)
            SerieWithClad = SerieWithClad.Insert(11, "-D")
        End If

        ' check if already done a measurement
        If Not (Me.ResultTable Is Nothing) Then
            For Each dr As DataRow In Me.ResultTable.Rows
                ' The first row wins, and because the match uses Contains, a row whose serie only
                ' includes the search text also matches.
                If CStr(dr("size")) = size AndAlso
                    CStr(dr("serie")).Contains(SerieWithClad) Then
                    ' size and serie found at resulttable
                    serieandcladding = CStr(dr("serie"))
                    Exit For
                End If
            Next
        End If
        ' Nothing is returned when the table is missing or no row matches.
        Return serieandcladding
    End Function

    Public Overrides Function RemoveSilencerFromSerie(seriewithSilencer As String) As String()

        If seriewithSilencer.StartsWith("TZD-Silenzio") Then
            seriewithSilencer = seriewithSilencer.Remove(2, 1)
            seriewithSilencer = seriewithSilencer.Insert(11, "-D")
        End If
        Dim tmpArray As String() = New String() {seriewithSilencer, ""}
        ' After the same form conversion, "TZD-Silenzio+S1" splits into {"TZ-Silenzio-D", "S1"};
        ' more than one "+" gives more than two elements.
        If seriewithSilencer.Contains("+") Then
            Return seriewithSilencer.Split("+"c)
        End If
        ' Without a silencer, the second element is an empty string, so callers always get at
        ' least two elements.
        Return tmpArray

    End Function

    Public Overrides ReadOnly Property AreModuleExpansionOptionsRelevant As Boolean
        Get
            ' Module expansion options apply only when the controller's order code series contains
            ' "-Lab".
            Return (Me.ControllerData.GetOrderCode().Serie.Contains("-Lab"))
        End Get
    End Property

End Class
