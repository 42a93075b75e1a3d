' Hosts the lab control wizard as a tab control whose pages each hold an assistant panel, all fed
' from one LabControlWizardData. Assigning WizardData disposes the previous data and bindings,
' builds a WizardPanelDatabinding, hands the data and a page-specific databinding to every panel,
' and then selects the start page. PropertyChanged events from the wizard data or the binding
' object then drive the order of the two room control pages, each page's enabled flag, the device
' counts in the tab captions and the warning icons. Page switches deactivate the old panel,
' activate the new one, store the index in the binding object and recalculate room control devices
' that lack results.
Imports CYSADEX.Core.Converter.Converters.Assistant
Imports CYSADEX.Core.ProductData.Assistant
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.UI
Imports CYSADEX.Productgroup.LabControl.Wizards.Assistant.FieldAssignment
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.GenericAdapter.Utilities
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.Controls.ContentPanels
Imports CYSADEX.Core.Extensions
Imports System.Text.RegularExpressions
Imports CYSADEX.Core
Imports CYSADEX.Business.Units
Imports CYSADEX.Core.Forms.Validation
Imports CYSADEX.Data
Imports CYSADEX.Data.Product
Imports CommonServiceLocator
Imports CYSADEX.Productgroup.LabControl.Accessories
Imports System.ComponentModel
Imports CYSADEX.Core.Services.Models
Imports CYSADEX.Business.Product
Imports CYSADEX.Data.Product.Assistant.Accessory
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTab
Imports DevExpress.Utils

Partial Public Class LabControlWizardPanel
    Inherits XtraUserControl
    Implements IRecycledControl


    ''' <summary>
    ''' If the Project changed, the Wizard will refresh
    ''' </summary>
    ''' <value>The wizard data.</value>
    ''' <remarks></remarks>
    Private WithEvents _WizardData As LabControlWizardData
    ''' <summary>
    ''' The binding object
    ''' </summary>
    Private WithEvents _bindingData As WizardPanelDatabinding

    ''' <summary>
    ''' The binding source
    ''' </summary>
    ''' <remarks></remarks>
    Private _bindingSource As BindingSource
    ''' <summary>
    ''' A fresh Guid per panel instance, created once at construction.
    ''' </summary>
    Private _Identifier As Guid = Guid.NewGuid()
    ''' <summary>
    ''' Index passed to IsPanelEnabled for the room control output page; CheckSwitchTabPages
    ''' exchanges it with _inputPageIndex whenever the two pages trade places, so 6/7 becomes 7/6
    ''' after one swap and returns to 6/7 after a second.
    ''' </summary>
    Private _outputPageIndex As Integer = 6
    Private _inputPageIndex As Integer = 7

