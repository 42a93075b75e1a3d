' Hosts the editor for a project's default settings, with one edit control for each lab control
' part, each given the ProjectSetting stored under that part's name in the project's Settings
' dictionary. ShowDefaultSettings takes or looks up a ProjectItem, and CreateView fills an empty
' Settings dictionary with six fresh entries. InitializeControls then hands the settings to the
' edit controls and wires the data bindings, and defaults are written only into a freshly filled
' project. Each edit control's Modified flag flows through a bound Modified property of this
' control into ModifiedDefaultSettings, which drives whether the accept and revert buttons are
' enabled. Those buttons end in SaveDefaultSettings or RevertDefaultSettings, which forward to
' each of the five edit controls.
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports CommonServiceLocator
Imports CYSADEX.Core.Validation
Imports CYSADEX.Core.Extensions

''' <summary>
''' Also serves as the BindingSource's data source, so its public Modified properties are the
''' binding targets of the edit controls and the action buttons.
''' </summary>
Public Class ProjectSettingsDefaultSettingsControl
    Implements IValidatableData

    ''' <summary>
    ''' Set only by CreateView. InitializeControls and SetDefaultValues read it, so a
    ''' ShowDefaultSettings overload must run before SetDefaultValues is called from outside.
    ''' </summary>
    Private project As ProjectItem
    Private _ModifiedDefaultSettings As Boolean
    Private _ModifiedFumeCupboard As Boolean
    Private _ModifiedVariableSupply As Boolean
    Private _ModifiedConstantSupply As Boolean
    Private _ModifiedAdditionalSupply As Boolean
    Private _ModifiedRoomControlInput As Boolean
    Private _ModifiedRoomControlOutput As Boolean

    ''' <summary>
    ''' Enabled state of both action buttons, which InitializeControls binds to this property.
    ''' </summary>
    Public Property ModifiedDefaultSettings As Boolean
        Get
            ' Computed live from the five edit controls rather than from the backing field.
            ' Example: FumeCupboard reports Modified True while VariableSupply later reports
            ' False. The VariableSupply setter passes False down here, yet this getter still
            ' returns True, so the buttons stay enabled until every control is clean.
            Return ProjectSettingsEditControlFumeCupboard.Modified OrElse
                   ProjectSettingsEditControlVariableSupply.Modified OrElse
                   ProjectSettingsEditControlConstantSupply.Modified OrElse
                   ProjectSettingsEditControlRoomControlInput.Modified OrElse
                   ProjectSettingsEditControlRoomControlOutput.Modified
        End Get
        Set(value As Boolean)
            ' Stored, but the getter above ignores it; the setter's real effect is the binding
            ' refresh below.
            _ModifiedDefaultSettings = value
            ' The action buttons bound to ModifiedDefaultSettings read it again (Mono reads a bound
            ' value again only on the change event of that value).
            WizardHeadlineDefaultSettings.frmActionButtons.AcceptChangesButton.DataBindings("Enabled")?.ReadValue()
            ' The null-conditional skips the refresh when no "Enabled" binding exists yet, as
            ' before InitializeControls has added one, because the collection's indexer then
            ' returns Nothing.
            WizardHeadlineDefaultSettings.frmActionButtons.RevertChangesButton.DataBindings("Enabled")?.ReadValue()
        End Set
    End Property

    ''' <summary>
    ''' Binding target for the FumeCupboard edit control's Modified. With OnPropertyChanged, each
    ''' change on the control arrives here immediately. The setters of the other parts follow the
    ''' same pattern.
    ''' </summary>
    Public Property ModifiedFumeCupboard As Boolean
        Get
            Return _ModifiedFumeCupboard
        End Get
        Set(value As Boolean)
            ' Routing through ModifiedDefaultSettings triggers the button refresh. The buttons
            ' then show the OR of all controls, whatever value is passed.
            ModifiedDefaultSettings = value
            _ModifiedFumeCupboard = value
        End Set
    End Property

    Public Property ModifiedVariableSupply As Boolean
        Get
            Return _ModifiedVariableSupply
        End Get
        Set(value As Boolean)
            ModifiedDefaultSettings = value
            _ModifiedVariableSupply = value
        End Set
    End Property

    Public Property ModifiedConstantSupply As Boolean
        Get
            Return _ModifiedConstantSupply
        End Get
        Set(value As Boolean)
            ModifiedDefaultSettings = value
            _ModifiedConstantSupply = value
        End Set
    End Property

    Public Property ModifiedAdditionalSupply As Boolean
        Get
            Return _ModifiedAdditionalSupply
        End Get
        Set(value As Boolean)
            ModifiedDefaultSettings = value
            _ModifiedAdditionalSupply = value
        End Set
    End Property

    Public Property ModifiedRoomControlInput As Boolean
        Get
            Return _ModifiedRoomControlInput
        End Get
        Set(value As Boolean)
            ModifiedDefaultSettings = value
            _ModifiedRoomControlInput = value
        End Set
    End Property

    Public Property ModifiedRoomControlOutput As Boolean
        Get
            Return _ModifiedRoomControlOutput
        End Get
        Set(value As Boolean)
            ModifiedDefaultSettings = value
            _ModifiedRoomControlOutput = value
        End Set
    End Property

    ''' <summary>
    ''' Runs on every CreateView, so it may be called repeatedly for the same control instance.
    ''' </summary>
    Private Sub InitializeControls()
        ' Skipped when EnvironmentHelper reports the development environment, presumably for
        ' designer rendering, where no project or services are available.
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        ' Makes the Modified properties above resolvable by name for the bindings added below.
        BindingSourceDefaultSettings.DataSource = Me

        ' Settings are looked up by the enum member's name, the same keys CreateView adds.
        ' AdditionalSupply has no edit control here, so its entry is never passed on.
        ProjectSettingsEditControlFumeCupboard.InitializeControls(CType(project.Settings(ProjectSetting.LabControlParts.FumeCupboard.ToString), ProjectSetting), ProjectSetting.LabControlParts.FumeCupboard)
        ProjectSettingsEditControlVariableSupply.InitializeControls(CType(project.Settings(ProjectSetting.LabControlParts.VariableSupply.ToString), ProjectSetting), ProjectSetting.LabControlParts.VariableSupply)
        ProjectSettingsEditControlConstantSupply.InitializeControls(CType(project.Settings(ProjectSetting.LabControlParts.ConstantSupply.ToString), ProjectSetting), ProjectSetting.LabControlParts.ConstantSupply)
        ProjectSettingsEditControlRoomControlOutput.InitializeControls(CType(project.Settings(ProjectSetting.LabControlParts.RoomControlOutput.ToString), ProjectSetting), ProjectSetting.LabControlParts.RoomControlOutput)
        ProjectSettingsEditControlRoomControlInput.InitializeControls(CType(project.Settings(ProjectSetting.LabControlParts.RoomControlInput.ToString), ProjectSetting), ProjectSetting.LabControlParts.RoomControlInput)

        ' Each Clear precedes its Add because WinForms throws when two bindings target the same
        ' control property, which a second CreateView on this instance would otherwise cause.
        ProjectSettingsEditControlFumeCupboard.DataBindings.Clear()
        ' Formatting disabled, and OnPropertyChanged pushes the control's Modified into
        ' ModifiedFumeCupboard as soon as the control reports the change.
        ProjectSettingsEditControlFumeCupboard.DataBindings.Add("Modified", BindingSourceDefaultSettings, "ModifiedFumeCupboard", False, DataSourceUpdateMode.OnPropertyChanged)
        ProjectSettingsEditControlVariableSupply.DataBindings.Clear()
        ProjectSettingsEditControlVariableSupply.DataBindings.Add("Modified", BindingSourceDefaultSettings, "ModifiedVariableSupply", False, DataSourceUpdateMode.OnPropertyChanged)
        ProjectSettingsEditControlConstantSupply.DataBindings.Clear()
        ProjectSettingsEditControlConstantSupply.DataBindings.Add("Modified", BindingSourceDefaultSettings, "ModifiedConstantSupply", False, DataSourceUpdateMode.OnPropertyChanged)
        ProjectSettingsEditControlRoomControlInput.DataBindings.Clear()
        ProjectSettingsEditControlRoomControlInput.DataBindings.Add("Modified", BindingSourceDefaultSettings, "ModifiedRoomControlInput", False, DataSourceUpdateMode.OnPropertyChanged)
        ProjectSettingsEditControlRoomControlOutput.DataBindings.Clear()
        ProjectSettingsEditControlRoomControlOutput.DataBindings.Add("Modified", BindingSourceDefaultSettings, "ModifiedRoomControlOutput", False, DataSourceUpdateMode.OnPropertyChanged)
        WizardHeadlineDefaultSettings.frmActionButtons.AcceptChangesButton.DataBindings.Clear()
        ' Both buttons share the one source property, so they are always enabled or disabled
        ' together.
        WizardHeadlineDefaultSettings.frmActionButtons.AcceptChangesButton.DataBindings.Add("Enabled", BindingSourceDefaultSettings, "ModifiedDefaultSettings", False, DataSourceUpdateMode.OnPropertyChanged)
        WizardHeadlineDefaultSettings.frmActionButtons.RevertChangesButton.DataBindings.Clear()
        WizardHeadlineDefaultSettings.frmActionButtons.RevertChangesButton.DataBindings.Add("Enabled", BindingSourceDefaultSettings, "ModifiedDefaultSettings", False, DataSourceUpdateMode.OnPropertyChanged)

        ' Runs last so the edit controls, already initialized above, receive their translated
        ' captions.
        Translate()
    End Sub

    Public Sub SetDefaultValues()

        ' The defaults run only once per project. Afterwards FumeCupboard.Cladding holds
        ' CladdingOptions.FalseValue, so later calls skip everything.
        If Not CType(project.Settings("FumeCupboard"), ProjectSetting).Cladding.HasValue Then
            ' AdditionalSupply matches no Case and keeps the values of its new ProjectSetting.
            For Each kvp As KeyValuePair(Of String, IProjectSetting) In project.Settings
                Select Case kvp.Key
                    Case "FumeCupboard"
                        CType(kvp.Value, ProjectSetting).Accessoires = AccessoiresOptions.Containers
                        CType(kvp.Value, ProjectSetting).Material = MaterialOptions.PP
                        CType(kvp.Value, ProjectSetting).AutoZero = AutoZeroOptions.TrueValue
                        CType(kvp.Value, ProjectSetting).PowerSupply = PowerSupplyOptions.Wall
                        CType(kvp.Value, ProjectSetting).CommunicationInterface = CommunicationInterfaceOptions.AMLAN
                        CType(kvp.Value, ProjectSetting).Cladding = CladdingOptions.FalseValue
                        CType(kvp.Value, ProjectSetting).Flange = FlangeOptions.FalseValue
                        CType(kvp.Value, ProjectSetting).Actuator = Actuator.Fixed
                    ' VariableSupply and RoomControlInput get identical defaults, differing from
                    ' FumeCupboard only in Material PP2 and Accessoires Without.
                    Case "VariableSupply", "RoomControlInput"
                        CType(kvp.Value, ProjectSetting).Material = MaterialOptions.PP2
                        CType(kvp.Value, ProjectSetting).Accessoires = AccessoiresOptions.Without
                        CType(kvp.Value, ProjectSetting).AutoZero = AutoZeroOptions.TrueValue
                        CType(kvp.Value, ProjectSetting).PowerSupply = PowerSupplyOptions.Wall
                        CType(kvp.Value, ProjectSetting).CommunicationInterface = CommunicationInterfaceOptions.AMLAN
                        CType(kvp.Value, ProjectSetting).Cladding = CladdingOptions.FalseValue
                        CType(kvp.Value, ProjectSetting).Flange = FlangeOptions.FalseValue
                        CType(kvp.Value, ProjectSetting).Actuator = Actuator.Fixed
                    ' ConstantSupply gets only material, accessory, cladding and flange values;
                    ' AutoZero, PowerSupply, CommunicationInterface and Actuator stay unset.
                    Case "ConstantSupply"
                        CType(kvp.Value, ProjectSetting).Material = MaterialOptions.PVC
                        CType(kvp.Value, ProjectSetting).Accessoires = AccessoiresOptions.Without
                        CType(kvp.Value, ProjectSetting).Cladding = CladdingOptions.FalseValue
                        CType(kvp.Value, ProjectSetting).Flange = FlangeOptions.FalseValue
                    ' RoomControlOutput sets no Cladding or Flange, unlike the other parts.
                    Case "RoomControlOutput"
                        CType(kvp.Value, ProjectSetting).Material = MaterialOptions.PP2
                        CType(kvp.Value, ProjectSetting).Accessoires = AccessoiresOptions.Without
                        CType(kvp.Value, ProjectSetting).AutoZero = AutoZeroOptions.TrueValue
                        CType(kvp.Value, ProjectSetting).PowerSupply = PowerSupplyOptions.Wall
                        CType(kvp.Value, ProjectSetting).CommunicationInterface = CommunicationInterfaceOptions.AMLAN
                        CType(kvp.Value, ProjectSetting).Actuator = Actuator.Fixed
                End Select
            Next
        End If

    End Sub

    Private Sub Translate()
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If
        ' The service is resolved on each call from the global CommonServiceLocator container.
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        WizardHeadlineDefaultSettings.HeaderLabel = translatingService.Translate("Default Settings")
        WizardHeadlineDefaultSettings.WizardName = translatingService.Translate("These settings will be applied to new products configured in the Lab Control Assistent")

        ' Each tab page and the edit control on it are given the same translation key, so their
        ' captions always match.
        XtraTabPageExtractor.Text = translatingService.Translate("Extractor")
        ProjectSettingsEditControlFumeCupboard.Text = translatingService.Translate("Extractor")

        XtraTabPageVariable.Text = translatingService.Translate("VariableOutputInput")
        ProjectSettingsEditControlVariableSupply.Text = translatingService.Translate("VariableOutputInput")

        XtraTabPageConstant.Text = translatingService.Translate("ConstantOutput")
        ProjectSettingsEditControlConstantSupply.Text = translatingService.Translate("ConstantOutput")

        XtraTabPageRoomControlOutput.Text = translatingService.Translate("RoomControlOutput")
        ProjectSettingsEditControlRoomControlOutput.Text = translatingService.Translate("RoomControlOutput")

        ' The tab page field named RoomSupply carries the RoomControlInput caption.
        XtraTabPageRoomSupply.Text = translatingService.Translate("RoomControlInput")
        ProjectSettingsEditControlRoomControlInput.Text = translatingService.Translate("RoomControlInput")

    End Sub

    ''' <summary>
    ''' Example: a new project with zero settings gets six entries, including AdditionalSupply.
    ''' InitializeControls then wires five of them, and SetDefaultValues fills them. A project that
    ''' already has any settings skips both the additions and the defaults.
    ''' </summary>
    Private Sub CreateView(pItem As ProjectItem)
        project = pItem
        Dim applyDefaults = False

        If project.Settings.Count = 0 Then
            project.Settings.Add(ProjectSetting.LabControlParts.FumeCupboard.ToString, New ProjectSetting())
            project.Settings.Add(ProjectSetting.LabControlParts.VariableSupply.ToString, New ProjectSetting())
            project.Settings.Add(ProjectSetting.LabControlParts.ConstantSupply.ToString, New ProjectSetting())
            project.Settings.Add(ProjectSetting.LabControlParts.AdditionalSupply.ToString, New ProjectSetting())
            project.Settings.Add(ProjectSetting.LabControlParts.RoomControlOutput.ToString, New ProjectSetting())
            project.Settings.Add(ProjectSetting.LabControlParts.RoomControlInput.ToString, New ProjectSetting())
            applyDefaults = True
        End If

        ' Controls are initialized before the defaults are written, so SetDefaultValues changes
        ' the same ProjectSetting entries after they were passed to the edit controls.
        InitializeControls()

        If applyDefaults Then SetDefaultValues()
    End Sub

    ''' <summary>
    ''' Lets the caller supply the project explicitly instead of taking the service's current one.
    ''' </summary>
    Public Sub ShowDefaultSettings(pItem As ProjectItem)

        CreateView(pItem)
    End Sub

    Public Sub ShowDefaultSettings()

        ' Resolves the project service from the locator and shows whatever ProjectItem it returns.
        Dim projectService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        Dim _project = projectService.GetProjectItem()

        CreateView(_project)
    End Sub

    Private Sub WizardHeadlineDefaultSettings_ActionSelected(sender As Object, e As ActionButtons.ActionSelectedEventArgs) Handles WizardHeadlineDefaultSettings.ActionSelected
        ' Actions other than accept and revert fall through and are ignored.
        Select Case e.SelectedAction
            Case ActionButtons.ButtonAction.AcceptChanges
                SaveDefaultSettings()
            Case ActionButtons.ButtonAction.RevertChanges
                RevertDefaultSettings()
        End Select
    End Sub

    ''' <summary>
    ''' Forwards to the five edit controls in a fixed order. The AdditionalSupply setting has no
    ''' edit control and is not touched.
    ''' </summary>
    Public Sub RevertDefaultSettings()
        ProjectSettingsEditControlFumeCupboard.RevertDefaultSettings()
        ProjectSettingsEditControlVariableSupply.RevertDefaultSettings()
        ProjectSettingsEditControlConstantSupply.RevertDefaultSettings()
        ProjectSettingsEditControlRoomControlOutput.RevertDefaultSettings()
        ProjectSettingsEditControlRoomControlInput.RevertDefaultSettings()
    End Sub

    ''' <summary>
    ''' Persisting is delegated entirely to the edit controls, in the same order as revert.
    ''' </summary>
    Public Sub SaveDefaultSettings()
        ProjectSettingsEditControlFumeCupboard.SaveDefaultSettings()
        ProjectSettingsEditControlVariableSupply.SaveDefaultSettings()
        ProjectSettingsEditControlConstantSupply.SaveDefaultSettings()
        ProjectSettingsEditControlRoomControlOutput.SaveDefaultSettings()
        ProjectSettingsEditControlRoomControlInput.SaveDefaultSettings()

    End Sub


    ''' <summary>
    ''' Keeps a 20-pixel margin. Example: at 800×600 with a headline 60 pixels high, the panel
    ''' becomes 780 wide and 600 − (60 + 20) = 520 high.
    ''' </summary>
    Private Sub ProjectSettingsDefaultSettingsControl_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        PnlProjectSettingsLC.Width = Me.Width - 20
        WizardHeadlineDefaultSettings.Width = Me.Width - 20
        PnlProjectSettingsLC.Height = Me.Height - (WizardHeadlineDefaultSettings.Height + 20)
    End Sub

#Region "IValidatableData"
    Public ReadOnly Property Validations As ValidationCollection Implements IValidatableData.Validations
        Get
            Return Nothing
        End Get
    End Property

    Public Sub ResetValidations() Implements IValidatableData.ResetValidations
        Throw New NotImplementedException("IValidatableData.ResetValidations not implemented!")
    End Sub

    ''' <summary>
    ''' Fixed at True regardless of this control's state.
    ''' </summary>
    Public ReadOnly Property IsImmediateSolutionRequired As Boolean Implements IValidatableData.IsImmediateSolutionRequired
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property IsValid As Boolean Implements IValidatableData.IsValid
        Get
            Return False
        End Get

    End Property

#End Region

End Class
