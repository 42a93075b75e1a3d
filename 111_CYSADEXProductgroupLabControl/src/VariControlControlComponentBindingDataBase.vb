' Holds the selection state behind a volume flow controller picker and keeps it in step with an
' order code. There are six cascading option slots. Each slot's list comes from a decision
' machine, given the option chosen in the slot before it. The chosen options, plus a contamination
' flag from the air quality and optionally the size presentation, produce a list of candidate
' controllers. The controller that is picked is written back to the control component, signal and
' resilience parts of the order code. Order code changes made elsewhere come back through
' AdjustOrdercodeChanges and realign the controller or the slots. _iAmTheOrdercodeChanger lets
' this class ignore the echo of its own writes.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.LabControl.Data

Friend MustInherit Class VariControlControlComponentBindingDataBase
    Inherits CommonBindingDataBase
    Implements IVariControlControlComponentBindingData

    ''' <summary>
    ''' Compares a slot option against the order code's current value; the two MustOverride
    ''' comparers below are passed through it to ChangeOptionAffectedByOrdercode.
    ''' </summary>
    Private Delegate Function OptionCompareDelegate(ByVal opt As VariControlOption) As Boolean
    ''' <summary>
    ''' Built once from the order code's series and then queried for slot lists, default options and
    ''' controller lists.
    ''' </summary>
    Protected _decisionMachine As VariControlDecisionMachine
    Protected _airQualities As List(Of VariControlAirQuality) = New List(Of VariControlAirQuality)
    Protected _controllers As List(Of VariControlController) = New List(Of VariControlController)
    ''' <summary>
    ''' The six arrays below are indexed in parallel by slot 0 to 5; VB's (5) bound gives six
    ''' elements each.
    ''' </summary>
    Protected _options(5) As List(Of VariControlOption)
    Protected _optionTitle(5) As String
    Protected _optionVisible(5) As Boolean
    Protected _currentOption(5) As VariControlOption
    Protected _currentController As VariControlController
    ''' <summary>
    ''' Set when writeCurrentControllerToOrdercode actually changes an order code part, so the next
    ''' AdjustOrdercodeChanges skips reacting to that change; AdjustOrdercodeChanges always clears
    ''' it again.
    ''' </summary>
    Protected _iAmTheOrdercodeChanger As Boolean = False

    ''' <summary>
    ''' Slots start empty and hidden; recalculate(-1, Nothing, True) then fills all six and, as a
    ''' new binding, aligns the selection to the existing order code (AdjustOrdercodeChanges)
    ''' instead of overwriting it.
    ''' </summary>
    Public Sub New(ByVal model As LabControlData)
        MyBase.New(model)
        _decisionMachine = New VariControlDecisionMachine(_ordercode.Serie)
        For i As Integer = 0 To 5
            _options(i) = New List(Of VariControlOption)
            _currentOption(i) = Nothing
            _optionTitle(i) = Nothing
            _optionVisible(i) = False
        Next
        recalculate(-1, Nothing, True)
    End Sub

    ''' <summary>
    ''' Subclasses supply the order code options and the comparisons between a slot option and the
    ''' order code; a Nothing ControlComponentOption turns off all order code syncing below.
    ''' </summary>
    Protected MustOverride ReadOnly Property AirQualitySignatures As List(Of ISignature)
    Protected MustOverride Property CurrentAirQualitySignature As ISignature
    Protected MustOverride ReadOnly Property TorqueRelevant As Boolean
    Protected MustOverride ReadOnly Property SizeOption As IOrderCodeOption
    Protected MustOverride ReadOnly Property ControlComponentOption As IOrderCodeOption
    Protected MustOverride ReadOnly Property SignalOption As IOrderCodeOption
    Protected MustOverride ReadOnly Property ResilienceOption As IOrderCodeOption
    Protected MustOverride Function signalVoltageEquals(ByVal opt As VariControlOption) As Boolean
    Protected MustOverride Function resilienceEquals(ByVal opt As VariControlOption) As Boolean

    ''' <summary>
    ''' Built lazily on first read and cached; if there are no signatures the list stays empty and
    ''' is rebuilt on every read.
    ''' </summary>
    Public ReadOnly Property AirQualities As List(Of VariControlAirQuality) Implements IVariControlControlComponentBindingData.AirQualities
        Get
            If _airQualities.Count = 0 Then
                Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
                For Each aqSig As ISignature In AirQualitySignatures
                    ' Each description is expected in the form name|code; both parts are
                    ' translated, so "A|B" gives the display text "A' (B')" where A' and B' are
                    ' the translations.
                    Dim splitted() As String = aqSig.Description.Split("|"c)
                    Dim name As String = translator.Translate(splitted(0))
                    Dim aqCode As String = translator.Translate(splitted(1))
                    _airQualities.Add(New VariControlAirQuality(aqSig.SignaturKey, name & " (" & aqCode & ")", name, aqCode, aqSig.Presentation))
                Next
            End If
            Return _airQualities
        End Get
    End Property
    Public Property CurrentAirQuality As VariControlAirQuality Implements IVariControlControlComponentBindingData.CurrentAirQuality
        Get
            ' Maps the signature currently set in the order code to the cached air quality with
            ' the same key; no signature or no key match gives Nothing.
            If CurrentAirQualitySignature IsNot Nothing Then
                Dim key As String = CurrentAirQualitySignature.SignaturKey
                For Each aq As VariControlAirQuality In AirQualities
                    If aq.Key.Equals(key) Then Return aq
                Next
            End If
            Return Nothing
        End Get
        Set(value As VariControlAirQuality)
            ' Nothing is ignored, and so is a value whose key equals the current signature, so
            ' rebinding the same value triggers no recalculation or event.
            If value IsNot Nothing AndAlso (CurrentAirQualitySignature Is Nothing OrElse Not value.Key.Equals(CurrentAirQualitySignature.SignaturKey)) Then
                SuspendRoutingOfOrderCodeNotifications()
                For Each aqSig As ISignature In AirQualitySignatures
                    If aqSig.SignaturKey.Equals(value.Key) Then
                        CurrentAirQualitySignature = aqSig
                        Exit For
                    End If
                Next
                ' Index 6 is past every slot, so no option list is repopulated; only the
                ' controller list is rebuilt, because the contamination flag may have changed.
                recalculate(6)
                ResumeRoutingOfOrderCodeNotifications()
                RaisePropertyChangedEvent("CurrentAirQuality")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Options1..6, CurrentOption1..6, OptionNTitle and OptionNVisible each expose slot N-1 of the
    ''' parallel arrays; the setters go through setCurrentOption.
    ''' </summary>
    Public ReadOnly Property Options1 As List(Of VariControlOption) Implements IVariControlControlComponentBindingData.Options1
        Get
            Return _options(0)
        End Get
    End Property
    Public Property CurrentOption1 As VariControlOption Implements IVariControlControlComponentBindingData.CurrentOption1
        Get
            Return _currentOption(0)
        End Get
        Set(ByVal value As VariControlOption)
            setCurrentOption(0, value)
        End Set
    End Property
    Public ReadOnly Property Options2 As List(Of VariControlOption) Implements IVariControlControlComponentBindingData.Options2
        Get
            Return _options(1)
        End Get
    End Property
    Public Property CurrentOption2 As VariControlOption Implements IVariControlControlComponentBindingData.CurrentOption2
        Get
            Return _currentOption(1)
        End Get
        Set(ByVal value As VariControlOption)
            setCurrentOption(1, value)
        End Set
    End Property
    Public ReadOnly Property Options3 As List(Of VariControlOption) Implements IVariControlControlComponentBindingData.Options3
        Get
            Return _options(2)
        End Get
    End Property
    Public Property CurrentOption3 As VariControlOption Implements IVariControlControlComponentBindingData.CurrentOption3
        Get
            Return _currentOption(2)
        End Get
        Set(ByVal value As VariControlOption)
            setCurrentOption(2, value)
        End Set
    End Property
    Public ReadOnly Property Options4 As List(Of VariControlOption) Implements IVariControlControlComponentBindingData.Options4
        Get
            Return _options(3)
        End Get
    End Property
    Public Property CurrentOption4 As VariControlOption Implements IVariControlControlComponentBindingData.CurrentOption4
        Get
            Return _currentOption(3)
        End Get
        Set(ByVal value As VariControlOption)
            setCurrentOption(3, value)
        End Set
    End Property
    Public ReadOnly Property Options5 As List(Of VariControlOption) Implements IVariControlControlComponentBindingData.Options5
        Get
            Return _options(4)
        End Get
    End Property
    Public Property CurrentOption5 As VariControlOption Implements IVariControlControlComponentBindingData.CurrentOption5
        Get
            Return _currentOption(4)
        End Get
        Set(ByVal value As VariControlOption)
            setCurrentOption(4, value)
        End Set
    End Property
    Public ReadOnly Property Options6 As List(Of VariControlOption) Implements IVariControlControlComponentBindingData.Options6
        Get
            Return _options(5)
        End Get
    End Property
    Public Property CurrentOption6 As VariControlOption Implements IVariControlControlComponentBindingData.CurrentOption6
        Get
            Return _currentOption(5)
        End Get
        Set(ByVal value As VariControlOption)
            setCurrentOption(5, value)
        End Set
    End Property
    Public ReadOnly Property Controllers As List(Of VariControlController) Implements IVariControlControlComponentBindingData.Controllers
        Get
            Return _controllers
        End Get
    End Property
    Public Property CurrentController As VariControlController Implements IVariControlControlComponentBindingData.CurrentController
        Get
            Return _currentController
        End Get
        Set(ByVal value As VariControlController)
            ' Only a controller with a different key is applied, and it is written straight to the
            ' order code with no recalculation of the slots or the controller list.
            If _currentController Is Nothing OrElse Not value.Key.Equals(_currentController.Key) Then
                SuspendRoutingOfOrderCodeNotifications()
                _currentController = value
                writeCurrentControllerToOrdercode()
                ResumeRoutingOfOrderCodeNotifications()
                RaisePropertyChangedEvent("CurrentController")
            End If
        End Set
    End Property
    Public ReadOnly Property Option1Title As String Implements IVariControlControlComponentBindingData.Option1Title
        Get
            Return _optionTitle(0)
        End Get
    End Property
    Public ReadOnly Property Option2Title As String Implements IVariControlControlComponentBindingData.Option2Title
        Get
            Return _optionTitle(1)
        End Get
    End Property
    Public ReadOnly Property Option3Title As String Implements IVariControlControlComponentBindingData.Option3Title
        Get
            Return _optionTitle(2)
        End Get
    End Property
    Public ReadOnly Property Option4Title As String Implements IVariControlControlComponentBindingData.Option4Title
        Get
            Return _optionTitle(3)
        End Get
    End Property
    Public ReadOnly Property Option5Title As String Implements IVariControlControlComponentBindingData.Option5Title
        Get
            Return _optionTitle(4)
        End Get
    End Property
    Public ReadOnly Property Option6Title As String Implements IVariControlControlComponentBindingData.Option6Title
        Get
            Return _optionTitle(5)
        End Get
    End Property
    Public ReadOnly Property Option1Visible As Boolean Implements IVariControlControlComponentBindingData.Option1Visible
        Get
            Return _optionVisible(0)
        End Get
    End Property
    Public ReadOnly Property Option2Visible As Boolean Implements IVariControlControlComponentBindingData.Option2Visible
        Get
            Return _optionVisible(1)
        End Get
    End Property
    Public ReadOnly Property Option3Visible As Boolean Implements IVariControlControlComponentBindingData.Option3Visible
        Get
            Return _optionVisible(2)
        End Get
    End Property
    Public ReadOnly Property Option4Visible As Boolean Implements IVariControlControlComponentBindingData.Option4Visible
        Get
            Return _optionVisible(3)
        End Get
    End Property
    Public ReadOnly Property Option5Visible As Boolean Implements IVariControlControlComponentBindingData.Option5Visible
        Get
            Return _optionVisible(4)
        End Get
    End Property
    Public ReadOnly Property Option6Visible As Boolean Implements IVariControlControlComponentBindingData.Option6Visible
        Get
            Return _optionVisible(5)
        End Get
    End Property
    ''' <summary>
    ''' Reported to the base class as the property name "CurrentAirQuality".
    ''' </summary>
    Protected Overrides ReadOnly Property ExistingPropertyName As String
        Get
            Return "CurrentAirQuality"
        End Get
    End Property
    ''' <summary>
    ''' Called after order code changes, and once from the constructor through recalculate with
    ''' isNewBinding set.
    ''' </summary>
    Protected Overrides Sub AdjustOrdercodeChanges()

        If Not _iAmTheOrdercodeChanger AndAlso ControlComponentOption IsNot Nothing Then
            ' A controller whose control component no longer matches the order code forces a full
            ' rebuild of all slots. Otherwise only the Control, Resilience and Damper slots are
            ' realigned, and each changed slot rebuilds just the slots after it.
            If _currentController.ControlComponent Is Nothing OrElse Not _currentController.ControlComponent.Equals(ControlComponentOption.CurrentSignature.SignaturKey) Then
                recalculate()
            Else
                If ChangeOptionAffectedByOrdercode("Control", AddressOf signalVoltageEquals) Then recalculate(findOptionIndexByLabel("Control"))
                If ChangeOptionAffectedByOrdercode("Resilience", AddressOf resilienceEquals) Then recalculate(findOptionIndexByLabel("Resilience"))
                ' The Damper slot is matched with the same comparer as Resilience.
                If ChangeOptionAffectedByOrdercode("Damper", AddressOf resilienceEquals) Then recalculate(findOptionIndexByLabel("Damper"))
            End If
        End If
        _iAmTheOrdercodeChanger = False
    End Sub
    ''' <summary>
    ''' changedOptionIndex is the last slot whose value is kept; every slot after it is repopulated
    ''' (-1 repopulates all, 6 none). previousValue allows a rollback when the new selection yields
    ''' no controller.
    ''' </summary>
    Private Sub recalculate(Optional ByVal changedOptionIndex As Integer = -1, Optional ByVal previousValue As VariControlOption = Nothing, Optional ByVal isNewBinding As Boolean = False)
        UpdateListsTitlesAndVisibilities(changedOptionIndex)

        Dim airQuality As VariControlAirQuality = CurrentAirQuality
        Dim contaminated As Boolean = airQuality IsNot Nothing AndAlso airQuality.isContaminated
        Dim controllers As List(Of VariControlController)
        If TorqueRelevant Then
            ' The size presentation narrows the controller list only when the subclass reports
            ' torque as relevant.
            controllers = _decisionMachine.getControllerList(contaminated, getSelectionSequence, SizeOption.CurrentPresentation)
        Else
            controllers = _decisionMachine.getControllerList(contaminated, getSelectionSequence, Nothing)
        End If
        ' With no match the user is told, and the changed slot is restored to its previous value
        ' with its downstream slots rebuilt again. The controller list and current controller are
        ' left as they were.
        If controllers.Count = 0 Then
            MsgBox(CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("For these input values are no volume flow controller found!"))
            If changedOptionIndex > -1 AndAlso previousValue IsNot Nothing Then
                _currentOption(changedOptionIndex) = previousValue
                UpdateListsTitlesAndVisibilities(changedOptionIndex)
                RaisePropertyChangedEvent("CurrentOption" & CStr(changedOptionIndex + 1))
            End If
        Else
            ' The list is refilled in place, so bindings that hold the Controllers reference see
            ' the new contents.
            _controllers.Clear()
            _controllers.AddRange(controllers)
            _currentController = Nothing
            If ControlComponentOption IsNot Nothing Then
                For Each controller As VariControlController In _controllers
                    ' Prefer the controller whose component equals the order code's component; a
                    ' blank component stands for the order code value "None", the reverse of the
                    ' mapping used when writing.
                    If String.Compare(controller.ControlComponent, ControlComponentOption.CurrentSignature.SignaturKey) = 0 OrElse (String.IsNullOrEmpty(controller.ControlComponent.Trim) AndAlso String.Compare("None", ControlComponentOption.CurrentSignature.SignaturKey) = 0) Then
                        _currentController = controller
                        Exit For
                    End If
                Next
            End If
            ' Falls back to the first candidate; this branch runs only when the list is non-empty.
            If _currentController Is Nothing Then _currentController = _controllers(0)
            ' A new binding adopts the order code; later recalculations push the chosen controller
            ' into it.
            If isNewBinding Then
                AdjustOrdercodeChanges()
            Else
                writeCurrentControllerToOrdercode()
            End If
            RaisePropertyChangedEvent("CurrentController")
        End If
    End Sub
    ''' <summary>
    ''' Example: changedOptionIndex 2 repopulates slots 3, 4 and 5 in order, so each slot sees the
    ''' fresh selection of the one before it.
    ''' </summary>
    Private Sub UpdateListsTitlesAndVisibilities(ByVal changedOptionIndex As Integer)
        For i As Integer = 0 To 5
            If changedOptionIndex < i Then populateOptions(i)
        Next
    End Sub
    ''' <summary>
    ''' Each part is set only when it differs from the order code, and only then is the changer flag
    ''' raised.
    ''' </summary>
    Private Sub writeCurrentControllerToOrdercode()
        If ControlComponentOption IsNot Nothing Then
            ' A blank component is written as "None".
            Dim controllerPart As String = If(String.IsNullOrEmpty(_currentController.ControlComponent.Trim), "None", _currentController.ControlComponent)
            If Not controllerPart.Equals(ControlComponentOption.CurrentSignature.SignaturKey) Then
                ControlComponentOption.SetCurrent(controllerPart)
                _iAmTheOrdercodeChanger = True
            End If
            If _currentController.SignalOption IsNot Nothing AndAlso SignalOption IsNot Nothing AndAlso SignalOption.CurrentPresentation IsNot "" Then
                ' Keeps the first character of the current signal presentation and replaces the
                ' rest with the first character of the controller's SignalVoltage. For example,
                ' presentation "X1" with voltage "2..." becomes "X2".
                Dim signalPart As String = CStr(SignalOption.CurrentPresentation(0)) & CStr(_currentController.SignalVoltage(0))
                If Not signalPart.Equals(SignalOption.CurrentPresentation) Then
                    SignalOption.SetCurrent(signalPart)
                    _iAmTheOrdercodeChanger = True
                End If
            End If
            ' The resilience part is written only for controllers with a spring return, taken from
            ' the Resilience slot or, failing that, the Damper slot. NO maps to OPEN, NZ or NC to
            ' CLOSED, and any other code leaves the order code unchanged.
            If _currentController.HasSpringReturn Then
                Dim resiliencePart As String = Nothing
                Dim option1 As VariControlOption = findCurrentOptionByLabel("Resilience")
                If option1 Is Nothing Then option1 = findCurrentOptionByLabel("Damper")
                If option1 IsNot Nothing Then
                    Select Case option1.Code
                        Case "NO" : resiliencePart = "OPEN"
                        Case "NZ", "NC" : resiliencePart = "CLOSED"
                    End Select
                End If
                If resiliencePart IsNot Nothing AndAlso Not resiliencePart.Equals(ResilienceOption.CurrentSignature.SignaturKey) Then
                    ResilienceOption.SetCurrent(resiliencePart)
                    _iAmTheOrdercodeChanger = True
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Finds the slot carrying the label. If its current option disagrees with the order code, it
    ''' selects an option from that slot's list that agrees; the scan does not stop, so the last
    ''' agreeing option wins. Returns True only if a replacement was made.
    ''' </summary>
    Private Function ChangeOptionAffectedByOrdercode(ByVal label As String, ByVal optionEquals As OptionCompareDelegate) As Boolean
        Dim changed As Boolean = False
        Dim index As Integer = findOptionIndexByLabel(label)
        If index > -1 AndAlso Not optionEquals.Invoke(_currentOption(index)) Then
            For Each opt As VariControlOption In _options(index)
                If optionEquals.Invoke(opt) Then
                    _currentOption(index) = opt
                    changed = True
                End If
            Next
        End If
        Return changed
    End Function
    Private Function findCurrentOptionByLabel(ByVal label As String) As VariControlOption
        Dim index As Integer = findOptionIndexByLabel(label)
        If index > -1 Then
            Return _currentOption(index)
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Walks the decision machine from slot 0, feeding each slot the current option of the one
    ''' before it, because a slot's label depends on earlier choices. It stops at the first slot
    ''' with no list and returns -1 if the label is not found.
    ''' </summary>
    Private Function findOptionIndexByLabel(ByVal label As String) As Integer
        For i As Integer = 0 To 5
            Dim previous As VariControlOption = If(i = 0, Nothing, _currentOption(i - 1))
            Dim list As VariControlOptionList = _decisionMachine.getOptionList(i, previous)
            If list Is Nothing Then Exit For
            If list.Label.Equals(label) Then Return i
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Rebuilds one slot. A slot is filled only if it is slot 0 or the slot before it is visible,
    ''' so a hidden slot hides every slot after it.
    ''' </summary>
    Private Sub populateOptions(ByVal optionIndex As Integer)
        _options(optionIndex).Clear()
        Dim prevSel As String = Nothing
        ' Remembers the old selection text, when the old option had a key, so an equivalent option
        ' can be reselected after the list is rebuilt.
        If _currentOption(optionIndex) IsNot Nothing AndAlso _currentOption(optionIndex).Key IsNot Nothing Then prevSel = _currentOption(optionIndex).Selection
        _currentOption(optionIndex) = Nothing
        If optionIndex = 0 OrElse _optionVisible(optionIndex - 1) Then
            Dim previous As VariControlOption = If(optionIndex = 0, Nothing, _currentOption(optionIndex - 1))
            Dim list As VariControlOptionList = _decisionMachine.getOptionList(optionIndex, previous)
            If list Is Nothing Then
                _optionTitle(optionIndex) = Nothing
                _optionVisible(optionIndex) = False
            Else
                Dim preferedOption As VariControlOption = Nothing
                ' The decision machine's default for the current control component takes priority
                ' when it appears in the new list.
                If ControlComponentOption IsNot Nothing Then preferedOption = _decisionMachine.getDefaultOption(ControlComponentOption.CurrentSignature.SignaturKey, optionIndex)
                _optionTitle(optionIndex) = list.Label
                _optionVisible(optionIndex) = list.Visible
                For Each opt As VariControlOption In list.Options
                    _options(optionIndex).Add(opt)
                    ' In the last slot, once the preferred option has been picked, it is realigned
                    ' with the order code's resilience value.
                    If optionIndex = 5 AndAlso _currentOption(optionIndex) IsNot Nothing Then
                        ChangeOptionAffectedByOrdercode("Resilience", AddressOf resilienceEquals)
                    End If
                    If preferedOption IsNot Nothing AndAlso opt.Equals(preferedOption) Then
                        _currentOption(optionIndex) = opt
                    End If
                Next
                ' Without a preferred match, the option with the remembered selection text is
                ' chosen, else the first option; an empty list leaves the slot with no current
                ' option.
                If _currentOption(optionIndex) Is Nothing AndAlso _options(optionIndex).Count > 0 Then
                    _currentOption(optionIndex) = _options(optionIndex).Where(Function(x) x.Selection = prevSel).FirstOrDefault
                    If _currentOption(optionIndex) Is Nothing Then _currentOption(optionIndex) = _options(optionIndex)(0)
                End If
            End If
        Else
            _optionTitle(optionIndex) = Nothing
            _optionVisible(optionIndex) = False
        End If
    End Sub
    ''' <summary>
    ''' Hidden slots and unchanged values are ignored. Order code notifications are suspended while
    ''' the downstream slots and the controller are recomputed, so the writes made here are not
    ''' routed back mid-update.
    ''' </summary>
    Private Sub setCurrentOption(ByVal optionIndex As Integer, ByVal value As VariControlOption)
        If _optionVisible(optionIndex) AndAlso Not value.Equals(_currentOption(optionIndex)) Then
            SuspendRoutingOfOrderCodeNotifications()
            Dim previousValue As VariControlOption = _currentOption(optionIndex)
            _currentOption(optionIndex) = value
            recalculate(optionIndex, previousValue)
            ResumeRoutingOfOrderCodeNotifications()
            RaisePropertyChangedEvent("CurrentOption" & CStr(optionIndex + 1))
        End If
    End Sub
    ''' <summary>
    ''' Returns the six slot keys for the controller lookup, cut off after the first option whose
    ''' Successor is False. For example, if slot 1's option has no successor, the result is {key0,
    ''' key1, Nothing, Nothing, Nothing, Nothing}. Empty slots give Nothing but do not end the
    ''' sequence.
    ''' </summary>
    Private Function getSelectionSequence() As String()
        Dim sel(5) As String
        For i As Integer = 0 To 5
            If _currentOption(i) IsNot Nothing Then
                sel(i) = _currentOption(i).Key
            Else
                sel(i) = Nothing
            End If
            If _currentOption(i) IsNot Nothing AndAlso Not _currentOption(i).Successor Then Exit For
        Next
        Return sel
    End Function
End Class