#Region "Props"
    ''' <summary>
    ''' The logger is named after the full name of the AbstractSupplyExtractAirData type, not this
    ''' panel, and is used only for the recalculation debug messages.
    ''' </summary>
    Private Shared ReadOnly Log As NLog.ILogger =
            NLog.LogManager.GetLogger(GetType(AbstractSupplyExtractAirData).FullName)
    Private Shared ReadOnly LogTypeName As String = "AbstractSupplyExtractAirData"

    ''' <summary>
    ''' Gets or sets the wizard data.
    ''' </summary>
    ''' <value>The wizard data.</value>
    Public Property WizardData As LabControlWizardData
        Get
            Return _WizardData
        End Get
        Set(value As LabControlWizardData)
            'only if the objects do not reference the same project
            If (Not value.Equals(_WizardData)) Then
                If (_WizardData IsNot Nothing) Then
                    ' The previous wizard data, binding object and binding source are disposed
                    ' before being replaced, so none of them may be shared with other owners.
                    _WizardData.Dispose()
                End If

                If _bindingData IsNot Nothing Then _bindingData.Dispose()

                If (_bindingSource IsNot Nothing) Then _bindingSource.Dispose()
                ' Because _WizardData and _bindingData are WithEvents fields, assigning them moves
                ' the Handles subscriptions of OnBindingDataChanged to the new instances.
                _WizardData = value

                ' The binding object must exist before the panels are set up, because
                ' OnBindingDataChanged and the tab selection below read it.
                InitializeDatabinding()

                ' Each panel gets the shared wizard data and its own databinding built on that
                ' same data; the results panel receives no binding object.
                Me.InitPanel(Of RoomPanelDatabinding, RoomPanel)(RoomsPanel1, New RoomPanelDatabinding(_WizardData))

                Me.InitPanel(Of FumeCupboardPanelDatabinding, SupplyExtractAirPanel)(FumeCupboardInnerPanel1,
                                                                                     New FumeCupboardPanelDatabinding(
                                                                                         _WizardData))

                Me.InitPanel(Of VariableSupplyExtractAirPanelDatabinding, SupplyExtractAirPanel)(
                    VariableSupplyExtractAirPanel,
                    New VariableSupplyExtractAirPanelDatabinding(_WizardData))

                Me.InitPanel(Of ConstantSupplyExtractAirPanelDatabinding, SupplyExtractAirPanel)(
                    ConstantSupplyExtractAirPanel,
                    New ConstantSupplyExtractAirPanelDatabinding(_WizardData))

                Me.InitPanel(Of AdditionalSupplyExtractAirPanelDatabinding, SupplyExtractAirPanel)(
                    AdditionalSupplyExtractAirPanel,
                    New AdditionalSupplyExtractAirPanelDatabinding(_WizardData))

                Me.InitPanel(Of RoomControlOutputPanelDatabinding, SupplyExtractAirPanel)(RoomControlOutputPanel,
                                                                                          New _
                                                                                              RoomControlOutputPanelDatabinding(
                                                                                                  _WizardData))

                Me.InitPanel(Of RoomControlInputPanelDatabinding, SupplyExtractAirPanel)(RoomControlInputPanel,
                                                                                         New _
                                                                                             RoomControlInputPanelDatabinding(
                                                                                                 _WizardData))

                Me.InitPanel(Of Object, ResultsPanel)(ResultsPanel1, Nothing)

                'Init panels according to what has been configured
                OnBindingDataChanged(Nothing, Nothing)

                If _WizardData.IsDefaultObject Then
                    ' Default data always starts on tab index 1; otherwise the page index
                    ' remembered in the binding object is restored.
                    XtraTabControl1.SelectedTabPageIndex = 1
                Else
                    XtraTabControl1.SelectedTabPageIndex = _bindingData.CurrentPanel
                End If

            End If

        End Set
    End Property

    ''' <summary>
    ''' Gives one panel the wizard data, then refreshes it with its binding object. Because this
    ''' runs once per panel, the default-settings block below repeats for every panel while the data
    ''' is the default object, each time reloading the default settings from the current project
    ''' item and selecting tab 1.
    ''' </summary>
    Private Sub InitPanel(Of B, P As IAssistentPanel(Of B))(panel As P, binding As B)
        panel.SetRoomAssistentData(_WizardData)

        Dim projectService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        If _WizardData.IsDefaultObject Then
            ProjectSettingsDefaultSettingsControl1.ShowDefaultSettings(projectService.GetProjectItem)
            ProjectSettingsDefaultSettingsControl1.SetDefaultValues()
            XtraTabPageDefaultSettings.PageEnabled = True
            XtraTabPageDefaultSettings.PageVisible = True
            XtraTabControl1.SelectedTabPageIndex = 1
        Else
        End If
        panel.RefreshBindings(binding)
    End Sub
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Initializes the panel and subscribes to language changes.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' If no notification service is registered, the captions are translated only once, by the
        ' direct call below.
        Dim notificationService As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        If notificationService IsNot Nothing Then
            notificationService.AddSubscriber(Of LanguageChangedMessage)(AddressOf OnLanguageChanged)
        End If

        ' At construction _WizardData is still Nothing, so this call only sets the translated
        ' captions; the device counts and warnings are skipped until data is assigned.
        OnLanguageChanged(Nothing)
    End Sub

#End Region

