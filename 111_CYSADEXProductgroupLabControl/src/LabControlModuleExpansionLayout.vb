''' <summary>
''' Shows a lab control's module expansion choices as lookup dropdowns and keeps them in step with
''' one binding data object. InitGui, called directly or with new binding data, lays the control out
''' and rebuilds all eight dropdown bindings. It then syncs dropdown row counts and sets captions,
''' so it must run before the dropdowns are used. Bindings push the binding data's current
''' selections, visibility and enablement into the editors, while EditValueChanged handlers write
''' the user's pick back to the matching Current property. The binding data's PropertyChanged event
''' refreshes row counts for four dropdowns, and language messages from the notification service
''' refresh the captions.
''' </summary>
Friend Class LabControlModuleExpansionLayout
    Implements IModuleExpansionOptionsControl

#Region "Properties"
    ''' <summary>
    ''' Declared WithEvents, so assigning a new binding data object moves the PropertyChanged
    ''' handler to that object; bindings and handlers all read and write through this one reference.
    ''' </summary>
    Private WithEvents _BindingData As ILabControlModuleExpansionBindingData
    Private _TranslationService As Core.ITranslatingService
    Private WithEvents _NotificationService As Core.INotificationService
    ''' <summary>
    ''' Rebuilt on every InitDataBinding; all control bindings go through this source rather than
    ''' straight to _BindingData.
    ''' </summary>
    Private _BindingSource As BindingSource

    Public ReadOnly Property PreferredParentHeight As Integer Implements ILayoutComponent.PreferredParentHeight
        Get
            ' Fixed height requested from the parent, independent of how many dropdown rows end up
            ' visible.
            Return 100
        End Get
    End Property

    Public Overridable ReadOnly Property IsPanelExpanded As Boolean Implements IModuleExpansionOptionsControl.IsPanelExpanded
        Get
            ' Read live from the binding data, so a binding data object must be set before this is
            ' queried.
            Return _BindingData.IsPanelExpanded
        End Get
    End Property
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Dependencies are stored but no bindings are built here; a caller still has to run InitGui.
    ''' </summary>
    Public Sub New(bindingData As ILabControlModuleExpansionBindingData, translation As Core.ITranslatingService, notification As Core.INotificationService)
        MyBase.New
        InitializeComponent()
        _TranslationService = translation
        _NotificationService = notification

        ' Captions follow language changes only when a notification service is given; without one
        ' they are set only by InitGui.
        If _NotificationService IsNot Nothing Then _NotificationService.AddSubscriber(Of Core.LanguageChangedMessage)(AddressOf OnLanguageChanged)

        ' Assigned last; because the field is WithEvents, this hooks OnBindingDataPropertyChanged
        ' to the passed object.
        _BindingData = bindingData
    End Sub
#End Region

#Region "ChangeProperty"
    ''' <summary>
    ''' Runs for any property name, including the empty one InitGui passes, and resizes four
    ''' dropdown lists to their current signature counts, e.g. three power supply signatures give a
    ''' three-row list without scrolling.
    ''' </summary>
    Private Sub OnBindingDataPropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles _BindingData.PropertyChanged
        cmbPowerSupply.Properties.DropDownRows = _BindingData.PowerSupplySignatures.Count
        cmbCommunicationInterface.Properties.DropDownRows = _BindingData.CommunicationInterfaceSignatures.Count
        cmbAutomaticZeroBalance.Properties.DropDownRows = _BindingData.AutomaticZeroBalanceSignatures.Count
        cmbLightingControlExpansion.Properties.DropDownRows = _BindingData.LightingControlExpansionSignatures.Count
    End Sub
#End Region

