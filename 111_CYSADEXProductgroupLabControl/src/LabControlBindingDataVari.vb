#Region " Imports "

Imports System.ComponentModel

Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Services.UI.OC
Imports CYSADEX.Productgroup.LabControl.Common.Enumerations
Imports CYSADEX.Productgroup.LabControl.Data

#End Region


''' <summary>
''' Binding data for the TVLK vari series. The label includes cladding and silencer, sizes are
''' strings, and V1 to V3 are derived from the silencer result row.
''' </summary>
Public Class TvlkVariBindingData : Inherits LabControlBindingDataBase

#Region " Constructors "

  Public Sub New(model As LabControlData)
    MyBase.New(model)

    Me.InitializeCladding()

    'From the database we only get all Silencer Filters
    Me.CurrentSilencerFilterResult = _model.SilencerfilterResult
    ' Called last, after cladding and CurrentSilencerFilterResult are set up.
    Me.AdjustOrdercodeChanges(True)
  End Sub

#End Region


  Public Overrides Property SerieCladdingAndSilencer As String
    Get
      Dim sb As String = String.Empty
      sb = _model.NewOrdercode.SerieAlias & _model.NewOrdercode.GetPart("01").GetOption("02").CurrentPresentation
      If _model.SilencerData IsNot Nothing Then
        With _model.SilencerData
          ' Appends the silencer as "+Series Rest/xLength", where Rest is the order code before
          ' the first "/" with every occurrence of Series removed. For Series "XS", OrderCode
          ' "XS200/50" and Length 1000, this appends "+XS 200/x1000".
          sb = sb & $"+{ .Series} { .OrderCode.Split("/"c)(0).Replace(.Series, "")}/x{ .Length}"
        End With
      End If

      Return sb
    End Get
    Set(value As String)
      ' Placeholder - this property is only needed for eye-catcher
    End Set
  End Property


  Public Overrides ReadOnly Property HasRaisedEdgeAtBothEnds() As Boolean
    Get
      ' This is a culture-sensitive, case-sensitive compare on CurrentPresentation with no null
      ' check on the option. The AkEx class compares SignaturKey, ignoring case.
      Return String.Compare("BK", _model.NewOrdercode.GetPart("01").GetOption("03").CurrentPresentation) = 0
    End Get
  End Property

  Public Overrides Property Size() As String
    Get
      Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
    End Get
    Set(value As String)
      _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
    End Set
  End Property

  Public Overrides ReadOnly Property V1Visible() As Boolean
    Get
      Return (_ordercode.GetPart("08").GetOption("01").AccessState <> AccessState.HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V1Titel() As String
    Get
      ' Strips "{", "_" and "." and turns "}" into "\". For example, "V_{min}" becomes "Vmin\".
      ' The same cleanup is used for every V title.
      Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V2Visible() As Boolean
    Get
      Return (_ordercode.GetPart("08").GetOption("02").AccessState <> AccessState.HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V2Titel() As String
    Get
      Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property


  Public Overrides ReadOnly Property V3Visible() As Boolean
    Get
      Return (_ordercode.GetPart("08").GetOption("03").AccessState <> AccessState.HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V3Titel() As String
    Get
      Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property


  Public Overrides ReadOnly Property V4Visible() As Boolean
    Get
      Return (_ordercode.GetPart("08").GetOption("04").AccessState <> AccessState.HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V4Titel() As String
    Get
      Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V5Visible() As Boolean
    Get
      Return (_ordercode.GetPart("08").GetOption("05").AccessState <> AccessState.HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V5Titel() As String
    Get
      Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V6Visible() As Boolean
    Get
      Return (_ordercode.GetPart("08").GetOption("06").AccessState <> AccessState.HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V6Titel() As String
    Get
      Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  ' string for Tvlk-Vari, integer for all other
  Protected Overrides ReadOnly Property SizeColumnType() As Type
    Get
      Return GetType(String)
    End Get
  End Property

  Protected Overrides Sub SetSeriesData()
    ' The series key is "TVLK" followed by the size text, so this series keeps Size as a string.
    _model.SetSeriesData(_model.SeriesDataRepository("TVLK" & Me.Size))
  End Sub

  '''<remarks>
  ''' Implementation to TvlkVariBindingData:
  '''  Liegt der vorhandene Volumen Strom unterhalb von  lsMinFrom, so wird der aktuelle Wert für V1 hier auf das lsMinFrom des Schalldämpfers gesetzt.
  '''  Liegt der vorhandene Volumen Strom oberhalb von  lsMaxTo, so wird der aktuelle Wert für V1 hier auf das lsMaxTo des Schalldämpfers gesetzt.
  '''  Wird ein bestimmter Volumen Strom mit einem bestimmten Luftsiegel und Schalldämpfer bestellt, so wird als aktueller Wert für V2 das Mittel aus 
  '''       Vmin (bei V1 bestimmt) und Vmax (bei V3 bestimmt) genommen. Werte < Vmin werden auf Vmin gesetzt, Werte > Vmax auf Vmax gesetzt. Ohne Schalldämpfer gilt VmaxMax.
  '''       Eingabefehler werden hiermit unterdrückt (Werte außerhalb der zugehörigen Ranges). Eine entsprechende Meldung wird ausgegeben und erfordert eine Korrektur. 
  '''       Bei geänderten Schalldämpfer Filtern muss V2 eventuell neu gesetzt werden.
  ''' </remarks>
  Protected Overrides Sub SetRelevantOperatingValuesInternal()
    Dim rowIndex As Integer = Me.ResultRowIndex

    ' The row cells convert implicitly to Double, so a DBNull cell throws here. ResultRowIndex
    ' must point at an existing row of _resultTable.
    Dim mindrehzahlVonSchall As Double = _resultTable.Rows(rowIndex).Item("lsMinFrom") ' V1
    Dim maxdrehzahlVonSchall As Double = _resultTable.Rows(rowIndex).Item("lsMaxTo") ' V3

    ' All values below are set only while part 08 is CHANGEABLED or VISIBLE. With constant
    ' volume flow, V1 is always set from lsMinFrom and any entered minimum is ignored.
    Dim v1Opt As OrderCodeOption = CType(Me.GetOption("08", "01"), OrderCodeOption)
    Dim v2Opt As OrderCodeOption = CType(Me.GetOption("08", "02"), OrderCodeOption)
    Dim v3Opt As OrderCodeOption = CType(Me.GetOption("08", "03"), OrderCodeOption)

    'nur wenn K1 keine Festkorreltion ist, Festkorrelation nicht setzen. 
    If Me._ordercode.GetPart("08").AccessState = AccessState.CHANGEABLED Or Me._ordercode.GetPart("08").AccessState = AccessState.VISIBLE Then

      'Assign V1 as current value of V0ode (10R added)
      If Me.ConstantVolumeFlow Then
        ' Constant volume flow control
        SetVolumeFlowAsCurrentSignatureValue(mindrehzahlVonSchall, mindrehzahlVonSchall, v1Opt) ' Unit is m/s
      Else
        ' Variable volume flow control
        SetVolumeFlowAsCurrentSignatureValue(Me.VolumeFlowMin, mindrehzahlVonSchall, v1Opt)               ' Unit is m/s
      End If

      '# V2
      Dim newVol2 As Double
      ' V2 is derived only while no V2 is set. Missing V1 or V3 inputs fall back to the silencer
      ' row's lsMinFrom and lsMaxTo.
      If Double.IsNaN(Me.VolumeFlow2) Then
        'get factored maxVolumeFlow => is changed when input value exceeds limits!
        Dim v1 As Double = If(Double.IsNaN(Me.VolumeFlowMin), mindrehzahlVonSchall, Me.VolumeFlowMin)
        Dim v3 As Double = If(Double.IsNaN(Me.VolumeFlowMax), maxdrehzahlVonSchall, Me.VolumeFlowMax)
        'prc: bis jetzt Durchschnittswert vom minimal und maximal Drehzhal, und zwar Aufgerunded
        'aufrunden: int(Durchschnitt(v1; v3)+0.5)
        newVol2 = v1 + Int((0.5 + v3 - v1) / 2) ' existing value
      Else
        newVol2 = Me.VolumeFlow2
      End If
      ' DataValue is NaN here because newVol2 has already been resolved. A user-entered V2 is
      ' passed on unclamped.
      Me.SetVolumeFlowAsCurrentSignatureValue(newVol2, Double.NaN, v2Opt) '#5912 Unit is m/s

      Me.SetVolumeFlowAsCurrentSignatureValue(Me.VolumeFlowMax, maxdrehzahlVonSchall, v3Opt) '#5912 Unit is m/s
    End If
  End Sub

  Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal InpValue As Double, ByVal DataValue As Double, ByRef opt As OrderCodeOption)
    ' A NaN input falls back to the series value. When both are NaN the result stays NaN, and
    ' the equality check above then skips the write for an empty option.
    Dim newValue As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)

    Dim curValAsString As String = opt.CurrentSignature.GetValue(Of String)
    ' An empty signature counts as NaN. Double.Equals treats NaN as equal to NaN, so a NaN new
    ' value on an empty option writes nothing. CDbl parses with the current culture.
    Dim curVal As Double = If(curValAsString = String.Empty, Double.NaN, CDbl(curValAsString))

    Dim isChangeable As Boolean = opt.AccessState = AccessState.CHANGEABLED
    Dim valIsChanged As Boolean = Not curVal.Equals(newValue)

    ' Only CHANGEABLED options are written. An option that is merely VISIBLE keeps its value,
    ' even though the caller also runs when part 08 is VISIBLE.
    If isChangeable Then
      If valIsChanged Then
        opt.SetCurrentSignatureValue(newValue, True)
      End If
    End If
  End Sub

  Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
    Dim ordercodeMatchExists As Boolean = False

    For Each r As DataRow In _resultTable.Rows
      Dim resultSize As String = r.Item("Size")
      ' Exclude FMS with forced cladding
      Dim resultWithCladding As Boolean = CBool(r.Item("WithCladding"))
      ' A row matches only when both the size key and the cladding flag agree. The size is
      ' compared by SignaturKey, while the Size property shows CurrentPresentation. The search
      ' stops at the first match, and a DBNull cell throws on conversion.
      If resultSize = GetOption("02", "01").CurrentSignature.SignaturKey AndAlso resultWithCladding = Me._model.HasCladding Then
        ordercodeMatchExists = True
        Exit For
      End If
    Next
    Return ordercodeMatchExists
  End Function

#Region " V Properties "

  Public Overrides ReadOnly Property ControlModeOption() As IOrderCodeOption
    Get
      Return Me.GetOption("05", "01")
    End Get
  End Property

  Public Overrides ReadOnly Property V1RangeMin() As Double
    Get
      Return Me.SetV1RangeMin()
    End Get
  End Property

  Public Overrides ReadOnly Property V1RangeMax() As Double
    Get
      Return Me.SetV1RangeMax()
    End Get
  End Property

  Public Overrides ReadOnly Property V3RangeMin() As Double
    Get
      Return Me.SetV3RangeMin()
    End Get
  End Property

  Public Overrides ReadOnly Property V3RangeMax() As Double
    Get
      Return Me.SetV3RangeMax()
    End Get
  End Property

  ''' <remarks>Wert in m3/h </remarks>
  Private Function SetV3RangeMax() As Double
    ' An empty repository falls back to the option's own range, since Max over no values would
    ' throw.
    If _model.SeriesDataRepository.Count > 0 Then
      ' Takes the largest VolumeFlowMaxMax over every series in the repository, not only the
      ' selected size, and divides by 3.6. For example, 720 becomes 200.
      Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax) / 3.6
    End If
    Return GetOption("08", "03").Range.Max
  End Function

  ''' <remarks>Wert in m3/h </remarks>
  Private Function SetV3RangeMin() As Double
    If _model.SeriesDataRepository.Count > 0 Then
      ' The V3 range runs from the smallest VolumeFlowMinMax to the largest VolumeFlowMaxMax.
      ' The V1 range runs from VolumeFlowMinMin to VolumeFlowMaxMin. Each is divided by 3.6.
      Return _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMax) / 3.6
    End If
    Return GetOption("08", "03").Range.Min
  End Function

  ''' <remarks>Wert in m3/h </remarks>
  Private Function SetV1RangeMin() As Double
    If _model.SeriesDataRepository.Count > 0 Then
      ' Uses the smallest VolumeFlowMinMin over all series, divided by 3.6. For example, 36
      ' becomes 10.
      Return _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin) / 3.6
    End If
    Return GetOption("08", "01").Range.Min
  End Function

  ''' <remarks>Wert in m3/h </remarks>
  Private Function SetV1RangeMax() As Double
    If _model.SeriesDataRepository.Count > 0 Then
      Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin) / 3.6
    End If
    Return GetOption("08", "01").Range.Max
  End Function

#End Region

End Class


''' <summary>
''' Binding data for the AkEx vari series. Sizes are integers, there is no silencer in the label
''' and no control mode, and most acoustic and filter inputs are off.
''' </summary>
Public Class AkExVariBindingData : Inherits LabControlBindingDataBase

#Region " Constructors "

  Public Sub New(model As LabControlData)
    MyBase.New(model)

    Me.InitializeCladding()

    'From the database we only get all Silencer Filters
    Me.CurrentSilencerFilterResult = _model.SilencerfilterResult
    ' Called last, after cladding and CurrentSilencerFilterResult are set up.
    Me.AdjustOrdercodeChanges(True)
  End Sub

#End Region

  Public Overrides Property SerieCladdingAndSilencer As String
    Get
      Return _model.NewOrdercode.SerieAlias
    End Get
    Set(value As String)
      ' Placeholder - this property is only needed for eye-catcher
    End Set
  End Property

  Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
    Get
      Dim opt As IOrderCodeOption = _model.NewOrdercode.GetPart("01").GetOption("03")
      ' A missing option yields False instead of throwing.
      Return If(opt IsNot Nothing, String.Compare("FL", opt.CurrentSignature.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0, False)
    End Get
  End Property

  Public Overrides ReadOnly Property HasRaisedEdgeAtBothEnds() As Boolean
    Get
      Dim opt As IOrderCodeOption = _model.NewOrdercode.GetPart("01").GetOption("03")
      Return If(opt IsNot Nothing, String.Compare("BK", opt.CurrentSignature.SignaturKey, StringComparison.OrdinalIgnoreCase) = 0, False)
    End Get
  End Property

  Public Overrides ReadOnly Property IsConstantVolumeFlowPageEnabled As Boolean
    Get
      ' The constant volume flow page opens only for vari control without a controller
      ' component.
      Return IsVariControl AndAlso Not _model.HasControllerComponent
    End Get
  End Property

  Public Overrides Property Size() As String
    Get
      Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
    End Get
    Set(value As String)
      _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(value)
    End Set
  End Property

  Public Overrides ReadOnly Property V1Visible() As Boolean
    Get
      Return (_ordercode.GetPart("08").GetOption("01").AccessState <> AccessState.HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V1Titel() As String
    Get
      Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V2Visible() As Boolean
    Get
      Return (_ordercode.GetPart("08").GetOption("02").AccessState <> AccessState.HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V2Titel() As String
    Get
      Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V3Visible() As Boolean
    Get
      Return (_ordercode.GetPart("08").GetOption("03").AccessState <> AccessState.HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V3Titel() As String
    Get
      Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V4Visible() As Boolean
    Get
      Return (_ordercode.GetPart("08").GetOption("04").AccessState <> AccessState.HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V4Titel() As String
    Get
      Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V5Visible() As Boolean
    Get
      Return (_ordercode.GetPart("08").GetOption("05").AccessState <> AccessState.HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V5Titel() As String
    Get
      Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V6Visible() As Boolean
    Get
      Return (_ordercode.GetPart("08").GetOption("06").AccessState <> AccessState.HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V6Titel() As String
    Get
      Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  ' string for Tvlk-Vari, integer for all other
  Protected Overrides ReadOnly Property SizeColumnType() As Type
    Get
      Return GetType(Int32)
    End Get
  End Property

  Protected Overrides Sub SetSeriesData()
    ' "-Ex" is removed from the alias, so Ex and non-Ex variants of a size read the same series
    ' data. For example, alias "AB-Ex" with size "200" gives key "AB200".
    _model.SetSeriesData(_model.SeriesDataRepository(_model.NewOrdercode.SerieAlias.Replace("-Ex", "") & Me.Size))
  End Sub

  '''<remarks>
  ''' Implementation to TvlkVariBindingData:
  '''  Liegt der vorhandene Volumen Strom unterhalb von  lsMinFrom, so wird der aktuelle Wert für V1 hier auf das lsMinFrom des Schalldämpfers gesetzt.
  '''  Liegt der vorhandene Volumen Strom oberhalb von  lsMaxTo, so wird der aktuelle Wert für V1 hier auf das lsMaxTo des Schalldämpfers gesetzt.
  '''  Wird ein bestimmter Volumen Strom mit einem bestimmten Luftsiegel und Schalldämpfer bestellt, so wird als aktueller Wert für V2 das Mittel aus 
  '''       Vmin (bei V1 bestimmt) und Vmax (bei V3 bestimmt) genommen. Werte < Vmin werden auf Vmin gesetzt, Werte > Vmax auf Vmax gesetzt. Ohne Schalldämpfer gilt VmaxMax.
  '''       Eingabefehler werden hiermit unterdrückt (Werte außerhalb der zugehörigen Ranges). Eine entsprechende Meldung wird ausgegeben und erfordert eine Korrektur. 
  '''       Bei geänderten Schalldämpfer Filtern muss V2 eventuell neu gesetzt werden.
  ''' </remarks>
  Protected Overrides Sub SetRelevantOperatingValuesInternal()
    Dim rowIndex As Integer = Me.ResultRowIndex

    ' The row cells convert implicitly to Double, so a DBNull cell throws here. ResultRowIndex
    ' must point at an existing row of _resultTable.
    Dim mindrehzahlVonSchall As Double = _resultTable.Rows(rowIndex).Item("lsMinFrom") ' V1
    Dim maxdrehzahlVonSchall As Double = _resultTable.Rows(rowIndex).Item("lsMaxTo") ' V3

    ' All values below are set only while part 08 is CHANGEABLED or VISIBLE. With constant
    ' volume flow, V1 is always set from lsMinFrom and any entered minimum is ignored.
    Dim v1Opt As OrderCodeOption = CType(Me.GetOption("08", "01"), OrderCodeOption)
    Dim v2Opt As OrderCodeOption = CType(Me.GetOption("08", "02"), OrderCodeOption)
    Dim v3Opt As OrderCodeOption = CType(Me.GetOption("08", "03"), OrderCodeOption)

    'nur wenn K1 keine Festkorreltion ist, Festkorrelation nicht setzen. 
    If Me._ordercode.GetPart("08").AccessState = AccessState.CHANGEABLED Or Me._ordercode.GetPart("08").AccessState = AccessState.VISIBLE Then

      'Assign V1 as current value of V0ode (10R added)
      If Me.ConstantVolumeFlow Then
        ' Constant volume flow control
        SetVolumeFlowAsCurrentSignatureValue(mindrehzahlVonSchall, mindrehzahlVonSchall, v1Opt) ' Unit is m/s
      Else
        ' Variable volume flow control
        SetVolumeFlowAsCurrentSignatureValue(Me.VolumeFlowMin, mindrehzahlVonSchall, v1Opt)               ' Unit is m/s
      End If

      '# V2
      Dim newVol2 As Double
      ' V2 is derived only while no V2 is set. Missing V1 or V3 inputs fall back to lsMinFrom
      ' and lsMaxTo.
      If Double.IsNaN(Me.VolumeFlow2) Then
        'get factored maxVolumeFlow => is changed when input value exceeds limits!
        Dim v1 As Double = If(Double.IsNaN(Me.VolumeFlowMin), mindrehzahlVonSchall, Me.VolumeFlowMin)
        Dim v3 As Double = If(Double.IsNaN(Me.VolumeFlowMax), maxdrehzahlVonSchall, Me.VolumeFlowMax)
        'prc: bis jetzt Durchschnittswert vom minimal und maximal Drehzhal, und zwar Aufgerunded
        'aufrunden: int(Durchschnitt(v1; v3)+0.5)
        newVol2 = v1 + Int((0.5 + v3 - v1) / 2) ' existing value
      Else
        newVol2 = Me.VolumeFlow2
      End If
      Me.SetVolumeFlowAsCurrentSignatureValue(newVol2, Double.NaN, v2Opt) '#5912 Unit is m/s

      Me.SetVolumeFlowAsCurrentSignatureValue(Me.VolumeFlowMax, maxdrehzahlVonSchall, v3Opt) '#5912 Unit is m/s
    End If
  End Sub

  Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal InpValue As Double, ByVal DataValue As Double, ByRef opt As OrderCodeOption)
    Dim newValue As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)

    Dim curValAsString As String = opt.CurrentSignature.GetValue(Of String)
    ' An empty signature counts as NaN, and NaN.Equals(NaN) is True, so a NaN new value on an
    ' empty option is not written.
    Dim curVal As Double = If(curValAsString = String.Empty, Double.NaN, CDbl(curValAsString))

    Dim isChangeable As Boolean = opt.AccessState = AccessState.CHANGEABLED
    Dim valIsChanged As Boolean = Not curVal.Equals(newValue)

    ' Only CHANGEABLED options are written; VISIBLE ones keep their value.
    If isChangeable Then
      If valIsChanged Then
        opt.SetCurrentSignatureValue(newValue, True)
      End If
    End If
  End Sub

  Public Overrides ReadOnly Property ControlModeOption() As IOrderCodeOption
    Get
      ' This series has no control mode option, so callers must accept Nothing.
      Return Nothing
    End Get
  End Property

  Public Overrides ReadOnly Property V1RangeMin() As Double
    Get
      Return Me.SetV1RangeMin()
    End Get
  End Property

  Public Overrides ReadOnly Property V1RangeMax() As Double
    Get
      Return Me.SetV1RangeMax()
    End Get
  End Property

  Public Overrides ReadOnly Property V3RangeMin() As Double
    Get
      Return Me.SetV3RangeMin()
    End Get
  End Property

  Public Overrides ReadOnly Property V3RangeMax() As Double
    Get
      Return Me.SetV3RangeMax()
    End Get
  End Property

  ''' <remarks>Wert in m3/h </remarks>
  Private Function SetV3RangeMax() As Double
    If _model.SeriesDataRepository.Count > 0 Then
      ' Takes the largest VolumeFlowMaxMax over every series in the repository, divided by 3.6.
      ' An empty repository falls back to the option range.
      Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax) / 3.6
    End If
    Return GetOption("08", "03").Range.Max
  End Function

  ''' <remarks>Wert in m3/h </remarks>
  Private Function SetV3RangeMin() As Double
    If _model.SeriesDataRepository.Count > 0 Then
      ' The V3 range runs from the smallest VolumeFlowMinMax to the largest VolumeFlowMaxMax.
      ' The V1 range runs from VolumeFlowMinMin to VolumeFlowMaxMin. Each is divided by 3.6.
      Return _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMax) / 3.6
    End If
    Return GetOption("08", "03").Range.Min
  End Function

  ''' <remarks>Wert in m3/h </remarks>
  Private Function SetV1RangeMin() As Double
    If _model.SeriesDataRepository.Count > 0 Then
      Return _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin) / 3.6
    End If
    Return GetOption("08", "01").Range.Min
  End Function

  ''' <remarks>Wert in m3/h </remarks>
  Private Function SetV1RangeMax() As Double
    If _model.SeriesDataRepository.Count > 0 Then
      Return _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin) / 3.6
    End If
    Return GetOption("08", "01").Range.Max
  End Function

  ''' <summary>
  ''' This series turns off the acoustic, pressure, noise, cladding, filter and volume flow
  ''' inputs. It also collapses the split container.
  ''' </summary>
  Public Overrides ReadOnly Property IsAcousticInputRelevant As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property IsAcousticDataRelevant As Boolean
    Get
      Return False
    End Get
  End Property
  Public Overrides ReadOnly Property IsSplitContainerControl1Collapsed As Boolean
    Get
      Return True
    End Get
  End Property

  Public Overrides ReadOnly Property CanHaveCladding As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property IsDeltaPInputRelevant As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property IsGeneratedNoiseInputRelevant As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property IsRadiatedNoiseInputRelevant As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property IsRadiatedNoiseOutputRelevant As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property IsGrpFilterVisible As Boolean
    Get
      Return False
    End Get
  End Property
  Public Overrides ReadOnly Property IsSilencerFilterRelevant As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property IsVolumeFlowRelevant As Boolean
    Get
      Return False
    End Get
  End Property

End Class