#Region "Methods"
    ''' <summary>
    ''' Initialization of the Databinding 
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Private Sub InitializeDatabinding()
        ' Clears any bindings on this control before a new binding object and BindingSource are
        ' created for the current wizard data.
        DataBindings.Clear()


        _bindingData = New WizardPanelDatabinding(_WizardData)
        _bindingSource = New BindingSource()
        _bindingSource.DataSource = _bindingData
    End Sub

    ''' <summary>
    ''' called when the language changes
    ''' </summary>
    ''' <param name="message"></param>
    ''' <remarks></remarks>
    Private Sub OnLanguageChanged(ByVal message As LanguageChangedMessage)
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' Each caption is replaced wholesale by its translation, which drops any "(n)" count
        ' suffix; the two calls at the end put the counts and warning markers back.
        Me.XtraTabPageDefaultSettings.Text = translatingService.Translate("Default Settings")

        Me.tpRoom.Text = translatingService.Translate("Room")
        Me.tpFumeCupboard.Text = translatingService.Translate("Extractor")
        Me.tpVariableSupplyExtractAir.Text = translatingService.Translate("VariableOutputInput")
        Me.tpConstantSupplyExtractAir.Text = translatingService.Translate("ConstantOutput")
        Me.tpAdditionalSupplyExtract.Text = translatingService.Translate("AdditionalOutputInput")
        Me.tpRoomControlOutput.Text = translatingService.Translate("RoomControlOutput")
        Me.tpRoomControlInput.Text = translatingService.Translate("RoomControlInput")
        Me.tpResults.Text = translatingService.Translate("Results")

        SetDeviceCount()
        SetTabWarnings()
    End Sub

    ''' <summary>
    ''' Called when a value in the binding object is changed
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnBindingDataChanged(sender As Object, e As PropertyChangedEventArgs) _
        Handles _WizardData.PropertyChanged, _bindingData.PropertyChanged
        ' The page swap runs first so that the two room control index fields already match the
        ' current control type when the enabled flags are read below.
        CheckSwitchTabPages()

        ' Pages are enabled by fixed indices 1 to 5 and 8; only the two room control pages use the
        ' swappable index fields.
        Me.tpRoom.PageEnabled = _bindingData.IsPanelEnabled(1)
        Me.tpFumeCupboard.PageEnabled = _bindingData.IsPanelEnabled(2)
        Me.tpVariableSupplyExtractAir.PageEnabled = _bindingData.IsPanelEnabled(3)
        Me.tpConstantSupplyExtractAir.PageEnabled = _bindingData.IsPanelEnabled(4)
        Me.tpAdditionalSupplyExtract.PageEnabled = _bindingData.IsPanelEnabled(5)
        Me.tpRoomControlOutput.PageEnabled = _bindingData.IsPanelEnabled(_outputPageIndex)
        Me.tpRoomControlInput.PageEnabled = _bindingData.IsPanelEnabled(_inputPageIndex)
        Me.tpResults.PageEnabled = _bindingData.IsPanelEnabled(8)

        If (Not _WizardData.IsDefaultObject) Then
        End If

        'Show the room tab when the default settings are shown
        If Me.XtraTabControl1.SelectedTabPage.Name = Me.XtraTabPageDefaultSettings.Name Then
            Me.tpRoom.PageEnabled = True
        End If

        SetDeviceCount()
        SetTabWarnings()
    End Sub

    ''' <summary>
    ''' Keeps the room control page that matches the room's control type at tab index 6. With
    ''' control type OUTPUT and the input page at index 6, the input page moves to index 7, the
    ''' output page shifts to 6, and the two index fields swap. Any other control type does the same
    ''' when the output page sits at 6.
    ''' </summary>
    Private Sub CheckSwitchTabPages()
        Dim tabPage6 As XtraTabPage = XtraTabControl1.TabPages(6)
        Dim switchPages = False
        If (_WizardData.Room.ControlType.Equals(ControlTypeData.OUTPUT)) Then
            If (tabPage6 Is tpRoomControlInput) Then
                switchPages = True
            End If
        Else
            If (tabPage6 Is tpRoomControlOutput) Then
                switchPages = True
            End If
        End If
        If (switchPages) Then
            XtraTabControl1.TabPages.Move(7, tabPage6)
            Dim pageIndexTmp As Integer = _outputPageIndex
            _outputPageIndex = _inputPageIndex
            _inputPageIndex = pageIndexTmp
        End If
    End Sub

    ''' <summary>
    ''' Sets the device count in all tabpages.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetDeviceCount()
        ' With no wizard data assigned, nothing is counted.
        If (_WizardData IsNot Nothing) Then
            ' When called off the UI thread and a handle exists, each update is marshalled through
            ' a synchronous Invoke; without a handle the updates run on the calling thread.
            If (Me.InvokeRequired AndAlso Me.IsHandleCreated) Then
                Invoke(Sub() SetDeviceCount(_WizardData.FumeCupboards, tpFumeCupboard))
                Invoke(Sub() SetDeviceCount(_WizardData.VariableSupplyExtractAirDevices, tpVariableSupplyExtractAir))
                Invoke(Sub() SetDeviceCount(_WizardData.ConstantSupplyExtractAirDevices, tpConstantSupplyExtractAir))
                Invoke(Sub() SetDeviceCount(_WizardData.AdditionalSupplyExtractAirDevices, tpAdditionalSupplyExtract))
                Invoke(Sub() SetDeviceCount(_WizardData.RoomControlOutputDevices, tpRoomControlOutput))
                Invoke(Sub() SetDeviceCount(_WizardData.RoomControlInputDevices, tpRoomControlInput))
            Else
                SetDeviceCount(_WizardData.FumeCupboards, tpFumeCupboard)
                SetDeviceCount(_WizardData.VariableSupplyExtractAirDevices, tpVariableSupplyExtractAir)
                SetDeviceCount(_WizardData.ConstantSupplyExtractAirDevices, tpConstantSupplyExtractAir)
                SetDeviceCount(_WizardData.AdditionalSupplyExtractAirDevices, tpAdditionalSupplyExtract)
                SetDeviceCount(_WizardData.RoomControlOutputDevices, tpRoomControlOutput)
                SetDeviceCount(_WizardData.RoomControlInputDevices, tpRoomControlInput)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the device count in the specified tab page.
    ''' </summary>
    ''' <param name="devices">The list of devices.</param>
    ''' <param name="page">The page to write the device number to.</param>
    ''' <remarks></remarks>
    Private Sub SetDeviceCount(devices As IEnumerable(Of AbstractSupplyExtractAirData), page As XtraTabPage)
        ' The Static regex is built once per panel instance and then reused. The greedy ".*" makes
        ' the match pick the last "(digits)" group in the caption.
        Static regex As Regex
        If regex Is Nothing Then regex = New Regex(".*\((?'count'[0-9]+)\)")
        ' Only valid devices add their Quantity, and the sum is converted with CInt. For example,
        ' valid devices with quantities 2 and 3 plus an invalid one with 4 give 5.
        Dim intCount As Integer = CInt(devices.Sum(Function(d) If(d.IsValid, d.Quantity, 0)))
        Dim origTabText = page.Text
        If (Not regex.IsMatch(origTabText)) Then
            ' A caption without a count, such as a freshly translated one, first receives " (0)",
            ' so the count group always exists before the replacement; "Extractor" becomes
            ' "Extractor (0)", whose count group is then set to 5.
            origTabText &= " (0)"
        End If
        page.Text = regex.ReplaceGroupValue(origTabText, "count", CStr(intCount))
    End Sub

    ''' <summary>
    ''' Searches for warnings in the wizard data.
    ''' If a warning is found the corresponding page gets
    ''' marked.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetTabWarnings()
        ' Uses the same threading split as SetDeviceCount; each device page takes the validation
        ' collection that the wizard data's indexer returns for its DataType, and the results page
        ' gets no warning marker.
        If (_WizardData IsNot Nothing) Then
            If (Me.InvokeRequired AndAlso Me.IsHandleCreated) Then
                Invoke(Sub() SetWarnings(_WizardData(LabControlWizardData.DataType.ROOM), tpRoom))
                Invoke(Sub() SetWarnings(_WizardData(LabControlWizardData.DataType.FUME_CUPBOARDS), tpFumeCupboard))
                Invoke(Sub() SetWarnings(_WizardData(LabControlWizardData.DataType.VARIABLE_DEVICES), tpVariableSupplyExtractAir))
                Invoke(Sub() SetWarnings(_WizardData(LabControlWizardData.DataType.CONSTANT_DEVICES), tpConstantSupplyExtractAir))
                Invoke(Sub() SetWarnings(_WizardData(LabControlWizardData.DataType.ADDITIONAL_DEVICES), tpAdditionalSupplyExtract))
                Invoke(Sub() SetWarnings(_WizardData(LabControlWizardData.DataType.OUTPUT_DEVICES), tpRoomControlOutput))
                Invoke(Sub() SetWarnings(_WizardData(LabControlWizardData.DataType.INPUT_DEVICES), tpRoomControlInput))
            Else
                SetWarnings(_WizardData(LabControlWizardData.DataType.ROOM), tpRoom)
                SetWarnings(_WizardData(LabControlWizardData.DataType.FUME_CUPBOARDS), tpFumeCupboard)
                SetWarnings(_WizardData(LabControlWizardData.DataType.VARIABLE_DEVICES), tpVariableSupplyExtractAir)
                SetWarnings(_WizardData(LabControlWizardData.DataType.CONSTANT_DEVICES), tpConstantSupplyExtractAir)
                SetWarnings(_WizardData(LabControlWizardData.DataType.ADDITIONAL_DEVICES), tpAdditionalSupplyExtract)
                SetWarnings(_WizardData(LabControlWizardData.DataType.OUTPUT_DEVICES), tpRoomControlOutput)
                SetWarnings(_WizardData(LabControlWizardData.DataType.INPUT_DEVICES), tpRoomControlInput)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Searches for warnings in the wizard data.
    ''' If a warning is found the corresponding page gets
    ''' marked.
    ''' </summary>
    ''' <param name="validations">The validation information to search in.</param>
    ''' <param name="page">The page to set the warnings for.</param>
    ''' <remarks></remarks>
    Private Sub SetWarnings(ByVal validations As Core.Validation.ValidationCollection, ByVal page As XtraTabPage)
        ' The warning image is loaded from resources once per panel instance and shared by all
        ' pages.
        Static imgWarning As Image = My.Resources.Warning

        ' A valid collection clears the icon and the whole tooltip, so a page that earlier had a
        ' warning is reset.
        If validations.isValid Then
            page.Image = Nothing
            page.TooltipIconType = ToolTipIconType.None
            page.TooltipTitle = Nothing
            page.Tooltip = Nothing
        Else
            Dim tooltip As String = ValidationTextBuilder.GetInstance().GetTooltipMessage(validations, True, True)
            ' An invalid collection that yields an empty tooltip text leaves the page's earlier
            ' image and tooltip unchanged.
            If tooltip.Length > 0 Then
                page.Image = imgWarning
                page.TooltipIconType = ToolTipIconType.Question
                page.TooltipTitle = ValidationTextBuilder.GetInstance().GetTooltipTitle(validations, False)
                page.Tooltip = tooltip
            End If
        End If
    End Sub

    ''' <summary>
    ''' Called when a page change occurs.
    ''' If the pane inside the page is an IWizadPanel,
    ''' firse Desvticate on the Leaving page, then Activate on the entering page
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnSelectedPageChanged(sender As Object, e As TabPageChangedEventArgs) _
        Handles XtraTabControl1.SelectedPageChanged
        ' PrevPage is Nothing when the selection changes without a previously selected page; in
        ' that case no panel is deactivated.
        If e.PrevPage IsNot Nothing Then
            ' Leaving the default-settings page is detected by comparing captions, which are both
            ' translated, and ends the default-object state of the wizard data.
            If e.PrevPage.Text = XtraTabPageDefaultSettings.Text Then
                _WizardData.IsDefaultObject = False
            End If
            CallOnPanel(e.PrevPage, Sub(panel As IAssistentPanelBase) panel.Deactivate())
        Else
            'we come from a changed tab index
        End If

        ' The new index is stored in the binding object, which the WizardData setter reads to
        ' restore this page when the data is assigned again.
        _bindingData.CurrentPanel() = XtraTabControl1.SelectedTabPageIndex
        CallOnPanel(e.Page, Sub(panel As IAssistentPanelBase) panel.Activate())

        ' Recalculation runs only when NeedsToRecalculate has flagged at least one device.
        If NeedsToRecalculate() Then
            RecalculateInputOutputDevicesIfDataChanged()
        End If
    End Sub

    ''' <summary>
    ''' Marks every room control input and output device whose volume flows are valid but whose
    ''' result grid has no rows, or no grid at all, by setting VolumeFlowChanged. The loops do not
    ''' stop at the first match, so all such devices are flagged, and the result reports whether any
    ''' were.
    ''' </summary>
    Private Function NeedsToRecalculate() As Boolean
        Dim hasChanges As Boolean = False
        For Each inputData As RoomControlInputData In WizardData.InputDevicesWrapper
            If inputData.AreVolumeFlowsValid AndAlso
               (inputData.ResultGrid?.Rows Is Nothing OrElse inputData.ResultGrid?.Rows.Count <= 0) Then
                inputData.VolumeFlowChanged = True
                hasChanges = True
            End If
        Next

        For Each outputData As RoomControlOutputData In WizardData.OutputDevicesWrapper
            If outputData.AreVolumeFlowsValid AndAlso
               (outputData.ResultGrid?.Rows Is Nothing OrElse outputData.ResultGrid?.Rows.Count <= 0) Then
                outputData.VolumeFlowChanged = True
                hasChanges = True
            End If
        Next

        Return hasChanges
    End Function

    Private Sub RecalculateInputOutputDevicesIfDataChanged()
        Log.Debug(" LabControlWzardPanel: RecalculateInputOutputDevicesIfDataChanged start")
        ' Flagged devices are recalculated and their flag cleared, so they are not recalculated
        ' again on the next page change unless flagged anew; the others only have their name
        ' synced with the order code.
        For Each room As AbstractRoomControlInputOutputData In _WizardData.RoomControlInputDevices
            If room.VolumeFlowChanged Then
                room.recalculate()
                room.VolumeFlowChanged = False
            Else
                ' Make sure that the name is synced with the ordercode
                ' that may have been changed in the packaging panel.
                room.SyncExternalOrdercode()
            End If
        Next

        ' The output devices get the same treatment after all input devices are done.
        For Each room As AbstractRoomControlInputOutputData In _WizardData.RoomControlOutputDevices
            If room.VolumeFlowChanged Then
                room.recalculate()
                room.VolumeFlowChanged = False
            Else
                ' Make sure that the name is synced with the ordercode
                ' that may have been changed in the packaging panel.
                room.SyncExternalOrdercode()
            End If
        Next
        Log.Debug(" LabControlWzardPanel: RecalculateInputOutputDevicesIfDataChanged end")
    End Sub

    ''' <summary>
    ''' Each time the tab control becomes visible, Activate is called again on the selected page's
    ''' panel without a matching Deactivate, so a panel may be activated more than once in a row.
    ''' </summary>
    Private Sub OnXTraTabVisibleChanged(sender As Object, e As EventArgs) Handles XtraTabControl1.VisibleChanged
        If XtraTabControl1.Visible Then
            CallOnPanel(XtraTabControl1.SelectedTabPage, Sub(panel As IAssistentPanelBase) panel.Activate())
        End If
    End Sub

    ''' <summary>
    ''' The delegate runs only when the page holds exactly one child control and that control
    ''' implements IAssistentPanelBase; pages with no child or several children are skipped.
    ''' DynamicInvoke binds the call late, so a delegate whose parameter does not fit fails at run
    ''' time.
    ''' </summary>
    Private Shared Sub CallOnPanel(page As XtraTabPage, dlgt As [Delegate])
        If (page Is Nothing) Then Return
        If page.Controls.Count = 1 Then
            Dim panel As IAssistentPanelBase = TryCast(page.Controls(0), IAssistentPanelBase)
            If panel IsNot Nothing Then
                dlgt.DynamicInvoke(panel)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handle validation of default settings
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ProjectSettingsDefaultSettingsControl1_Validating(sender As Object, e As CancelEventArgs) _
        Handles ProjectSettingsDefaultSettingsControl1.Validating
        ' Only modified default settings trigger the prompt; unchanged settings pass validation
        ' without asking.
        If ProjectSettingsDefaultSettingsControl1.ModifiedDefaultSettings Then
            Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
            Dim result As UserRequest.RequestType =
                    UserRequest.Show(translatingService.Translate("Do you want to apply the changes?"),
                                     UserRequest.RequestType.YesNoCancel)
            Select Case result
                Case UserRequest.RequestType.Yes
                    ProjectSettingsDefaultSettingsControl1.SaveDefaultSettings()

                Case UserRequest.RequestType.No
                    ProjectSettingsDefaultSettingsControl1.RevertDefaultSettings()
                ' Cancel, or any other answer, cancels validation, so focus stays on the settings
                ' control and the changes are neither saved nor reverted.
                Case Else
                    e.Cancel = True
            End Select
        Else
        End If
    End Sub

#Region "Dispose"
    ''' <summary>
    ''' The only step is releasing the references through DisposeObjects.
    ''' </summary>
    Private Sub DisposeMe()
        DisposeObjects()
    End Sub

    Private Sub DisposeObjects()
        ' Setting the WithEvents fields to Nothing also detaches the Handles subscriptions from
        ' the old binding object and wizard data.
        _bindingData = Nothing
        _bindingSource = Nothing

        If (_WizardData IsNot Nothing) Then
            ' The handlers inside the wizard data are removed before the reference is dropped.
            _WizardData.RemoveEventHandlers()
        End If
        _WizardData = Nothing
    End Sub
#End Region
#End Region

End Class