#Region "EventHandler"

    Private Sub cmbPowerSupply_EditValueChanged(sender As Object, e As EventArgs) Handles cmbPowerSupply.EditValueChanged
        ' The EditValue binding uses DataSourceUpdateMode.Never, so this handler is the only path
        ' from the editor back to CurrentPowerSupply; a DBNull edit value is skipped so the stored
        ' choice is not overwritten.
        If Not IsDBNull(cmbPowerSupply.EditValue) Then _BindingData.CurrentPowerSupply = DirectCast(cmbPowerSupply.EditValue, Core.Model.IOC.ISignature)
    End Sub

    Private Sub cmbCommunicationInterface_EditValueChanged(sender As Object, e As EventArgs) Handles cmbCommunicationInterface.EditValueChanged
        ' Same one-way write-back as the power supply handler, for the communication interface.
        If Not IsDBNull(cmbCommunicationInterface.EditValue) Then _BindingData.CurrentCommunicationInterface = DirectCast(cmbCommunicationInterface.EditValue, Core.Model.IOC.ISignature)
    End Sub

    Private Sub cmbAutomaticZeroBalance_EditValueChanged(sender As Object, e As EventArgs) Handles cmbAutomaticZeroBalance.EditValueChanged
        If Not IsDBNull(cmbAutomaticZeroBalance.EditValue) Then _BindingData.CurrentAutomaticZeroBalance = DirectCast(cmbAutomaticZeroBalance.EditValue, Core.Model.IOC.ISignature)
    End Sub

    Private Sub cmbLightingControlExpansion_EditValueChanged(sender As Object, e As EventArgs) Handles cmbLightingControlExpansion.EditValueChanged
        If Not IsDBNull(cmbLightingControlExpansion.EditValue) Then _BindingData.CurrentLightingControlExpansion = DirectCast(cmbLightingControlExpansion.EditValue, Core.Model.IOC.ISignature)
    End Sub

    Private Sub cmbIPExpModul_EditValueChanged(sender As Object, e As EventArgs) Handles cmbIPExpModule.EditValueChanged
        ' Writes CurrentIPExpModule; the IP editor has no Visible or Enabled binding, so its shown
        ' state changes only when InitDataBinding runs again.
        If Not IsDBNull(cmbIPExpModule.EditValue) Then _BindingData.CurrentIPExpModule = DirectCast(cmbIPExpModule.EditValue, Core.Model.IOC.ISignature)
    End Sub

    Private Sub cmbItem1_EditValueChanged(sender As Object, e As EventArgs) Handles cmbItem1.EditValueChanged
        ' Items 1 to 3 follow the same pattern: a non-DBNull value is cast to a signature and
        ' stored in the matching Current property.
        If Not IsDBNull(cmbItem1.EditValue) Then _BindingData.CurrentItem1 = DirectCast(cmbItem1.EditValue, Core.Model.IOC.ISignature)
    End Sub

    Private Sub cmbItem2_EditValueChanged(sender As Object, e As EventArgs) Handles cmbItem2.EditValueChanged
        If Not IsDBNull(cmbItem2.EditValue) Then _BindingData.CurrentItem2 = DirectCast(cmbItem2.EditValue, Core.Model.IOC.ISignature)
    End Sub

    Private Sub cmbItem3_EditValueChanged(sender As Object, e As EventArgs) Handles cmbItem3.EditValueChanged
        If Not IsDBNull(cmbItem3.EditValue) Then _BindingData.CurrentItem3 = DirectCast(cmbItem3.EditValue, Core.Model.IOC.ISignature)
    End Sub
#End Region

#Region "Language"
    Private Sub OnLanguageChanged(message As Core.LanguageChangedMessage)
        ' A language message can still arrive after the control is disposed; touching its layout
        ' items then would fail, so the handler returns early.
        If IsDisposed Then Return
        ' The message argument is never read, which lets InitGui call this with Nothing just to
        ' set the initial captions from English keys.
        With _TranslationService
            LctrlItemPowerSupplyEdit.Text = .Translate("Power Supply")
            LctrlItemCommInterfaceEdit.Text = .Translate("Communication interface")
            LctrlItemAutZeroBalanceEdit.Text = .Translate("Automatic zero balance")
            LctrlItemLightCtrlExpEdit.Text = .Translate("Lighting control expansion")
            LctrlItemIPExpModuleEdit.Text = .Translate("IP expansion module")

            LctrlItem1.Text = .Translate("Connector")
            LctrlItem2.Text = .Translate("Insulation")
            LctrlItem3.Text = .Translate("Supportive flow monitoring")
        End With
    End Sub

#End Region

