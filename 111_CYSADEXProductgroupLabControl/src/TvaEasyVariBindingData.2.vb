' Subclass of LabControlBindingDataBase that binds this product's order code to the lab control.
' The constructor runs the base setup, initialises cladding, takes over the model's silencer
' filter result and applies order code changes last. Part "01" supplies series and cladding text,
' option "01" of part "02" the size, and options "01" to "06" of part "08" the six V slots.
' SetSeriesData takes one repository entry keyed by "TVA-Easy" plus Size, while the V1 and V3
' ranges scan every entry.
Imports System.Diagnostics.CodeAnalysis
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data
Imports Tools.Calculations
Imports Tools.Physics

<SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
Public Class TvaEasyVariBindingData : Inherits LabControlBindingDataBase

  Public Sub New(model As LabControlData)
    MyBase.New(model)
    InitializeCladding() ' das vor dem new machen ist schwachsinnig - da nur der Optionswert bei den Katalogdaten beachtet wird

    CurrentSilencerFilterResult = _model.SilencerfilterResult

    ' Runs after the cladding and the silencer filter result have been set above.
    AdjustOrdercodeChanges(True)
  End Sub

  Public Overrides ReadOnly Property IsControlComponentRelevant() As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides Property SerieCladdingAndSilencer() As String
    Get
      Dim seriesCladding As String = String.Empty

      ' Joins SerieAlias, the current presentation of option "01" and the key of the first
      ' signature of option "04", all from part "01"; "A", "B" and "C" give "ABC".
      seriesCladding = _model.NewOrdercode.SerieAlias & _model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation & _model.NewOrdercode.GetPart("01").GetOption("04").GetSignature(0).SignaturKey

      If _model.SilencerData IsNot Nothing Then
        With _model.SilencerData
          ' Adds "+series segment", where segment is the silencer order code before its first "/"
          ' with the series removed. "ABC", series "S" and "S250/2" give "ABC+S 250". Trim only
          ' clears the ends, for example when segment is empty.
          seriesCladding = String.Format("{0}+{1} {2}", seriesCladding, .Series, .OrderCode.Split(New Char() {"/"c})(0).Replace(.Series, "")).Trim()
        End With
      End If
      Return seriesCladding
    End Get
    Set(value As String)
      ' Only a value starting with "TVAD-Easy" selects "D"; anything else sets "None".
      Dim enabled As Boolean = value.StartsWith("TVAD-Easy")

      _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(enabled, "D", "None"))
    End Set
  End Property

  Public Overrides ReadOnly Property IsFlangedAtBothEnds() As Boolean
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

  ''' <summary>
  ''' Visible for any access state except NotAvailable. The slots read the inherited _ordercode
  ''' rather than _model.NewOrdercode.
  ''' </summary>
  Public Overrides ReadOnly Property V1Visible As Boolean
    Get
      Return Not _ordercode.GetPart("08").GetOption("01").AccessState = AccessState.NotAvailable
    End Get
  End Property

  ''' <summary>
  ''' "{V}_1." becomes "V\1": the braces' opening half, underscores and dots vanish and "}" turns
  ''' into a backslash.
  ''' </summary>
  Public Overrides ReadOnly Property V1Titel As String
    Get
      Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V2Visible As Boolean
    Get
      Return Not _ordercode.GetPart("08").GetOption("02").AccessState = AccessState.NotAvailable
    End Get
  End Property

  Public Overrides ReadOnly Property V2Titel As String
    Get
      Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V3Visible As Boolean
    Get
      Return Not _ordercode.GetPart("08").GetOption("03").AccessState = AccessState.NotAvailable
    End Get
  End Property

  Public Overrides ReadOnly Property V3Titel As String
    Get
      Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V4Visible As Boolean
    Get
      Return Not _ordercode.GetPart("08").GetOption("04").AccessState = AccessState.NotAvailable
    End Get
  End Property

  Public Overrides ReadOnly Property V4Titel As String
    Get
      Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V5Visible As Boolean
    Get
      Return Not _ordercode.GetPart("08").GetOption("05").AccessState = AccessState.NotAvailable
    End Get
  End Property

  Public Overrides ReadOnly Property V5Titel As String
    Get
      Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V6Visible As Boolean
    Get
      Return Not _ordercode.GetPart("08").GetOption("06").AccessState = AccessState.NotAvailable
    End Get
  End Property

  Public Overrides ReadOnly Property V6Titel As String
    Get
      Return _ordercode.GetPart("08").GetOption("06").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Protected Overrides ReadOnly Property SizeColumnType() As System.Type
    Get
      Return GetType(Int32)
    End Get
  End Property

  Protected Overrides Sub SetSeriesData()
    ' Size "200" yields key "TVA-Easy200".
    _model.SetSeriesData(_model.SeriesDataRepository("TVA-Easy" & Size))
  End Sub

  Protected Overrides Sub SetRelevantOperatingValuesInternal()
    ResultRowIndex()
  End Sub

  Public Overrides ReadOnly Property ControlModeOption As IOrderCodeOption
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
  ''' Largest VolumeFlowMaxMax across all series, divided by 3.6, so 360 and 720 give 200. If the
  ''' repository is empty, the unscaled maximum of option "03" is returned.
  ''' </summary>
  Private Function SetV3RangeMax() As Double
    Dim max As Double
    If _model.SeriesDataRepository.Count > 0 Then
      max = _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMax) / 3.6
    Else
      max = GetOption("08", "03").Range.Max
    End If
    Return max
  End Function

  ''' <summary>
  ''' Smallest VolumeFlowMinMax across all series, divided by 3.6. The Count check keeps Min off an
  ''' empty sequence.
  ''' </summary>
  Private Function SetV3RangeMin() As Double
    Dim max As Double
    If _model.SeriesDataRepository.Count > 0 Then
      max = _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMax) / 3.6
    Else
      max = GetOption("08", "03").Range.Min
    End If
    Return max
  End Function

  ''' <summary>
  ''' Falls back to the minimum of option "01" in part "08" when no series is loaded.
  ''' </summary>
  Private Function SetV1RangeMin() As Double
    Dim max As Double
    If _model.SeriesDataRepository.Count > 0 Then
      max = _model.SeriesDataRepository.Values.Min(Function(v) v.VolumeFlowMinMin) / 3.6
    Else
      max = GetOption("08", "01").Range.Min
    End If
    Return max
  End Function

  ''' <summary>
  ''' Uses VolumeFlowMaxMin, unlike V3's VolumeFlowMaxMax. For example, 180 and 540 give 150.
  ''' </summary>
  Private Function SetV1RangeMax() As Double
    Dim max As Double
    If _model.SeriesDataRepository.Count > 0 Then
      max = _model.SeriesDataRepository.Values.Max(Function(v) v.VolumeFlowMaxMin) / 3.6
    Else
      max = GetOption("08", "01").Range.Max
    End If
    Return max
  End Function
End Class
