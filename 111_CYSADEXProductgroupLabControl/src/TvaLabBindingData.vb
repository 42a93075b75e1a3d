' Adapts the shared lab-control binding base to the TVA product by mapping display properties onto
' fixed order-code positions: part 01 option 01 holds cladding, part 02 option 01 holds size, part
' 05 options decide visibility, and part 08 options 01 to 06 back the volume-flow fields V1 to V6.
' The constructor sets up cladding and copies the silencer filter result from the model before
' AdjustOrdercodeChanges(True) runs. SetRelevantOperatingValuesInternal reads the minimum and
' maximum flow of the selected result row. It passes each flow field to
' SetVolumeFlowAsCurrentSignatureValue, which writes the number, clears the field, or switches it
' to its "None" signature. The choice depends on the control mode, the part 05 option 05 key and
' the part 07 option 01 key.
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.OC

Public Class TvaLabBindingData
  Inherits LabControlBindingDataBase

  Public Sub New(ByVal model As Data.LabControlData)
    MyBase.New(model)

    InitializeCladding()

    CurrentSilencerFilterResult = _model.SilencerfilterResult
    ' Runs last, once cladding and the silencer filter result are already set on this instance.
    AdjustOrdercodeChanges(True)
  End Sub

#Region "Default values"

  ''' <summary>
  ''' The getter joins the series alias, the cladding presentation and, when silencer data exists,
  ''' "+" and its series. The setter looks only at the "TVAD" prefix, so "TVAD+X" selects cladding
  ''' "D", any other text selects "None", and the silencer suffix is ignored.
  ''' </summary>
  Public Overrides Property SerieCladdingAndSilencer() As String
    Get
      Dim value As String = String.Empty

      value = _model.NewOrdercode.SerieAlias & _model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation

      If _model.SilencerData IsNot Nothing Then
        With _model.SilencerData
          value = value + String.Format("+{0}", .Series)
        End With
      End If

      Return value
    End Get
    Set(ByVal Value As String)
      Dim withCladding As Boolean = Value.StartsWith("TVAD")

      Dim option1 As OrderCodeOption = _model.NewOrdercode.GetPart("01").GetOption("01")

      option1.SetCurrent(If(withCladding, "D", "None"))
    End Set
  End Property

  Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
    Get
      '** Not possible for TVA
      Return False
    End Get
  End Property

  Public Overrides Property Size As String
    Get
      Return _model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
    End Get
    Set(ByVal Value As String)
      _model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(Value)
    End Set
  End Property

  Public Overrides ReadOnly Property V1Visible As Boolean
    Get
      ' Visible only when option 08/01 is not hidden and either option 05/04 is E0, E2, 2P or 3P
      ' or option 05/05 is RE, RS or PC.
      Return _ordercode.GetPart("08").GetOption("01").AccessState <> AccessState.Hide AndAlso
             (New String() {"E0", "E2", "2P", "3P"}.Contains(_ordercode.GetPart("05").GetOption("04").CurrentPresentation) OrElse
              New String() {"RE", "RS", "PC"}.Contains(_ordercode.GetPart("05").GetOption("05").CurrentPresentation))
    End Get
  End Property

  Public Overrides ReadOnly Property V1Titel As String
    Get
      ' Drops '{', '_' and '.' and turns '}' into a backslash, so a title "{V}_min." becomes
      ' "V\min".
      Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V2Visible As Boolean
    Get
      ' Unlike V1, only presentation 3P of option 05/04 makes V2 visible.
      Return _ordercode.GetPart("08").GetOption("02").AccessState <> AccessState.Hide AndAlso
             New String() {"3P"}.Contains(_ordercode.GetPart("05").GetOption("04").CurrentPresentation)
    End Get
  End Property

  Public Overrides ReadOnly Property V2Titel As String
    Get
      Return _ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V3Visible As Boolean
    Get
      Return True
    End Get
  End Property

  Public Overrides ReadOnly Property V3Titel As String
    Get
      Return _ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V4Visible As Boolean
    Get
      Return _ordercode.GetPart("08").GetOption("04").AccessState <> AccessState.Hide
    End Get
  End Property

  Public Overrides ReadOnly Property V4Titel As String
    Get
      Return _ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V5Visible As Boolean
    Get
      Return _ordercode.GetPart("08").GetOption("05").AccessState <> AccessState.Hide
    End Get
  End Property

  Public Overrides ReadOnly Property V5Titel As String
    Get
      Return _ordercode.GetPart("08").GetOption("05").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V6Visible As Boolean
    Get
      Return _ordercode.GetPart("08").GetOption("06").AccessState <> AccessState.Hide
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
    ' Series data is looked up by "TVA" plus the size presentation, so size "100" gives the key
    ' "TVA100".
    _model.SetSeriesData(_model.SeriesDataRepository("TVA" + Size))
  End Sub

#End Region

#Region "Methods"

  Protected Overrides Sub SetRelevantOperatingValuesInternal()
    ' Sub-items keep their volume-flow options untouched.
    If IsProductSubItem Then Exit Sub

    Dim rowIndex As Integer = ResultRowIndex()

    ' Both limits come from the row chosen by ResultRowIndex. CDbl throws if a cell is DBNull or
    ' not numeric.
    Dim dataVolumeFlowMin As Double = CDbl(_resultTable.Rows(rowIndex)("lsMinFrom"))
    Dim dataVolumeFlowMax As Double = CDbl(_resultTable.Rows(rowIndex)("lsMinTo"))

    Dim volumeFlowMinOption As OrderCodeOption = GetOption("08", "01")
    Dim volumeFlow2Option As OrderCodeOption = GetOption("08", "02")
    Dim volumeFlowMaxOption As OrderCodeOption = GetOption("08", "03")

    Dim bestimmungOption As OrderCodeOption = GetOption("07", "01")
    With CType(_ordercode.GetPart("05").GetOption("03"), IOC.ISegmentView)
      .ForceRules(True)

      ' Flows are written only while part 08 is Unlocked or Enabled and the 07/01 presentation
      ' does not end in "-RMF". Otherwise all three options keep their values.
      If (_ordercode.GetPart("08").AccessState = AccessState.Unlocked Or
          _ordercode.GetPart("08").AccessState = AccessState.Enabled) AndAlso
           Not bestimmungOption.CurrentPresentation.EndsWith("-RMF") Then
        SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, dataVolumeFlowMin, volumeFlowMinOption)
        ' V2 has no data fallback, so if VolumeFlow2 is NaN the flow handed on is NaN too.
        SetVolumeFlowAsCurrentSignatureValue(VolumeFlow2, Double.NaN, volumeFlow2Option)
        SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, dataVolumeFlowMax, volumeFlowMaxOption)
      End If
    End With
  End Sub

  ''' <summary>
  ''' In "Elab" mode with a 05/05 key other than "None" and a 07/01 key other than LabRmf or ClrRmf,
  ''' the option switches to its "None" signature. Otherwise an Unlocked option gets the number when
  ''' it differs from the stored value and 05/05 is "None", or is emptied when 05/05 is anything
  ''' else.
  ''' </summary>
  Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As OrderCodeOption)
    Dim volumeFlow As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
    Dim volumeFlowOptionString = opt.CurrentSignature.GetValue(Of String)()
    ' An empty stored value counts as NaN. Double.Equals treats NaN as equal to NaN, so an empty
    ' V2 with a NaN flow counts as unchanged.
    Dim lastVolumeFlow As Double = If(volumeFlowOptionString = String.Empty, Double.NaN, CDbl(volumeFlowOptionString))
    Dim controlMode As String = GetOption("04", "01").CurrentSignature.SignaturKey
    Dim v1option As String = GetOption("05", "05").CurrentSignature.SignaturKey
    Dim bestimmungOption As String = GetOption("07", "01").CurrentSignature.SignaturKey
    ' When activating LabRmf from something else the volume flows should be set even if there is a volume flow
    Dim setACSVioption As Boolean = opt.AccessState = AccessState.Unlocked
    Dim diffOfVolumeFlow As Boolean = Not lastVolumeFlow.Equals(volumeFlow)
    ' When activating LabRmf from LabRmf the volumeflow 2 should be set to "---" in case that siggy.value isn't empty 
    Dim setACSVnull = opt.AccessState = AccessState.Unlocked
    Dim condition As Boolean = False
    If controlMode = "Elab" Then
      condition = (v1option <> "None") And (bestimmungOption <> "LabRmf") And (bestimmungOption <> "ClrRmf")
    End If
    If condition Then
      ' Just set the option to none at once.
      ' It has to be a number anyway
      opt.SetCurrent(opt.GetSignature("None"))
    Else
      If setACSVioption Then
        If diffOfVolumeFlow Then
          If v1option = "None" Then
            opt.SetCurrentSignatureValue(volumeFlow, True)
            Exit Sub
          End If
        End If
      End If
      ' Activate "---"
      If setACSVnull AndAlso Not (v1option = "None") Then
        opt.SetCurrentSignatureValue(String.Empty, True)
        CType(opt.CurrentSignature, Signature).SetPresentation(String.Empty)
      End If
    End If
  End Sub

  Public Overrides ReadOnly Property ControlModeOption() As IOC.IOrderCodeOption
    Get
      Return Nothing
    End Get
  End Property

  Public Overrides ReadOnly Property V3RangeMin As Double
    Get
      ' The V3 limits are the range bounds of option 08/03.
      Return GetOption("08", "03").Range.Min
    End Get
  End Property

  Public Overrides ReadOnly Property V3RangeMax As Double
    Get
      Return GetOption("08", "03").Range.Max
    End Get
  End Property

  Public Overrides ReadOnly Property AreModuleExpansionOptionsRelevant As Boolean
    Get
      Dim retValue As Boolean = False
      Dim ocPart As IOC.IOrderCodePart = _ordercode.GetPart("06")

      ' True only when control components are relevant, part 06 exists and that part is not
      ' hidden.
      If IsControlComponentRelevant AndAlso
          ocPart IsNot Nothing Then
        retValue = ocPart.AccessState <> AccessState.Hide
      End If
      Return retValue
    End Get
  End Property
#End Region

End Class