#Region "New initialization"
    Public Sub InitGui() Implements ILayoutComponent.InitGui
        ' Makes the control fill its parent before the bindings decide which rows are shown.
        AdjustLayout()
        InitDataBinding()

        ' A simulated property change with an empty name syncs the dropdown row counts once the
        ' new data sources are attached.
        OnBindingDataPropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(String.Empty))
        ' Passing Nothing works because the handler only uses the translation service.
        OnLanguageChanged(Nothing)

    End Sub

    Public Sub InitGui(bindingData As ILabControlModuleExpansionBindingData) Implements IModuleExpansionOptionsControl.InitGui
        ' Lets the old binding data detach its own handlers before it is replaced; the WithEvents
        ' assignment on the next line moves this control's PropertyChanged handler to the new
        ' object.
        If _BindingData IsNot Nothing Then _BindingData.RemoveEventHandler()
        _BindingData = bindingData
        ' The whole layout and binding setup then reruns against the new object.
        InitGui()
    End Sub
#End Region

#Region "BindingData"
    Private Sub InitDataBinding()
        ' Disposing the previous source drops its tie to the old binding data before a fresh
        ' source wraps the current one.
        If _BindingSource IsNot Nothing Then _BindingSource.Dispose()
        _BindingSource = New BindingSource
        _BindingSource.DataSource = _BindingData

#Region "Binding cmbPowerSupply"
        ' Hidden during rebinding; the final visibility is set explicitly at the end of this
        ' block.
        cmbPowerSupply.Visible = False

        ' Clearing first keeps repeated InitGui calls from adding a second binding to the same
        ' property, which WinForms rejects with an exception.
        cmbPowerSupply.DataBindings.Clear()
        cmbPowerSupply.Properties.DataSource = _BindingData.PowerSupplySignatures
        ' One-way binding: the editor shows CurrentPowerSupply but never writes it back itself;
        ' cmbPowerSupply_EditValueChanged does that.
        cmbPowerSupply.DataBindings.Add("EditValue", _BindingSource, "CurrentPowerSupply", False, DataSourceUpdateMode.Never)
        ' No value member is set, so EditValue holds the signature object itself, which the change
        ' handler casts back; the list only shows its Description.
        cmbPowerSupply.Properties.DisplayMember = "Description"
        cmbPowerSupply.Properties.Columns.Clear()
        cmbPowerSupply.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description")) ' Just one column which displays the text
        cmbPowerSupply.DataBindings.Add("Visible", _BindingSource, "HasAnyPowerSupply")
        cmbPowerSupply.DataBindings.Add("Enabled", _BindingSource, "IsPowerSupplyEnabled")

        ' Row count matches the list, e.g. four signatures give four rows; a missing list falls
        ' back to one row.
        cmbPowerSupply.Properties.DropDownRows = If(_BindingData.PowerSupplySignatures IsNot Nothing, _BindingData.PowerSupplySignatures.Count, 1)


        ' Visibility is also set directly, and the layout item, which has no binding, is shown or
        ' hidden to match so no empty caption row remains.
        cmbPowerSupply.Visible = _BindingData.HasAnyPowerSupply
        LctrlItemPowerSupplyEdit.Visibility = If(_BindingData.HasAnyPowerSupply, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)

#End Region
#Region "Binding cmbCommunicationInterface"
        ' Same rebinding sequence as the power supply block, using the communication interface
        ' properties.
        cmbCommunicationInterface.Visible = False

        cmbCommunicationInterface.DataBindings.Clear()
        cmbCommunicationInterface.Properties.DataSource = _BindingData.CommunicationInterfaceSignatures
        cmbCommunicationInterface.DataBindings.Add("EditValue", _BindingSource, "CurrentCommunicationInterface", False, DataSourceUpdateMode.Never)
        cmbCommunicationInterface.Properties.DisplayMember = "Description"
        cmbCommunicationInterface.Properties.Columns.Clear()
        cmbCommunicationInterface.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description"))
        cmbCommunicationInterface.DataBindings.Add("Visible", _BindingSource, "HasAnyCommunicationInterfaceSignatures")
        cmbCommunicationInterface.DataBindings.Add("Enabled", _BindingSource, "IsCommunicationInterfaceEnabled")
        cmbCommunicationInterface.Properties.DropDownRows = If(_BindingData.CommunicationInterfaceSignatures IsNot Nothing, _BindingData.CommunicationInterfaceSignatures.Count, 1)

        'Bei nur einer Auswahl wurde das Dropdown alleine nicht disabled. Nur und immer visible ergab im Test keinen Unterschied
        cmbCommunicationInterface.Visible = _BindingData.HasAnyCommunicationInterfaceSignatures
        LctrlItemCommInterfaceEdit.Visibility = If(_BindingData.HasAnyCommunicationInterfaceSignatures, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)

