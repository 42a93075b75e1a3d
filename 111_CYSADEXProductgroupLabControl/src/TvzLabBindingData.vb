' Binds the TVZ product to the shared lab-control base, reading and writing its order code at
' fixed part and option positions for cladding (01/01), size (02/01), visibility rules (part 05)
' and volume flows V1 to V6 (part 08). Construction prepares cladding and takes over the model's
' silencer filter result before calling AdjustOrdercodeChanges(True).
' SetRelevantOperatingValuesInternal takes the minimum and maximum flow from the selected result
' row. It routes the V1, V2 and V3 options through SetVolumeFlowAsCurrentSignatureValue, which
' picks between writing a number, emptying the option, or selecting its "None" signature.
' ResultListContainsOrdercodeMatch checks whether any result row agrees with the model's diameter
' and cladding.
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.OC

Public Class TvzLabBindingData
  Inherits LabControlBindingDataBase

  Public Sub New(ByVal model As Data.LabControlData)
    MyBase.New(model)

    InitializeCladding()
    CurrentSilencerFilterResult = _model.SilencerfilterResult
    ' Called after cladding and the silencer filter result are in place on this instance.
    AdjustOrdercodeChanges(True)

  End Sub

#Region "Default values"

  ''' <summary>
  ''' Read side: series alias plus the cladding presentation, with "+" and the silencer series
  ''' appended when silencer data is present. Write side: only a "TVZD" prefix matters, giving
  ''' cladding "D", while any other string gives "None".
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
      Dim withCladding As Boolean = Value.StartsWith("TVZD")

      Dim option1 As OrderCodeOption = _model.NewOrdercode.GetPart("01").GetOption("01")

      option1.SetCurrent(If(withCladding, "D", "None"))
    End Set
  End Property

  Public Overrides ReadOnly Property IsFlangedAtBothEnds As Boolean
    Get
      '** Not possible for TVZ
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
      ' Needs option 08/01 not hidden, plus either 05/04 in E0, E2, 2P, 3P or 05/05 in RE, RS, PC.
      Return _ordercode.GetPart("08").GetOption("01").AccessState <> AccessState.Hide AndAlso
             (New String() {"E0", "E2", "2P", "3P"}.Contains(_ordercode.GetPart("05").GetOption("04").CurrentPresentation) OrElse
              New String() {"RE", "RS", "PC"}.Contains(_ordercode.GetPart("05").GetOption("05").CurrentPresentation))
    End Get
  End Property

  Public Overrides ReadOnly Property V1Titel As String
    Get
      ' Removes '{', '_' and '.' and replaces '}' with a backslash, turning "{V}_min." into
      ' "V\min".
      Return _ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
    End Get
  End Property

  Public Overrides ReadOnly Property V2Visible As Boolean
    Get
      ' Only presentation 3P of option 05/04 shows V2.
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
    ' The repository key is "TVZ" followed by the size presentation, for example "TVZ160" for size
    ' "160".
    _model.SetSeriesData(_model.SeriesDataRepository("TVZ" + Size))
  End Sub

#End Region

#Region "Methods"

  Protected Overrides Sub SetRelevantOperatingValuesInternal()
    ' Nothing is written for sub-items.
    If IsProductSubItem Then Exit Sub

    Dim rowIndex As Integer = ResultRowIndex()

    ' CDbl throws on a DBNull or non-numeric cell, so the row at ResultRowIndex must hold both
    ' limits.
    Dim dataVolumeFlowMin As Double = CDbl(_resultTable.Rows(rowIndex)("lsMinFrom"))
    Dim dataVolumeFlowMax As Double = CDbl(_resultTable.Rows(rowIndex)("lsMinTo"))

    Dim volumeFlowMinOption As OrderCodeOption = GetOption("08", "01")
    Dim volumeFlow2Option As OrderCodeOption = GetOption("08", "02")
    Dim volumeFlowMaxOption As OrderCodeOption = GetOption("08", "03")

    Dim bestimmungOption As OrderCodeOption = GetOption("07", "01")
    With CType(_ordercode.GetPart("05").GetOption("03"), IOC.ISegmentView)
      .ForceRules(True)

      ' Writing happens only when part 08 is Unlocked or Enabled and the 07/01 presentation lacks
      ' the "-RMF" ending.
      If (_ordercode.GetPart("08").AccessState = AccessState.Unlocked Or
          _ordercode.GetPart("08").AccessState = AccessState.Enabled) AndAlso
           Not bestimmungOption.CurrentPresentation.EndsWith("-RMF") Then
        SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMin, dataVolumeFlowMin, volumeFlowMinOption)
        ' With NaN as fallback, a NaN VolumeFlow2 reaches the next step as NaN.
        SetVolumeFlowAsCurrentSignatureValue(VolumeFlow2, Double.NaN, volumeFlow2Option)
        SetVolumeFlowAsCurrentSignatureValue(VolumeFlowMax, dataVolumeFlowMax, volumeFlowMaxOption)
      End If
    End With
  End Sub

  ''' <summary>
  ''' Entered user values win over data values, because DataValue is used only when InpValue is NaN.
  ''' "Elab" mode with a 05/05 key other than "None", outside LabRmf and ClrRmf, forces the "None"
  ''' signature. Otherwise only Unlocked options change: they get the new number if it differs and
  ''' 05/05 is "None", or an empty value and presentation if 05/05 is set.
  ''' </summary>
  Private Sub SetVolumeFlowAsCurrentSignatureValue(InpValue As Double, DataValue As Double, ByRef opt As OrderCodeOption)
    Dim volumeFlow As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
    Dim volumeFlowOptionString = opt.CurrentSignature.GetValue(Of String)()
    ' The stored text must be empty or numeric for CDbl. Empty maps to NaN, and NaN.Equals(NaN) is
    ' True, so NaN against empty is no change.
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

  ''' <summary>
  ''' Walks the rows in order and stops at the first row whose Size text equals the model's Diameter
  ''' and whose WithCladding flag equals HasCladding. An empty table or no such row gives False.
  ''' </summary>
  Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
    Dim retValue As Boolean = False

    For i As Integer = 0 To _resultTable.Rows.Count - 1
      Dim dr As DataRow = _resultTable.Rows(i)
      Dim datarowSize As String = CStr(dr("Size"))
      Dim withCladding As Boolean = CBool(dr("WithCladding"))

      If datarowSize = _model.Diameter AndAlso
         withCladding = _model.HasCladding Then
        retValue = True
        Exit For
      End If
    Next

    Return retValue

  End Function

  Public Overrides ReadOnly Property ControlModeOption() As IOC.IOrderCodeOption
    Get
      Return Nothing
    End Get
  End Property

  Public Overrides ReadOnly Property V3RangeMin As Double
    Get
      ' The V3 bounds are read from the range of option 08/03.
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

      ' False unless control components are relevant, part 06 is present and part 06 is not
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
