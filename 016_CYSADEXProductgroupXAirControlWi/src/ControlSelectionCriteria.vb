' Provides a DevExpress user control with seven lookup editors whose choices are written into an
' order-code model held by a ControlSelectionCriteriaBindingData instance. Each lookup's EditValue
' is two-way bound to a key property of that object. When a value changes, its handler copies the
' value into the matching part and option of CurrentOrderCode, reloads the lookup lists, and calls
' AdaptEditValuesIfNecessary to pick replacement values. User-made changes are reported through
' ZoneDataChanged, and the SupressEvent flag holds back events for changes made by code. Clicking
' a controller lookup highlights it, records it on the binding data and raises
' ZoneControllerSelected.
Imports System.ComponentModel
Imports System.Linq
Imports System.Runtime.Serialization
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Service
Imports CYSADEX.Presentation.Product

Public Class ControlSelectionCriteria
    Inherits XtraUserControl
    Implements IControlSelectionCriteriaControl

    Private _IsDisposed As Boolean = False

    ''' <summary>
    ''' Raised by the EditValueChanged handlers when EditValueChanged confirms a real user change,
    ''' by AdaptEditValuesIfNecessary when it picks the only non-"none" choice, and by the undo
    ''' button after the model is rebuilt.
    ''' </summary>
    Public Event ZoneDataChanged As ZoneDataChangedEventHandler
    ''' <summary>
    ''' Raised only from the mouse-click handler shared by the four air-flow controller lookups,
    ''' after the clicked lookup has been stored on the binding data.
    ''' </summary>
    Public Event ZoneControllerSelected As ZoneControllerSelectedEventHandler
    Private _LastSelectedLookUpEdit As LookUpEdit = Nothing

    ''' <summary>
    ''' Writes the first air terminal unit choice into part "01", option "01" of the order code. It
    ''' then reloads the other lookups and auto-adapts them before deciding whether to report the
    ''' change. ZoneDataChanged is therefore raised after the lists are refreshed.
    ''' </summary>
    Private Sub cmbAirFlowController1_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles cmbAirFlowController1.EditValueChanged

        ' Rebinding or clearing can pass through Nothing; returning here keeps
        ' SetDataSourceCurrentOrderCode from calling ToString on a null value.
        If cmbAirFlowController1.EditValue Is Nothing Then Return
        Dim resultValue As String = SetDataSourceCurrentOrderCode(sender, "01", "01")

        ' Once a real choice is made, the option's "none" signature is set to Shown, so the entry
        ' stays in the model as a state the user can return to.
        If (resultValue <> "none") Then
            CType(
                _dataSource.CurrentOrderCode.GetPart("01").GetOption("01").GetSignature("none"),
                Model.OC.Signature).SetState(Enumeration.AccessStateSignature.Shown)
        End If

        ' The order code has just changed, so each lookup's list is taken from the binding data
        ' again. That way the lists and the following AdaptEditValuesIfNecessary both work from
        ' the updated model.
        cmbSegmentAirFlowController.Properties.DataSource = _dataSource.SegmentAirFlowControlDevices
        cmbAirFlowController2.Properties.DataSource = _dataSource.AirFlowControlDevices2
        cmbAirFlowController3.Properties.DataSource = _dataSource.AirFlowControlDevices3
        cmbAttachement.Properties.DataSource = _dataSource.Attachements
        cmbControl.Properties.DataSource = _dataSource.ControlComponents
        cmbZoneModules.Properties.DataSource = _dataSource.ZoneModules
        ' AdaptEditValuesIfNecessary may itself raise ZoneDataChanged and set SupressEvent to
        ' True. In that case the check below is skipped, so the same edit does not produce a
        ' second event.
        AdaptEditValuesIfNecessary()

        'Suppress event after programmatically change the EditValue
        If (SupressEvent = False) AndAlso (EditValueChanged(sender, resultValue)) Then
            ' The highlight moves to this lookup only when the change is reported; otherwise the
            ' colours stay as they were.
            ResetLookupEditBackcolor(sender)
            RaiseEvent ZoneDataChanged(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Paints all seven lookups white and then the sender AliceBlue, so at most one lookup is
    ''' highlighted at a time. The sender must be a LookUpEdit, otherwise CType throws.
    ''' </summary>
    Private Sub ResetLookupEditBackcolor(ByVal sender As System.Object)
        cmbAirFlowController1.BackColor = Color.White
        cmbAirFlowController2.BackColor = Color.White
        cmbAirFlowController3.BackColor = Color.White
        cmbSegmentAirFlowController.BackColor = Color.White
        cmbControl.BackColor = Color.White
        cmbAttachement.BackColor = Color.White
        cmbZoneModules.BackColor = Color.White
        CType(sender, LookUpEdit).BackColor = Color.AliceBlue
    End Sub

    ''' <summary>
    ''' Handles the attachment lookup, which maps to part "02", option "01". It follows the same
    ''' order as the first controller handler, except that the highlight moves to the sender on
    ''' every change, whether or not an event is raised.
    ''' </summary>
    Private Sub cmbAttachement_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbAttachement.EditValueChanged


        If cmbAttachement.EditValue Is Nothing Then Return
        Dim resultValue As String = SetDataSourceCurrentOrderCode(sender, "02", "01")

        If (resultValue <> "none") Then
            CType(
                _dataSource.CurrentOrderCode.GetPart("02").GetOption("01").GetSignature("none"),
                Model.OC.Signature).SetState(Enumeration.AccessStateSignature.Shown)
        End If

        ' The attachment list is reassigned here as well, so the lookup that just changed also
        ' receives the refreshed list.
        cmbAirFlowController1.Properties.DataSource = _dataSource.AirFlowControlDevices1
        cmbSegmentAirFlowController.Properties.DataSource = _dataSource.SegmentAirFlowControlDevices
        cmbAirFlowController2.Properties.DataSource = _dataSource.AirFlowControlDevices2
        cmbAirFlowController3.Properties.DataSource = _dataSource.AirFlowControlDevices3
        cmbAttachement.Properties.DataSource = _dataSource.Attachements
        cmbControl.Properties.DataSource = _dataSource.ControlComponents
        cmbZoneModules.Properties.DataSource = _dataSource.ZoneModules
        AdaptEditValuesIfNecessary()
        ResetLookupEditBackcolor(sender)
        If (SupressEvent = False) AndAlso (EditValueChanged(sender, resultValue)) Then
            RaiseEvent ZoneDataChanged(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Handles the segment controller (part "01", option "02"). Unlike the other controller
    ''' handlers, it reports the change before the "none" signature is updated, the lists are
    ''' refreshed and values are adapted. Subscribers therefore see the model before any
    ''' auto-selection.
    ''' </summary>
    Private Sub cmbSegmentAirFlowController_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbSegmentAirFlowController.EditValueChanged

        If cmbSegmentAirFlowController.EditValue Is Nothing Then Return
        Dim resultValue As String = SetDataSourceCurrentOrderCode(sender, "01", "02")

        If (SupressEvent = False) AndAlso (EditValueChanged(sender, resultValue)) Then
            ResetLookupEditBackcolor(sender)
            RaiseEvent ZoneDataChanged(sender, e)
        End If

        If (resultValue <> "none") Then
            CType(
                _dataSource.CurrentOrderCode.GetPart("01").GetOption("02").GetSignature("none"),
                Model.OC.Signature).SetState(Enumeration.AccessStateSignature.Shown)
        End If

        cmbAirFlowController1.Properties.DataSource = _dataSource.AirFlowControlDevices1
        cmbSegmentAirFlowController.Properties.DataSource = _dataSource.SegmentAirFlowControlDevices
        cmbAirFlowController2.Properties.DataSource = _dataSource.AirFlowControlDevices2
        cmbAirFlowController3.Properties.DataSource = _dataSource.AirFlowControlDevices3
        cmbAttachement.Properties.DataSource = _dataSource.Attachements
        cmbControl.Properties.DataSource = _dataSource.ControlComponents
        cmbZoneModules.Properties.DataSource = _dataSource.ZoneModules
        AdaptEditValuesIfNecessary()

    End Sub

    ''' <summary>
    ''' Handles the second air terminal unit (part "01", option "03"). The change is reported after
    ''' the lists are refreshed and adapted, and the lookup highlight is left unchanged.
    ''' </summary>
    Private Sub cmbAirFlowController2_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbAirFlowController2.EditValueChanged
        If cmbAirFlowController2.EditValue Is Nothing Then Return

        Dim resultValue As String = SetDataSourceCurrentOrderCode(sender, "01", "03")

        If (resultValue <> "none") Then
            CType(
                _dataSource.CurrentOrderCode.GetPart("01").GetOption("03").GetSignature("none"),
                Model.OC.Signature).SetState(Enumeration.AccessStateSignature.Shown)
        End If

        cmbAirFlowController1.Properties.DataSource = _dataSource.AirFlowControlDevices1
        cmbSegmentAirFlowController.Properties.DataSource = _dataSource.SegmentAirFlowControlDevices
        cmbAirFlowController2.Properties.DataSource = _dataSource.AirFlowControlDevices2
        cmbAirFlowController3.Properties.DataSource = _dataSource.AirFlowControlDevices3
        cmbAttachement.Properties.DataSource = _dataSource.Attachements
        cmbControl.Properties.DataSource = _dataSource.ControlComponents
        cmbZoneModules.Properties.DataSource = _dataSource.ZoneModules
        AdaptEditValuesIfNecessary()
        'Suppress event after programmatically change the EditValue
        If (SupressEvent = False) AndAlso (EditValueChanged(sender, resultValue)) Then
            RaiseEvent ZoneDataChanged(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Handles the third air terminal unit (part "01", option "04"). It uses the same order as the
    ''' first controller handler and highlights the sender only when ZoneDataChanged is raised.
    ''' </summary>
    Private Sub cmbAirFlowController3_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbAirFlowController3.EditValueChanged
        If cmbAirFlowController3.EditValue Is Nothing Then Return
        Dim resultValue As String = SetDataSourceCurrentOrderCode(sender, "01", "04")
        If (resultValue <> "none") Then
            CType(
                _dataSource.CurrentOrderCode.GetPart("01").GetOption("04").GetSignature("none"),
                Model.OC.Signature).SetState(Enumeration.AccessStateSignature.Shown)

        End If
        cmbAirFlowController1.Properties.DataSource = _dataSource.AirFlowControlDevices1
        cmbSegmentAirFlowController.Properties.DataSource = _dataSource.SegmentAirFlowControlDevices
        cmbAirFlowController2.Properties.DataSource = _dataSource.AirFlowControlDevices2
        cmbAirFlowController3.Properties.DataSource = _dataSource.AirFlowControlDevices3
        cmbAttachement.Properties.DataSource = _dataSource.Attachements
        cmbControl.Properties.DataSource = _dataSource.ControlComponents
        cmbZoneModules.Properties.DataSource = _dataSource.ZoneModules
        AdaptEditValuesIfNecessary()
        'Suppress event after programmatically change the EditValue
        If (SupressEvent = False) AndAlso (EditValueChanged(sender, resultValue)) Then
            ResetLookupEditBackcolor(sender)
            RaiseEvent ZoneDataChanged(sender, e)
        End If

    End Sub

    ''' <summary>
    ''' Handles the control component lookup (part "03", option "01"). The event is raised right
    ''' after the value is stored, before the lists are refreshed. The sender is highlighted at the
    ''' end on every non-null change.
    ''' </summary>
    Private Sub cmbControl_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbControl.EditValueChanged
        If cmbControl.EditValue Is Nothing Then Return
        Dim resultValue As String = SetDataSourceCurrentOrderCode(sender, "03", "01")

        If (SupressEvent = False) AndAlso (EditValueChanged(sender, resultValue)) Then
            RaiseEvent ZoneDataChanged(sender, e)
        End If

        If (resultValue <> "none") Then
            CType(
                _dataSource.CurrentOrderCode.GetPart("03").GetOption("01").GetSignature("none"),
                Model.OC.Signature).SetState(Enumeration.AccessStateSignature.Shown)
        End If

        cmbAirFlowController1.Properties.DataSource = _dataSource.AirFlowControlDevices1
        cmbSegmentAirFlowController.Properties.DataSource = _dataSource.SegmentAirFlowControlDevices
        cmbAirFlowController2.Properties.DataSource = _dataSource.AirFlowControlDevices2
        cmbAirFlowController3.Properties.DataSource = _dataSource.AirFlowControlDevices3
        cmbAttachement.Properties.DataSource = _dataSource.Attachements
        cmbControl.Properties.DataSource = _dataSource.ControlComponents
        cmbZoneModules.Properties.DataSource = _dataSource.ZoneModules
        AdaptEditValuesIfNecessary()
        ResetLookupEditBackcolor(sender)
    End Sub

    ''' <summary>
    ''' Handles the zone module lookup (part "04", option "01") in the same order as the control
    ''' handler: store the value, report it, refresh the lists, adapt the values, then highlight.
    ''' </summary>
    Private Sub cmbZoneModules_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbZoneModules.EditValueChanged

        If cmbZoneModules.EditValue Is Nothing Then Return
        Dim resultValue As String = SetDataSourceCurrentOrderCode(sender, "04", "01")

        If (SupressEvent = False) AndAlso (EditValueChanged(sender, resultValue)) Then
            RaiseEvent ZoneDataChanged(sender, e)
        End If

        If (resultValue <> "none") Then
            CType(
                _dataSource.CurrentOrderCode.GetPart("04").GetOption("01").GetSignature("none"),
                Model.OC.Signature).SetState(Enumeration.AccessStateSignature.Shown)
        End If

        cmbAirFlowController1.Properties.DataSource = _dataSource.AirFlowControlDevices1
        cmbSegmentAirFlowController.Properties.DataSource = _dataSource.SegmentAirFlowControlDevices
        cmbAirFlowController2.Properties.DataSource = _dataSource.AirFlowControlDevices2
        cmbAirFlowController3.Properties.DataSource = _dataSource.AirFlowControlDevices3
        cmbAttachement.Properties.DataSource = _dataSource.Attachements
        cmbControl.Properties.DataSource = _dataSource.ControlComponents
        cmbZoneModules.Properties.DataSource = _dataSource.ZoneModules
        AdaptEditValuesIfNecessary()
        ResetLookupEditBackcolor(sender)

    End Sub

    ''' <summary>
    ''' Copies the sender's current EditValue into the given part and option of CurrentOrderCode and
    ''' returns the string it stored. Callers compare that string against "none" and pass it to
    ''' EditValueChanged. The sender must be a BaseEdit with a non-null EditValue, which every
    ''' caller checks first.
    ''' </summary>
    Private Function SetDataSourceCurrentOrderCode(ByVal sender As Object, ByVal part As String,
                                                   ByVal opt As String) As String
        Dim resultValue As String = String.Empty

        ' If the lookup hands back a whole Signature object, its Presentation text is used.
        ' Otherwise the value's ToString is used, for example the bound SignaturKey.
        If TypeOf CType(sender, BaseEdit).EditValue Is Model.OC.Signature Then
            'copy current value to domain model
            resultValue = CType(CType(sender, BaseEdit).EditValue, Model.OC.Signature).Presentation

            _dataSource.CurrentOrderCode.GetPart(part).GetOption(opt).SetCurrent(resultValue)
        Else
            resultValue = CType(sender, BaseEdit).EditValue.ToString
            _dataSource.CurrentOrderCode.GetPart(part).GetOption(opt).SetCurrent(
                CType(sender, BaseEdit).EditValue.ToString)
        End If

        Return resultValue
    End Function

    ''' <summary>
    ''' Reports whether a lookup change counts as a user change. It is True only if the editor had a
    ''' previous value, the new string differs from that value's ToString, and the new value is not
    ''' "hidden". Example: old "A", new "B" gives True; old "A", new "A" gives False; old Nothing
    ''' gives False.
    ''' </summary>
    Private Function EditValueChanged(ByVal sender As Object, ByVal editValue As String) As Boolean
        Dim Result As Boolean
        ' A null OldEditValue is treated as the first binding of the lookup, so filling the
        ' control initially raises no ZoneDataChanged.
        If CType(sender, BaseEdit).OldEditValue IsNot Nothing Then
            Dim oldValue As String = CType(sender, BaseEdit).OldEditValue.ToString
            Result = ((editValue <> oldValue) AndAlso (editValue <> "hidden"))
        Else
            Result = False
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Re-checks four selections (first controller, attachment, control, zone module) after a model
    ''' change and replaces any that should be auto-picked. It writes to the bound key properties
    ''' and can raise ZoneDataChanged. It finally copies the controller layout visibilities from the
    ''' binding data.
    ''' </summary>
    Private Sub AdaptEditValuesIfNecessary()
        ' Nothing is adapted until all four of these lookups hold a value. During the initial
        ' binding, while some are still Nothing, the method changes nothing, including the layout
        ' visibility.
        If ((Me.cmbAirFlowController1.EditValue IsNot Nothing) AndAlso (Me.cmbAttachement.EditValue IsNot Nothing) AndAlso (Me.cmbControl.EditValue IsNot Nothing) AndAlso (Me.cmbZoneModules.EditValue IsNot Nothing)) Then


            ' For the first controller, a selection is replaced only if its signature is in the
            ' Shown state, and only if its list still has at least one Available entry.
            If (_dataSource.CurrentAirFlowController1.State.Equals(Enumeration.AccessStateSignature.Shown)) Then

                If (From signature As IOC.ISignature In _dataSource.AirFlowControlDevices1 _
                    Where signature.State = Enumeration.AccessStateSignature.Available _
                    Select signature).FirstOrDefault IsNot Nothing Then

                    Dim signatures As IOC.ISignatureSet
                    signatures = _dataSource.CurrentOrderCode.GetPart("01").GetOption("01").GetSignatures()
                    ' The order-code option's Available signatures are counted separately from the
                    ' lookup list to spot the case of a single real choice next to "none".
                    Dim selectables As List(Of IOC.ISignature) = (From s As IOC.ISignature In signatures Where s.State.Equals(Enumeration.AccessStateSignature.Available)).ToList
                    ' Example: Available entries ["none", "X"] give a count of 2 with "none"
                    ' first, so X's key is selected automatically and the change is reported. Any
                    ' other mix, such as ["A", "B", "C"], falls through to the first Available
                    ' entry in the lookup list.
                    If (selectables.Count = 2) AndAlso (selectables(0).Presentation.Equals("none")) Then
                        _dataSource.CurrentAirFlowController1Key = selectables(1).SignaturKey
                        ' SupressEvent is set before raising, so only the first auto-pick in one
                        ' pass reports ZoneDataChanged. The flag stays True until MyDataSource is
                        ' assigned again.
                        If (SupressEvent = False) Then
                            SupressEvent = True
                            RaiseEvent ZoneDataChanged(cmbAirFlowController1, Nothing)
                        End If
                    Else
                        ' The Available check above guarantees that FirstOrDefault finds an entry
                        ' here, so reading SignaturKey cannot hit Nothing.
                        _dataSource.CurrentAirFlowController1Key = (From sig1 As IOC.ISignature In _dataSource.AirFlowControlDevices1 Where sig1.State = Enumeration.AccessStateSignature.Available Select sig1).FirstOrDefault.SignaturKey
                    End If
                End If

            End If

            ' The attachment is also replaced when its current presentation is "none", not only
            ' when it is Shown. Its choices come from part "02", option "01".
            If ((_dataSource.CurrentAttachement.State.Equals(Enumeration.AccessStateSignature.Shown)) OrElse (_dataSource.CurrentAttachement.Presentation.Equals("none"))) Then

                If (From signature As IOC.ISignature In _dataSource.Attachements _
                    Where signature.State = Enumeration.AccessStateSignature.Available _
                    Select signature).FirstOrDefault IsNot Nothing Then

                    Dim signatures As IOC.ISignatureSet
                    signatures = _dataSource.CurrentOrderCode.GetPart("02").GetOption("01").GetSignatures()
                    Dim selectables As List(Of IOC.ISignature) = (From s As IOC.ISignature In signatures Where s.State.Equals(Enumeration.AccessStateSignature.Available)).ToList

                    If (selectables.Count = 2) AndAlso (selectables(0).Presentation.Equals("none")) Then
                        _dataSource.CurrentAttachementKey = selectables(1).SignaturKey
                        If (SupressEvent = False) Then
                            SupressEvent = True
                            RaiseEvent ZoneDataChanged(cmbAttachement, Nothing)
                        End If
                    Else
                        _dataSource.CurrentAttachementKey = (From sig1 As IOC.ISignature In _dataSource.Attachements Where sig1.State = Enumeration.AccessStateSignature.Available Select sig1).FirstOrDefault.SignaturKey
                    End If

                End If
            End If

            ' Same rule as for the attachment, applied to the control component lookup using part
            ' "03", option "01".
            If ((_dataSource.CurentControlComponent.State.Equals(Enumeration.AccessStateSignature.Shown)) OrElse (_dataSource.CurentControlComponent.Presentation.Equals("none"))) Then

                If (From signature As IOC.ISignature In _dataSource.ControlComponents _
                    Where signature.State = Enumeration.AccessStateSignature.Available _
                    Select signature).FirstOrDefault IsNot Nothing Then

                    Dim signatures As IOC.ISignatureSet
                    signatures = _dataSource.CurrentOrderCode.GetPart("03").GetOption("01").GetSignatures()
                    Dim selectables As List(Of IOC.ISignature) = (From s As IOC.ISignature In signatures Where s.State.Equals(Enumeration.AccessStateSignature.Available)).ToList
                    If (selectables.Count = 2) AndAlso (selectables(0).Presentation.Equals("none")) Then
                        _dataSource.CurentControlComponentKey = selectables(1).SignaturKey
                        If (SupressEvent = False) Then
                            SupressEvent = True
                            RaiseEvent ZoneDataChanged(cmbControl, Nothing)
                        End If
                    Else
                        _dataSource.CurentControlComponentKey = (From sig1 As IOC.ISignature In _dataSource.ControlComponents Where sig1.State = Enumeration.AccessStateSignature.Available Select sig1).FirstOrDefault.SignaturKey
                    End If

                End If
            End If


            ' Same rule again for the zone modules, using part "04", option "01".
            If ((_dataSource.CurentZoneModule.State.Equals(Enumeration.AccessStateSignature.Shown)) OrElse (_dataSource.CurentZoneModule.Presentation.Equals("none"))) Then

                If (From signature As IOC.ISignature In _dataSource.ZoneModules _
                    Where signature.State = Enumeration.AccessStateSignature.Available _
                    Select signature).FirstOrDefault IsNot Nothing Then

                    Dim signatures As IOC.ISignatureSet
                    signatures = _dataSource.CurrentOrderCode.GetPart("04").GetOption("01").GetSignatures()
                    Dim selectables As List(Of IOC.ISignature) = (From s As IOC.ISignature In signatures Where s.State.Equals(Enumeration.AccessStateSignature.Available)).ToList
                    If (selectables.Count = 2) AndAlso (selectables(0).Presentation.Equals("none")) Then
                        _dataSource.CurentZoneModuleKey = selectables(1).SignaturKey
                        If (SupressEvent = False) Then
                            SupressEvent = True
                            RaiseEvent ZoneDataChanged(cmbZoneModules, Nothing)
                        End If
                    Else
                        _dataSource.CurentZoneModuleKey = (From sig1 As IOC.ISignature In _dataSource.ZoneModules Where sig1.State = Enumeration.AccessStateSignature.Available Select sig1).FirstOrDefault.SignaturKey
                    End If

                End If
            End If

            ' Layout visibility of the four controller rows comes from the binding data after the
            ' keys above may have changed, so rows appear or disappear to match the adapted model.
            Me.lcAirFlowController1.Visibility = _dataSource.AirFlowController1Visibility
            Me.lcSegmentAirFlowController.Visibility = _dataSource.SegmentAirFlowControllerVisibility
            Me.lcAirFlowController2.Visibility = _dataSource.AirFlowController2Visibility
            Me.lcAirFlowController3.Visibility = _dataSource.AirFlowController3Visibility
        End If
    End Sub



#Region "IControlSelectionCriteriaControl"
    ''' <summary>
    '''   Contains the DataSource.
    ''' </summary>
    Private WithEvents _BindingData As Data.IControlSelectionCriteriaBindingData

    ''' <summary>
    '''   Contains the reference of the translation service.
    ''' </summary>
    Private _TranslationService As ITranslatingService

    ''' <summary>
    ''' Contains the reference to the NotificationService.
    ''' </summary>
    Private WithEvents _NotificationService As INotificationService

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   Constructor.
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Public Sub New()
        ' Make sure that XtraUserControl constructor is called before any accesses are
        ' made to objects from ServiceLocator, e.g. GetInstance() below.
        ' Otherwise the VisualStudio designer might crash (IDE).

        If (EnvironmentHelper.InDevelopmentEnvironment) Then Exit Sub

        ' Windows Form Designer support
        Dim notificationService As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)
        ' The subscription is made before InitializeComponent. Language changes then relabel the
        ' control through OnLanguageChanged for as long as the notification service keeps the
        ' subscriber.
        If notificationService IsNot Nothing Then notificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)

        ' Runs after the development-environment exit above, so in the designer the control has no
        ' components, no services and no data source.
        Me.InitializeComponent()

        _TranslationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        ' The initial model is built from the order code the order-code service returns for 1157.
        ' The undo button builds a fresh model from the same call.
        _dataSource = New Data.ControlSelectionCriteriaBindingData(OCService.GetInstance.GetOrdercode(1157))

        'Init DataBinding
        Me.InitDataBinding()

        'Translate Gui
        Me.InitGui()

    End Sub

    ''' <summary>
    ''' Sets the layout item and button captions from the translation service resolved in the
    ''' constructor. Example: if "Air terminal unit" translates unchanged, the first caption reads
    ''' "Air terminal unit 1" and the segment caption reads "Segment-Air terminal unit".
    ''' </summary>
    Private Sub InitGui()
        '--------------------------------------------------------------------------------
        Me.lcAirFlowController1.Text = String.Format("{0} 1", _TranslationService.Translate("Air terminal unit"))

        Me.lcSegmentAirFlowController.Text = String.Format("{0}-{1}", _TranslationService.Translate("Segment"), _TranslationService.Translate("Air terminal unit"))

        Me.lcAirFlowController2.Text = String.Format("{0} 2", _TranslationService.Translate("Air terminal unit"))

        Me.lcAirFlowController3.Text = String.Format("{0} 3", _TranslationService.Translate("Air terminal unit"))


        Me.lcControl.Text = _TranslationService.Translate("Control")
        Me.lcZoneModule.Text = _TranslationService.Translate("Zone modules")
        Me.lcAttachement.Text = _TranslationService.Translate("Attachment")

        Me.btnUndo.Text = _TranslationService.Translate("Undo")
    End Sub


    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   Contains the reference of the the BindingSource.
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Private _BindingSource As BindingSource

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   Initialization of used DataBindings.
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Private Sub InitDataBinding()
        '--------------------------------------------------------------------------------
        _BindingSource = New BindingSource()

        ' _BindingSource is bound to _BindingData, which only follows MyDataSource when that is
        ' set. The lookups themselves bind directly to _dataSource below.
        If Me.MyDataSource IsNot Nothing Then
            _BindingData = Me.MyDataSource
        End If

        _BindingSource.DataSource = _BindingData

        ' Existing bindings are cleared first because this method runs again on every MyDataSource
        ' assignment, on undo and from InitGui. WinForms throws if a second binding is added for
        ' the same EditValue property.
        Me.cmbAirFlowController1.DataBindings.Clear()
        cmbAirFlowController1.Properties.DataSource = _dataSource.AirFlowControlDevices1
        ' OnPropertyChanged writes each selection into the key property as soon as EditValue
        ' changes, before the EditValueChanged handler reads the order code.
        Me.cmbAirFlowController1.DataBindings.Add("EditValue", _dataSource, "CurrentAirFlowController1Key", False, DataSourceUpdateMode.OnPropertyChanged)
        cmbAirFlowController1.Properties.DisplayMember = "Description"
        ' Each lookup stores the SignaturKey as its EditValue and shows Description both in the
        ' text box and as its only drop-down column. The other six lookups repeat this pattern
        ' with their own lists and key properties.
        cmbAirFlowController1.Properties.ValueMember = "SignaturKey"
        cmbAirFlowController1.Properties.Columns.Clear()
        cmbAirFlowController1.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description"))


        Me.cmbSegmentAirFlowController.DataBindings.Clear()
        cmbSegmentAirFlowController.Properties.DataSource = _dataSource.SegmentAirFlowControlDevices
        Me.cmbSegmentAirFlowController.DataBindings.Add("EditValue", _dataSource, "CurrentSegmentAirFlowControllerKey", False, DataSourceUpdateMode.OnPropertyChanged)
        cmbSegmentAirFlowController.Properties.DisplayMember = "Description"
        cmbSegmentAirFlowController.Properties.ValueMember = "SignaturKey"
        cmbSegmentAirFlowController.Properties.Columns.Clear()
        cmbSegmentAirFlowController.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description"))

        Me.cmbAirFlowController2.DataBindings.Clear()
        cmbAirFlowController2.Properties.DataSource = _dataSource.AirFlowControlDevices2
        Me.cmbAirFlowController2.DataBindings.Add("EditValue", _dataSource, "CurrentAirFlowController2Key", False, DataSourceUpdateMode.OnPropertyChanged)
        cmbAirFlowController2.Properties.DisplayMember = "Description"
        cmbAirFlowController2.Properties.ValueMember = "SignaturKey"
        cmbAirFlowController2.Properties.Columns.Clear()
        cmbAirFlowController2.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description"))


        Me.cmbAirFlowController3.DataBindings.Clear()
        cmbAirFlowController3.Properties.DataSource = _dataSource.AirFlowControlDevices3
        Me.cmbAirFlowController3.DataBindings.Add("EditValue", _dataSource, "CurrentAirFlowController3Key", False, DataSourceUpdateMode.OnPropertyChanged)
        cmbAirFlowController3.Properties.DisplayMember = "Description"
        cmbAirFlowController3.Properties.ValueMember = "SignaturKey"
        cmbAirFlowController3.Properties.Columns.Clear()
        cmbAirFlowController3.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description"))


        Me.cmbAttachement.DataBindings.Clear()
        cmbAttachement.Properties.DataSource = _dataSource.Attachements
        Me.cmbAttachement.DataBindings.Add("EditValue", _dataSource, "CurrentAttachementKey", False, DataSourceUpdateMode.OnPropertyChanged)
        cmbAttachement.Properties.DisplayMember = "Description"
        cmbAttachement.Properties.ValueMember = "SignaturKey"
        cmbAttachement.Properties.Columns.Clear()
        cmbAttachement.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description"))

        Me.cmbControl.DataBindings.Clear()
        cmbControl.Properties.DataSource = _dataSource.ControlComponents
        Me.cmbControl.DataBindings.Add("EditValue", _dataSource, "CurentControlComponentKey", False, DataSourceUpdateMode.OnPropertyChanged)
        cmbControl.Properties.DisplayMember = "Description"
        cmbControl.Properties.ValueMember = "SignaturKey"
        cmbControl.Properties.Columns.Clear()
        cmbControl.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description"))

        Me.cmbZoneModules.DataBindings.Clear()
        cmbZoneModules.Properties.DataSource = _dataSource.ZoneModules
        Me.cmbZoneModules.DataBindings.Add("EditValue", _dataSource, "CurentZoneModuleKey", False, DataSourceUpdateMode.OnPropertyChanged)
        cmbZoneModules.Properties.DisplayMember = "Description"
        cmbZoneModules.Properties.ValueMember = "SignaturKey"
        cmbZoneModules.Properties.Columns.Clear()
        cmbZoneModules.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description"))

    End Sub

    ''' <summary>
    ''' Replaces the whole model with a fresh one from the order-code service and tells listeners
    ''' the zone data changed. SupressEvent is set first so that handlers fired by the rebinding do
    ''' not raise their own events.
    ''' </summary>
    Private Sub ButtonUndo_Click(ByVal sender As Object, ByVal e As EventArgs) _
        Handles btnUndo.Click

        SupressEvent = True

        ' Assigning MyDataSource already runs InitDataBinding and clears SupressEvent, so the next
        ' InitDataBinding call runs with the flag False.
        MyDataSource = New Data.ControlSelectionCriteriaBindingData(OCService.GetInstance.GetOrdercode(1157))
        InitDataBinding()
        RaiseEvent ZoneDataChanged(sender, e)
        SupressEvent = False
        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns an empty string to IControlSelectionCriteriaControl, so this control supplies no
    ''' title text.
    ''' </summary>
    Public ReadOnly Property TitleInfo As String Implements IControlSelectionCriteriaControl.TitleInfo
        Get
            Return String.Empty
        End Get
    End Property

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   Defines if the parent panel of the control is considered to be expanded.
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    Public Overridable ReadOnly Property IsPanelExpanded As Boolean Implements IControlSelectionCriteriaControl.IsPanelExpanded
        Get
            ' Returns a constant, so callers always treat the parent panel as expanded.
            Return True
        End Get
    End Property

    Public ReadOnly Property PreferredParentHeight As Integer Implements ILayoutComponent.PreferredParentHeight
        Get
            ' Fixed value reported to the layout through ILayoutComponent; it does not depend on
            ' which controller rows are visible.
            Return 76
        End Get
    End Property

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   Reference to the DataSource
    ''' </summary>
    ''' --------------------------------------------------------------------------------
    <DataMemberAttribute()> Private _dataSource As Data.ControlSelectionCriteriaBindingData

    ''' <summary>
    ''' Hidden from designer serialization, so the designer never writes a data source into
    ''' InitializeComponent. The setter rebinds every lookup and then clears SupressEvent, which
    ''' re-enables ZoneDataChanged after an auto-pick or undo.
    ''' </summary>
    <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Hidden)> Public Property MyDataSource() As Data.ControlSelectionCriteriaBindingData
        Get
            Return _dataSource
        End Get
        Set(ByVal value As Data.ControlSelectionCriteriaBindingData)
            _dataSource = value
            InitDataBinding()
            SupressEvent = False
        End Set
    End Property

    ''' <summary>
    ''' Shared gate for ZoneDataChanged. It is set by AdaptEditValuesIfNecessary and the undo
    ''' button, and cleared only by the MyDataSource setter and at the end of undo.
    ''' </summary>
    Public Property SupressEvent As Boolean

    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''   Overload method to set the datasource
    ''' </summary>
    ''' <param name="bindingData"></param>
    ''' --------------------------------------------------------------------------------
    Public Sub InitGui(bindingData As Data.ICommonAirControlWizardDataBinding) Implements IControlSelectionCriteriaControl.InitGui
        ' Rebuilds every lookup binding from the control's current _dataSource through
        ' InitDataBinding.
        Me.InitDataBinding()
    End Sub

#End Region

    ''' <summary>
    ''' Resolves the translation service again on each message and sets the same captions as
    ''' InitGui, so labels follow the new language without recreating the control.
    ''' </summary>
    Private Sub OnLanguageChanged(ByVal message As LanguageChangedMessage)

        '' Resolve Translation Service
        Dim translationService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Me.lcAirFlowController1.Text = String.Format("{0} 1", translationService.Translate("Air terminal unit"))

        Me.lcSegmentAirFlowController.Text = String.Format("{0}-{1}", translationService.Translate("Segment"), translationService.Translate("Air terminal unit"))

        Me.lcAirFlowController2.Text = String.Format("{0} 2", translationService.Translate("Air terminal unit"))

        Me.lcAirFlowController3.Text = String.Format("{0} 3", translationService.Translate("Air terminal unit"))

        Me.lcControl.Text = translationService.Translate("Control")
        Me.lcZoneModule.Text = translationService.Translate("Zone modules")
        Me.lcAttachement.Text = translationService.Translate("Attachment")

        Me.btnUndo.Text = translationService.Translate("Undo")

    End Sub


    ''' <summary>
    ''' A click on the attachment lookup only moves the highlight; no selection is recorded.
    ''' </summary>
    Private Sub cmbAttachement_MouseClick(sender As Object, e As MouseEventArgs) Handles cmbAttachement.MouseClick
        ResetLookupEditBackcolor(sender)
    End Sub

    ''' <summary>
    ''' Shared by the control and zone module lookups: a click only moves the highlight to the
    ''' clicked lookup.
    ''' </summary>
    Private Sub cmbControl_MouseClick(sender As Object, e As MouseEventArgs) Handles cmbControl.MouseClick, cmbZoneModules.MouseClick
        ResetLookupEditBackcolor(sender)
    End Sub

    ''' <summary>
    ''' A click on any of the four controller lookups highlights it and stores it on the binding
    ''' data. Its Tag is converted to EnumVolumeFlowControllers, so each controller lookup's Tag
    ''' must convert to an Integer. ZoneControllerSelected is raised after both are stored.
    ''' </summary>
    Private Sub cmbAirFlowController_MouseClick(sender As Object, e As MouseEventArgs) Handles cmbAirFlowController3.MouseClick, cmbAirFlowController2.MouseClick, cmbSegmentAirFlowController.MouseClick, cmbAirFlowController1.MouseClick
        ResetLookupEditBackcolor(sender)
        _dataSource.SelectedController = CType(sender, LookUpEdit)
        _dataSource.LastSelectedVolumeFlowController = CType(CInt(CType(sender, LookUpEdit).Tag), Data.EnumVolumeFlowControllers)

        RaiseEvent ZoneControllerSelected(sender, e)
    End Sub

    ''' <summary>
    ''' A double-click records the controller the same way as a single click but raises no
    ''' ZoneControllerSelected event.
    ''' </summary>
    Private Sub cmbSegmentAirFlowController_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSegmentAirFlowController.DoubleClick, cmbAirFlowController3.DoubleClick, cmbAirFlowController2.DoubleClick, cmbAirFlowController1.DoubleClick
        ResetLookupEditBackcolor(sender)
        _dataSource.SelectedController = CType(sender, LookUpEdit)
        _dataSource.LastSelectedVolumeFlowController = CType(CInt(CType(sender, LookUpEdit).Tag), Data.EnumVolumeFlowControllers)
    End Sub

    ''' <summary>
    ''' Shared by all seven lookups: marking the DevExpress mouse arguments as handled keeps the
    ''' mouse wheel from scrolling through and changing a lookup's value.
    ''' </summary>
    Private Sub cmbAirFlowController1_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) _
        Handles cmbControl.MouseWheel, cmbAirFlowController3.MouseWheel,
                cmbAirFlowController2.MouseWheel, cmbSegmentAirFlowController.MouseWheel, cmbAirFlowController1.MouseWheel _
        , cmbAttachement.MouseWheel, cmbZoneModules.MouseWheel

        ' A value changed by the wheel would go through the EditValueChanged handlers and could
        ' rewrite the order code without an explicit choice.
        DevExpress.Utils.DXMouseEventArgs.GetMouseArgs(e).Handled = True
    End Sub

    ''' <summary>
    ''' Signature used for ZoneDataChanged. When AdaptEditValuesIfNecessary raises the event, the
    ''' sender is the adapted lookup and e is Nothing.
    ''' </summary>
    Public Delegate Sub ZoneDataChangedEventHandler(
        ByVal sender As Object,
        ByVal e As EventArgs)

    ''' <summary>
    ''' Signature used for ZoneControllerSelected. The sender is the clicked controller lookup and e
    ''' carries the mouse arguments.
    ''' </summary>
    Public Delegate Sub ZoneControllerSelectedEventHandler(
        ByVal sender As Object,
        ByVal e As EventArgs)
End Class