#End Region
#Region "Binding cmbAutomaticZeroBalance"
        cmbAutomaticZeroBalance.Visible = False

        cmbAutomaticZeroBalance.DataBindings.Clear()
        cmbAutomaticZeroBalance.Properties.DataSource = _BindingData.AutomaticZeroBalanceSignatures
        cmbAutomaticZeroBalance.DataBindings.Add("EditValue", _BindingSource, "CurrentAutomaticZeroBalance", False, DataSourceUpdateMode.Never)
        cmbAutomaticZeroBalance.Properties.DisplayMember = "Description"
        cmbAutomaticZeroBalance.Properties.Columns.Clear()
        cmbAutomaticZeroBalance.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description"))
        ' Unlike the neighbouring blocks, no Enabled binding is added, so this editor's enabled
        ' state is not driven by the binding data.
        cmbAutomaticZeroBalance.DataBindings.Add("Visible", _BindingSource, "HasAnyAutomaticZeroBalanceSignatures")

        'Bei nur einer Auswahl wurde das Dropdown alleine nicht disabled. Nur und immer visible ergab im Test keinen Unterschied
        cmbAutomaticZeroBalance.Properties.DropDownRows = If(_BindingData.AutomaticZeroBalanceSignatures IsNot Nothing, _BindingData.AutomaticZeroBalanceSignatures.Count, 1)

        cmbAutomaticZeroBalance.Visible = _BindingData.HasAnyAutomaticZeroBalanceSignatures
        LctrlItemAutZeroBalanceEdit.Visibility = If(_BindingData.HasAnyAutomaticZeroBalanceSignatures, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)
#End Region

        ' This is in relation to the lighting control.
        ' The lighting control expansion is not to be displayed in the tabs "Basic, Electric control, Extras, Notes"
#Region "Binding cmbLightingControlExpansion"
        cmbLightingControlExpansion.Visible = False

        cmbLightingControlExpansion.DataBindings.Clear()
        cmbLightingControlExpansion.Properties.DataSource = _BindingData.LightingControlExpansionSignatures
        cmbLightingControlExpansion.DataBindings.Add("EditValue", _BindingSource, "CurrentLightingControlExpansion", False, DataSourceUpdateMode.Never)
        cmbLightingControlExpansion.Properties.DisplayMember = "Description"
        cmbLightingControlExpansion.Properties.Columns.Clear()
        cmbLightingControlExpansion.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description"))

        ' Visibility comes from IsLightingControlExpansionRelevant and enablement from
        ' HasSomeRelevantLightingControlExpansions, so the editor can be shown yet disabled.
        cmbLightingControlExpansion.DataBindings.Add("Visible", _BindingSource, "IsLightingControlExpansionRelevant")

        cmbLightingControlExpansion.DataBindings.Add("Enabled", _BindingSource, "HasSomeRelevantLightingControlExpansions")

        ' Two rows is only a starting value; InitGui's simulated property change right afterwards
        ' replaces it with the signature count.
        cmbLightingControlExpansion.Properties.DropDownRows = 2

        'The lighting control expansion is not to be displayed in the tabs "Basic, Electric control, Extras, Notes"
        'IM0101596 - SXO04-8209 - Differentiation of control expansion in all tabs
        cmbLightingControlExpansion.Visible = _BindingData.IsLightingControlExpansionRelevant
        LctrlItemLightCtrlExpEdit.Visibility = If(_BindingData.IsLightingControlExpansionRelevant, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)
#End Region
#Region "Binding cmbIPExpModule"
        cmbIPExpModule.Visible = False

        cmbIPExpModule.DataBindings.Clear()
        ' This block binds only EditValue; visibility is computed once below from
        ' IsIPExpModuleRelevant and is not updated by later property changes.
        cmbIPExpModule.Properties.DataSource = _BindingData.IPExpModuleSignatures
        cmbIPExpModule.DataBindings.Add("EditValue", _BindingSource, "CurrentIPExpModule", False, DataSourceUpdateMode.Never)
        cmbIPExpModule.Properties.DisplayMember = "Description"
        cmbIPExpModule.Properties.Columns.Clear()
        cmbIPExpModule.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description"))
        '
        ' If the IPExpModule field is displayed, it should always remain visible
        '
        cmbIPExpModule.Properties.DropDownRows = 3

        cmbIPExpModule.Visible = _BindingData.IsIPExpModuleRelevant

        ' The layout item follows the same flag, so hiding the editor also removes its caption
        ' row.
        LctrlItemIPExpModuleEdit.Visibility = If(_BindingData.IsIPExpModuleRelevant, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)

