''' <summary>
''' Adapts a LabControlData model for a series looked up under keys starting with "TVM", and exposes
''' its order code as bindable properties: part 02 holds the size, part 01 the cladding option, and
''' the four options of part 08 appear as V1, V3, V4 and V5. Entered volume flows and the bounds
''' from the current result row pass through SetRelevantOperatingValuesInternal into the signature
''' values of the part 08 options. VolumeFlowConstant stores into the model's VolumeFlowMax and
''' recalculates while routing of order-code notifications is suspended. Titles are cleaned and
''' translated by a service resolved once at construction, and V2 and V6 are reported as absent.
''' </summary>
Public Class TvmVariBindingData
  Inherits LabControlBindingDataBase

  ''' <summary>
  ''' Resolved once in the constructor, so the V*Titel getters can call it without a lookup of their
  ''' own.
  ''' </summary>
  Private ReadOnly translator As CYSADEX.Core.ITranslatingService

#Region "CONSTRUCTION"
  Public Sub New(ByVal model As Data.LabControlData)
    MyBase.New(model)
    translator = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)()
    InitializeCladding()
    ' The silencer filter result is copied from the model before AdjustOrdercodeChanges(True)
    ' runs.
    Me.CurrentSilencerFilterResult = Me._model.SilencerfilterResult
    Me.AdjustOrdercodeChanges(True)
  End Sub
#End Region

#Region "Properties"

#Region "Inputdata"
  ''' <summary>
  ''' Warm and cold volume flows only matter when the flow is not constant, so this is the inverse
  ''' of ConstantVolumeFlow.
  ''' </summary>
  Public Overrides ReadOnly Property AreVolumeFlowsWarmColdRelevant As Boolean
    Get
      Return Not Me.ConstantVolumeFlow
    End Get
  End Property

  Public Overrides ReadOnly Property VolumnflowInputDataAsString As String
    Get
      ' The caption builds up through ExtendCaption, and only values that are not NaN are added.
      ' Double.Equals treats NaN as equal to NaN, which is why Equals is used here and not =,
      ' since NaN = NaN is False.
      Dim result As String = String.Empty
      ' In constant mode only one entry is shown, under the literal title "V\". That is the same
      ' form the title cleanup in V1Titel produces, and its value is VolumeFlowConstant, which
      ' reads the model's VolumeFlowMax.
      If Me.ConstantVolumeFlow Then
        If Not Me.VolumeFlowConstant.Equals(Double.NaN) Then
          result = ExtendCaption(result, "V\", Me.VolumeFlowConstant, Tools.Interchange.clsUnits.eUnit.M3_H, "=")
        End If
      Else
        ' Outside constant mode, each entry also needs its part 08 option to be visible, so hidden
        ' options are left out even when they have a value.
        If Me.V1Visible Then
          If Not Me.VolumeFlowMin.Equals(Double.NaN) Then
            result = ExtendCaption(result, Me.V1Titel, Me.VolumeFlowMin, Tools.Interchange.clsUnits.eUnit.M3_H, "=")
          End If
        End If
        If Me.V3Visible Then
          If Not Me.VolumeFlowMax.Equals(Double.NaN) Then
            result = ExtendCaption(result, Me.V3Titel, Me.VolumeFlowMax, Tools.Interchange.clsUnits.eUnit.M3_H, "=")
          End If
        End If
        If Me.V4Visible Then
          If Not Me.VolumeFlowMinCold.Equals(Double.NaN) Then
            result = ExtendCaption(result, Me.V4Titel, Me.VolumeFlowMinCold, Tools.Interchange.clsUnits.eUnit.M3_H, "=")
          End If
        End If
        If Me.V5Visible Then
          If Not Me.VolumeFlowMaxCold.Equals(Double.NaN) Then
            result = ExtendCaption(result, Me.V5Titel, Me.VolumeFlowMaxCold, Tools.Interchange.clsUnits.eUnit.M3_H, "=")
          End If
        End If
      End If
      ' When nothing was added the result stays empty. Otherwise it is wrapped as "[" & result & "
      ' ]", with a space before the closing bracket.
      If result = String.Empty Then
      Else
        result = "[" & result & " ]"
      End If
      Return result
    End Get
  End Property
#End Region

#Region "OrderCodeOptions"
#Region "Series"
  Public Overrides Property SerieCladdingAndSilencer() As String
    Get
      ' The result is composed as the series alias, then "-" plus the cladding option's
      ' presentation if the model has cladding, then "+" plus the silencer series if silencer data
      ' exists.
      Dim ret As New System.Text.StringBuilder()
      ret.Append(_model.NewOrdercode.SerieAlias)
      If _model.HasCladding Then
        ret.AppendFormat("-{0}", _model.NewOrdercode.GetPart("01").GetOption("01").CurrentPresentation)
      End If
      If _model.SilencerData IsNot Nothing Then
        ret.AppendFormat("+{0}", _model.SilencerData.Series)
      End If
      Return ret.ToString()
    End Get
    Set(ByVal Value As String)
      ' The setter only looks at the "TVM-D" prefix. Any value starting with it selects cladding
      ' option "D", and every other value selects "None"; the silencer part of the value is
      ' ignored.
      Dim withCladding As Boolean = Value.StartsWith("TVM-D")
      _model.NewOrdercode.GetPart("01").GetOption("01").SetCurrent(If(withCladding, "D", "None"))
    End Set
  End Property

  Public Overrides ReadOnly Property IsVolumeFlowRelevant() As Boolean
    Get
      Return True
    End Get
  End Property

  Public Overrides ReadOnly Property HasRaisedEdgeAtBothEnds() As Boolean
    Get
      Return False
    End Get
  End Property

  Public Overrides Property Size As String
    Get
      Return Me._model.NewOrdercode.GetPart("02").GetOption("01").CurrentPresentation
    End Get
    Set(ByVal Value As String)
      Me._model.NewOrdercode.GetPart("02").GetOption("01").SetCurrent(Value)
    End Set
  End Property


#End Region

#Region "Volumeflow"
  ''' <summary>
  ''' V1, V3, V4 and V5 map to part 08 options 01, 02, 03 and 04. An option counts as visible unless
  ''' its access state is ACS_HIDDEN.
  ''' </summary>
  Public Overrides ReadOnly Property V1Visible As Boolean
    Get
      Return Not (Me._ordercode.GetPart("08").GetOption("01").AccessState = Core.Model.Enumeration.AccessState.ACS_HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V1Titel() As String
    Get
      ' Opening braces, underscores and dots are removed, and closing braces become backslashes
      ' before the title is translated. For example "{V}_min." becomes "V\_min.", then "V\min.",
      ' then "V\min".
      Dim tmpTitel As String = Me._ordercode.GetPart("08").GetOption("01").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
      Return translator.Translate(tmpTitel)
    End Get
  End Property

  Public Overrides ReadOnly Property V2Visible As Boolean
    Get
      'V2 ist in TVM nicht vorhanden
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property V2Titel() As String
    Get
      Return String.Empty
    End Get
  End Property

  Public Overrides ReadOnly Property V3Visible As Boolean
    Get
      Return Not (Me._ordercode.GetPart("08").GetOption("02").AccessState = Core.Model.Enumeration.AccessState.ACS_HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V3Titel() As String
    Get
      Dim tmpTitel As String = Me._ordercode.GetPart("08").GetOption("02").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
      Return translator.Translate(tmpTitel)
    End Get
  End Property

  Public Overrides ReadOnly Property V4Visible As Boolean
    Get
      Return Not (Me._ordercode.GetPart("08").GetOption("03").AccessState = Core.Model.Enumeration.AccessState.ACS_HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V4Titel() As String
    Get
      Dim tmpTitel As String = Me._ordercode.GetPart("08").GetOption("03").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
      Return translator.Translate(tmpTitel)
    End Get
  End Property

  Public Overrides ReadOnly Property V5Visible As Boolean
    Get
      Return Not (Me._ordercode.GetPart("08").GetOption("04").AccessState = Core.Model.Enumeration.AccessState.ACS_HIDDEN)
    End Get
  End Property

  Public Overrides ReadOnly Property V5Titel() As String
    Get
      Dim tmpTitel As String = Me._ordercode.GetPart("08").GetOption("04").Title.Replace("{", "").Replace("}", "\").Replace("_", "").Replace(".", "")
      Return translator.Translate(tmpTitel)
    End Get
  End Property

  Public Overrides ReadOnly Property V6Visible As Boolean
    Get
      'V6 ist in TVM nicht vorhanden
      Return False
    End Get
  End Property

  Public Overrides ReadOnly Property V6Titel() As String
    Get
      Return String.Empty
    End Get
  End Property
#End Region
#End Region

#End Region

#Region "protected Methods/Properties"
  Protected Overrides ReadOnly Property SizeColumnType() As Type
    Get
      Return GetType(String)
    End Get
  End Property

  Protected Overrides Sub SetSeriesData()
    ' The series data key is "TVM" followed by the size presentation. Size must therefore already
    ' be set in part 02 before this runs.
    Me._model.SetSeriesData(Me._model.SeriesDataRepository("TVM" & Me.Size))

  End Sub

  Protected Overrides Sub SetRelevantOperatingValuesInternal()
    ' The four bounds are read from the row at ResultRowIndex, and CType fails if a column holds
    ' DBNull.
    Dim row As Integer = Me.ResultRowIndex
    Dim dbvMinLowerBound As Double = CType(Me._resultTable.Rows(row)("lsMinFrom"), Double)
    Dim dbvMinUpperBound As Double = CType(Me._resultTable.Rows(row)("lsMinTo"), Double)
    Dim dbvMaxLowerBound As Double = CType(Me._resultTable.Rows(row)("lsMaxFrom"), Double)
    Dim dbvMaxUpperBound As Double = CType(Me._resultTable.Rows(row)("lsMaxTo"), Double)

    Dim vol1 = CType(Me.GetOption("08", "01"), Core.Model.OC.OrderCodeOption)
    Dim vol3 = CType(Me.GetOption("08", "02"), Core.Model.OC.OrderCodeOption)
    Dim vol4 = CType(Me.GetOption("08", "03"), Core.Model.OC.OrderCodeOption)
    Dim vol5 = CType(Me.GetOption("08", "04"), Core.Model.OC.OrderCodeOption)

    ' Nothing is written unless part 08 itself is available or mandatory. Each option is still
    ' checked again inside the helper.
    If Me._ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.ACS_AVAILABLE OrElse
       Me._ordercode.GetPart("08").AccessState = Core.Model.Enumeration.AccessState.ACS_MANDATORY Then
      If Me.ConstantVolumeFlow Then
        ' In constant mode V1, V4 and V5 are given NaN as input, so they take the table bounds. V3
        ' carries VolumeFlowMax, the field that VolumeFlowConstant writes to.
        SetVolumeFlowAsCurrentSignatureValue(Double.NaN, dbvMaxLowerBound, vol1) 'V1 -> Double.Nan if Constant Flow, else Vfmin
        SetVolumeFlowAsCurrentSignatureValue(Me.VolumeFlowMax, dbvMaxUpperBound, vol3) 'V3 -> LabControlData.VolumeFlowConstant
        SetVolumeFlowAsCurrentSignatureValue(Double.NaN, dbvMinLowerBound, vol4) 'V4 -> Double.NaN
        SetVolumeFlowAsCurrentSignatureValue(Double.NaN, dbvMaxUpperBound, vol5) 'V5 -> Double.NaN
      Else
        ' Outside constant mode each option takes the entered value, and falls back to its table
        ' bound only when that value is NaN.
        SetVolumeFlowAsCurrentSignatureValue(Me.VolumeFlowMin, dbvMaxLowerBound, vol1) 'V1 -> LabControlData.VolumeFlowMin
        SetVolumeFlowAsCurrentSignatureValue(Me.VolumeFlowMax, dbvMaxUpperBound, vol3) 'V3 -> LabControlData.VolumeFlowMax
        SetVolumeFlowAsCurrentSignatureValue(Me.VolumeFlowMinCold, dbvMinLowerBound, vol4) 'V4 -> LabControlData.VolumeFlowMinCold
        SetVolumeFlowAsCurrentSignatureValue(Me.VolumeFlowMaxCold, dbvMinUpperBound, vol5) 'V5 -> LabControlData.VolumeFlowMaxCold
      End If
    End If
  End Sub

  Private Sub SetVolumeFlowAsCurrentSignatureValue(ByVal InpValue As Double, ByVal DataValue As Double, ByVal opt As Core.Model.OC.OrderCodeOption)
    ' For example, an input of NaN with a DataValue of 120 gives a newValue of 120.
    Dim newValue As Double = If(Double.IsNaN(InpValue), DataValue, InpValue)
    Dim sid As String = opt.CurrentSignature.GetValue(Of String)()
    ' An empty signature string counts as no old value (NaN). Any other string is parsed with
    ' CDbl.
    Dim oldValue As Double = If(sid = String.Empty, Double.NaN, CDbl(sid))
    ' Writing needs ACS_AVAILABLE exactly, so an option in any other access state, mandatory
    ' included, keeps its value.
    Dim enabled As Boolean = (opt.AccessState = Core.Model.Enumeration.AccessState.ACS_AVAILABLE)
    ' Equals counts NaN as equal to NaN, so an empty signature with a NaN newValue is not a
    ' change. Continuing the example, an old "120" against 120 causes no write.
    Dim changed As Boolean = (Not oldValue.Equals(newValue))
    If enabled Then
      If changed Then
        opt.SetCurrentSignatureValue(newValue, True)
      End If
    End If
  End Sub

  Public Overrides Sub CurrentSerieAndCladding()
    ' This starts from the composed series string and swaps between the plain alias and alias &
    ' "-D" as CladdingType requires. For example, with alias A, type 2 and no cladding, "A+S"
    ' becomes "A-D+S".
    Dim newValue As String = Me.SerieCladdingAndSilencer
    Dim serieWithoutCladding As String = Me._model.NewOrdercode.SerieAlias
    Dim serieWithCladding As String = String.Format("{0}-D", Me._model.NewOrdercode.SerieAlias)
    Select Case _model.CladdingType
      Case 2 '2= only with cladding
        If Not _model.HasCladding Then
          'without cladding
          newValue = newValue.Replace(serieWithoutCladding, serieWithCladding)
        End If
      Case 1 '1= only without cladding 
        If _model.HasCladding Then
          'with cladding
          newValue = newValue.Replace(serieWithCladding, serieWithoutCladding)
        End If
      ' Type 0 and any value not listed leave the string unchanged.
      Case 0 'With and without cladding
        'do nothing
    End Select
    ' The adjusted series string goes to ChangeSelectionInternal together with the current size.
    Me.ChangeSelectionInternal(newValue, Me.Size)
  End Sub

  Public Overrides Function ResultListContainsOrdercodeMatch() As Boolean
    Dim retVal As Boolean = False
    ' Returns True at the first row whose Size equals the signature key of part 02 option 01 and
    ' whose WithCladding flag matches the model. An empty table gives False.
    For Each row As DataRow In Me._resultTable.Rows
      Dim tmpSize As String = CStr(row("Size"))
      Dim tmpCladding As Boolean = CBool(row("WithCladding"))
      If tmpSize = Me.GetOption("02", "01").CurrentSignature.SignaturKey AndAlso tmpCladding = _model.HasCladding Then
        retVal = True
        Exit For
      End If
    Next
    Return retVal
  End Function

#End Region

  Public Overrides ReadOnly Property ControlModeOption As Core.Model.IOC.IOrderCodeOption
    Get
      Return Me.GetOption("05", "01")
    End Get
  End Property

  ''' <summary>
  ''' Each range getter calls a helper that only reads the Range of the matching part 08 option and
  ''' changes no state.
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

  Public Overrides ReadOnly Property V4RangeMin As Double
    Get
      Return SetV4RangeMin()
    End Get
  End Property

  Public Overrides ReadOnly Property V4RangeMax As Double
    Get
      Return SetV4RangeMax()
    End Get
  End Property

  Public Overrides ReadOnly Property V5RangeMin As Double
    Get
      Return SetV5RangeMin()
    End Get
  End Property

  Public Overrides ReadOnly Property V5RangeMax As Double
    Get
      Return SetV5RangeMax()
    End Get
  End Property

  Private Function SetV1RangeMin() As Double
    Return Me.GetOption("08", "01").Range.Min
  End Function

  Private Function SetV1RangeMax() As Double
    Return Me.GetOption("08", "01").Range.Max
  End Function

  Private Function SetV3RangeMin() As Double

    Return Me.GetOption("08", "02").Range.Min
  End Function

  Private Function SetV3RangeMax() As Double

    Return Me.GetOption("08", "02").Range.Max
  End Function

  Private Function SetV4RangeMin() As Double

    Return Me.GetOption("08", "03").Range.Min
  End Function

  Private Function SetV4RangeMax() As Double

    Return Me.GetOption("08", "03").Range.Max
  End Function

  Private Function SetV5RangeMin() As Double

    Return Me.GetOption("08", "04").Range.Min
  End Function

  Private Function SetV5RangeMax() As Double

    Return Me.GetOption("08", "04").Range.Max
  End Function

  Public Overrides Property VolumeFlowConstant() As Double
    Get
      Return Me._model.VolumeFlowMax
    End Get
    Set(ByVal Value As Double)
      ' An equal value does nothing, and no event is raised. Because Equals is used, setting NaN
      ' over NaN also counts as equal.
      If Not Value.Equals(Me._model.VolumeFlowMax) Then
        ' Notifications stay suspended while the model value is written and results are
        ' recalculated. The Finally block resumes routing even if the recalculation throws, and
        ' the property event is raised only after routing is resumed.
        SuspendRoutingOfOrderCodeNotifications()
        Try
          Me._model.VolumeFlowMax = Value

          Me.CalculateResultsAndUpdateOrdercode(ChangedField.VOLUME_FLOW_MAX)
        Finally
          ResumeRoutingOfOrderCodeNotifications()
        End Try

        Me.raisePropertyChangedEvent("VolumeFlowConstant")
      End If
    End Set
  End Property
End Class