#End Region

#Region "Binding cmbItem1"
        cmbItem1.Visible = False

        cmbItem1.DataBindings.Clear()
        cmbItem1.Properties.DataSource = _BindingData.Item1Signatures
        cmbItem1.DataBindings.Add("EditValue", _BindingSource, "CurrentItem1", False, DataSourceUpdateMode.Never)
        cmbItem1.Properties.DisplayMember = "Description"
        cmbItem1.Properties.Columns.Clear()
        cmbItem1.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description"))

        ' Visible and Enabled come from separate flags, so the connector editor can appear
        ' disabled when it is relevant but no relevant choices exist.
        cmbItem1.DataBindings.Add("Visible", _BindingSource, "IsItems1Relevant")
        cmbItem1.DataBindings.Add("Enabled", _BindingSource, "HasSomeRelevantItems1")

        ' These two rows stay in place, since the property-changed handler touches neither items 1
        ' to 3 nor the IP module.
        cmbItem1.Properties.DropDownRows = 2

        cmbItem1.Visible = _BindingData.IsItems1Relevant
        LctrlItem1.Visibility = If(_BindingData.IsItems1Relevant, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)

#End Region

#Region "Binding cmbItem2"
        cmbItem2.Visible = False

        cmbItem2.DataBindings.Clear()
        cmbItem2.Properties.DataSource = _BindingData.Item2Signatures
        cmbItem2.DataBindings.Add("EditValue", _BindingSource, "CurrentItem2", False, DataSourceUpdateMode.Never)
        cmbItem2.Properties.DisplayMember = "Description"
        cmbItem2.Properties.Columns.Clear()
        cmbItem2.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description"))
        cmbItem2.DataBindings.Add("Visible", _BindingSource, "IsItems2Relevant")
        cmbItem2.DataBindings.Add("Enabled", _BindingSource, "HasSomeRelevantItems2")

        'Bei nur einer Auswahl wurde das Dropdown alleine nicht disabled. Nur und immer visible ergab im Test keinen Unterschied
        cmbItem2.Properties.DropDownRows = If(_BindingData.Item2Signatures IsNot Nothing, _BindingData.Item2Signatures.Count, 1)

        cmbItem2.Visible = _BindingData.IsItems2Relevant
        LctrlItem2.Visibility = If(_BindingData.IsItems2Relevant, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)

#End Region

#Region "Binding cmbItem3"
        cmbItem3.Visible = False

        cmbItem3.DataBindings.Clear()
        cmbItem3.Properties.DataSource = _BindingData.Item3Signatures
        cmbItem3.DataBindings.Add("EditValue", _BindingSource, "CurrentItem3", False, DataSourceUpdateMode.Never)
        cmbItem3.Properties.DisplayMember = "Description"
        cmbItem3.Properties.Columns.Clear()
        cmbItem3.Properties.Columns.Add(New DevExpress.XtraEditors.Controls.LookUpColumnInfo("Description"))
        cmbItem3.DataBindings.Add("Visible", _BindingSource, "IsItems3Relevant")
        cmbItem3.DataBindings.Add("Enabled", _BindingSource, "HasSomeRelevantItems3")

        'Bei nur einer Auswahl wurde das Dropdown alleine nicht disabled. Nur und immer visible ergab im Test keinen Unterschied
        cmbItem3.Properties.DropDownRows = If(_BindingData.Item3Signatures IsNot Nothing, _BindingData.Item3Signatures.Count, 1)

        cmbItem3.Visible = _BindingData.IsItems3Relevant
        ' Caption row for item 3 is shown or hidden with its editor, matching the other blocks.
        LctrlItem3.Visibility = If(_BindingData.IsItems3Relevant, DevExpress.XtraLayout.Utils.LayoutVisibility.Always, DevExpress.XtraLayout.Utils.LayoutVisibility.Never)

#End Region

    End Sub
#End Region

#Region "Helper"
    Private Sub AdjustLayout()
        ' Anchor and dock are set so the control fills its parent container.
        Me.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
        Me.Dock = DockStyle.Fill
    End Sub
#End Region

End Class
