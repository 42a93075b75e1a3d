' Edits the default settings of a ProjectSetting with check boxes and radio groups.
' InitializeControls binds every editor to a property of the setting through BindingSource with
' DataSourceUpdateMode.Never, so edits stay in the controls until SaveDefaultSettings pushes them
' into the setting; RevertDefaultSettings reads the stored values back. Change handlers keep
' dependent options locked: RS232 power turns off the light switch, PP material turns off
' cladding, and the flange check box chooses between Load and Counterflange. The firstTime flag
' keeps Modified from turning True until the control has first become visible, and
' InitializeControls must run before saving or reverting.
Imports System.ComponentModel
Imports DevExpress
Imports CommonServiceLocator
Imports DevExpress.XtraEditors

Public Class ProjectSettingsDefaultSettingsEditControl
    Implements INotifyPropertyChanged

#Region "-- Members --"
    Private _Modified As Boolean

    Private _Settings As ProjectSetting

    Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

    ''' <summary>
    ''' True until the control first becomes visible; while it is True, OnValueChanged leaves
    ''' Modified alone, so value changes made while setting up are not counted as user edits.
    ''' </summary>
    Private firstTime As Boolean = True
#End Region '-- Members --

    ''' <summary>
    ''' Browsable(False) keeps this runtime state out of the designer's property grid.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    Public Property Modified As Boolean
        Get
            Return _Modified
        End Get
        Set(ByVal value As Boolean)
            _Modified = value
            NotifyPropertyChanged()
            RaiseEvent ModifiedChanged(Me, EventArgs.Empty)
        End Set
    End Property

    ''' <summary>Raised with PropertyChanged, for bindings that follow only the property's own event.</summary>
    Public Event ModifiedChanged As EventHandler

    ''' <summary>
    ''' Hides both the check box and its layout item, so the layout closes the gap. The getter reads
    ''' chkLightSwitch.Visible, which in Windows Forms also reports False while any parent is
    ''' hidden.
    ''' </summary>
    Public Property ShowEMLight As Boolean
        Get
            Return chkLightSwitch.Visible
        End Get
        Set(value As Boolean)
            chkLightSwitch.Visible = value
            If value Then
                LCI_chkLightSwitch.Visibility = XtraLayout.Utils.LayoutVisibility.Always
            Else
                LCI_chkLightSwitch.Visibility = XtraLayout.Utils.LayoutVisibility.Never
            End If
        End Set
    End Property

    Public Property ShowElabFunctions As Boolean
        Get
            If LCGElabFunction.Visibility.Equals(XtraLayout.Utils.LayoutVisibility.Always) Then
                ' Assigning to the property name inside its own getter sets the return value, so
                ' this returns True only for LayoutVisibility.Always.
                ShowElabFunctions = True

            Else
                ShowElabFunctions = False
            End If
        End Get
        Set(ByVal value As Boolean)
            If value Then
                LCGElabFunction.Visibility = XtraLayout.Utils.LayoutVisibility.Always

            Else
                LCGElabFunction.Visibility = XtraLayout.Utils.LayoutVisibility.Never
            End If
            ' The ElabFunctions radio item exists only when InitializeControls built the material
            ' list for a part other than AnalogMeasuring, so a missing item returns -1 and is
            ' skipped.
            Dim index As Integer = RadioGroupMaterial.Properties.Items.GetItemIndexByValue(MaterialOptions.ElabFunctions)
            If index >= 0 Then
                RadioGroupMaterial.Properties.Items.Item(index).Enabled = value
            End If
        End Set
    End Property

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub

    Private Sub Translate()
        ' The service is looked up through ServiceLocator.Current on each call, so the locator
        ' must be configured before InitializeControls runs.
        Dim _TranslatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' Each caption's current text is the lookup key, so the result depends on whatever text is
        ' shown at the moment of the call.
        GroupBoxAccessoires.Text = _TranslatingService.Translate(GroupBoxAccessoires.Text)
        GroupBoxCommunicationInterface.Text = _TranslatingService.Translate(GroupBoxCommunicationInterface.Text)
        GroupBoxPowerSupply.Text = _TranslatingService.Translate(GroupBoxPowerSupply.Text)
        GroupBoxMaterial.Text = _TranslatingService.Translate(GroupBoxMaterial.Text)
        GroupBoxActuator.Text = _TranslatingService.Translate(GroupBoxActuator.Text)
        chkFlange.Properties.Caption = _TranslatingService.Translate(chkFlange.Properties.Caption)
        chkAutoZero.Properties.Caption = _TranslatingService.Translate(chkAutoZero.Properties.Caption)
        chkLightSwitch.Properties.Caption = _TranslatingService.Translate(chkLightSwitch.Properties.Caption)
        chkCladding.Properties.Caption = _TranslatingService.Translate(chkCladding.Properties.Caption)
    End Sub

    ''' <summary>
    ''' lcPart only affects which materials are offered.
    ''' </summary>
    Public Sub InitializeControls(ByRef settings As ProjectSetting, lcPart As ProjectSetting.LabControlParts)
        BindingSource.DataSource = settings
        _Settings = settings

        chkCladding.DataBindings.Clear()
        ' With DataSourceUpdateMode.Never, control edits are not written to the setting as the
        ' user works; they reach it only through the binding WriteValue calls in
        ' SaveDefaultSettings. Clearing first prevents a second call from adding a duplicate
        ' binding for the same property.
        chkCladding.DataBindings.Add("EditValue", BindingSource, "CladdingValueInteger", False, DataSourceUpdateMode.Never)

        chkAutoZero.DataBindings.Clear()
        chkAutoZero.DataBindings.Add("EditValue", BindingSource, "AutozeroValueInteger", False, DataSourceUpdateMode.Never)

        chkFlange.DataBindings.Clear()
        chkFlange.DataBindings.Add("EditValue", BindingSource, "FlangeValueInteger", False, DataSourceUpdateMode.Never)

        chkLightSwitch.DataBindings.Clear()
        chkLightSwitch.DataBindings.Add("EditValue", BindingSource, "LightSwitchValueInteger", False, DataSourceUpdateMode.Never)

        RadioGroupCommunicationInterface.DataBindings.Clear()
        RadioGroupCommunicationInterface.DataBindings.Add("EditValue", BindingSource, "CommunicationInterface", False, DataSourceUpdateMode.Never)
        RadioGroupCommunicationInterface.Properties.Items.Clear()
        ' NotSet is left out here, so the user cannot choose it; the other radio groups list every
        ' enum value. Each item stores the enum value itself and shows its description as the
        ' caption.
        For Each e As System.Enum In (From x As System.Enum In CYSADEX.Core.ProjectSettingsHelper.GetEnumValues(GetType(CommunicationInterfaceOptions)) _
                                   Where Not x.Equals(CommunicationInterfaceOptions.NotSet))
            RadioGroupCommunicationInterface.Properties.Items.Add(
                New XtraEditors.Controls.RadioGroupItem(e, CYSADEX.Core.ProjectSettingsHelper.GetDescription(e)))
        Next

        RadioGroupPowerSupply.DataBindings.Clear()
        RadioGroupPowerSupply.DataBindings.Add("EditValue", BindingSource, "PowerSupply", False, DataSourceUpdateMode.Never)
        RadioGroupPowerSupply.Properties.Items.Clear()
        For Each e As System.Enum In CYSADEX.Core.ProjectSettingsHelper.GetEnumValues(GetType(PowerSupplyOptions))
            RadioGroupPowerSupply.Properties.Items.Add(
                New XtraEditors.Controls.RadioGroupItem(e, CYSADEX.Core.ProjectSettingsHelper.GetDescription(e)))
        Next

        RadioGroupMaterial.DataBindings.Clear()
        RadioGroupMaterial.DataBindings.Add("EditValue", BindingSource, "Material", False, DataSourceUpdateMode.Never)
        RadioGroupMaterial.Properties.Items.Clear()
        For Each e As System.Enum In CYSADEX.Core.ProjectSettingsHelper.GetEnumValues(GetType(MaterialOptions))
            ' For AnalogMeasuring the list holds Plastic, Steel and Silicon; for other parts it
            ' holds Plastic, Steel, the value 2 and ElabFunctions.
            If lcPart = ProjectSetting.LabControlParts.AnalogMeasuring Then
                Select Case CType(e, MaterialOptions)
                    Case MaterialOptions.Plastic, MaterialOptions.Steel, MaterialOptions.Silicon
                        RadioGroupMaterial.Properties.Items.Add(
                            New XtraEditors.Controls.RadioGroupItem(e, CYSADEX.Core.ProjectSettingsHelper.GetDescription(e)))
                End Select
            Else
                Select Case CType(e, MaterialOptions)
                    Case MaterialOptions.Plastic, MaterialOptions.Steel, CType(2, MaterialOptions), MaterialOptions.ElabFunctions
                        RadioGroupMaterial.Properties.Items.Add(
            New XtraEditors.Controls.RadioGroupItem(e, CYSADEX.Core.ProjectSettingsHelper.GetDescription(e)))
                End Select
            End If

        Next

        RadioGroupAccesoires.DataBindings.Clear()
        RadioGroupAccesoires.DataBindings.Add("EditValue", BindingSource, "Accessoires", False, DataSourceUpdateMode.Never)
        RadioGroupAccesoires.Properties.Items.Clear()
        For Each e As System.Enum In CYSADEX.Core.ProjectSettingsHelper.GetEnumValues(GetType(AccessoiresOptions))
            RadioGroupAccesoires.Properties.Items.Add(
                New XtraEditors.Controls.RadioGroupItem(e, CYSADEX.Core.ProjectSettingsHelper.GetDescription(e)))
        Next
        ' Counterflange starts disabled; OnFlangeChanged enables it only while the flange box is
        ' checked.
        Dim indexFlange As Integer = RadioGroupAccesoires.Properties.Items.GetItemIndexByValue(AccessoiresOptions.Counterflange)
        RadioGroupAccesoires.Properties.Items.Item(indexFlange).Enabled = False

        Translate()
        ' Clears any Modified state left by rebinding and refilling the editors above.
        Modified = False

        RadioGroupActuator.DataBindings.Clear()
        RadioGroupActuator.DataBindings.Add("EditValue", BindingSource, "Actuator", False, DataSourceUpdateMode.Never)
        RadioGroupActuator.Properties.Items.Clear()
        For Each e As System.Enum In CYSADEX.Core.ProjectSettingsHelper.GetEnumValues(GetType(Actuator))
            RadioGroupActuator.Properties.Items.Add(
                New XtraEditors.Controls.RadioGroupItem(e, CYSADEX.Core.ProjectSettingsHelper.GetDescription(e)))
        Next
    End Sub

    Private Sub NotifyPropertyChanged(Optional ByVal propertyName As String = Nothing)
        ' Called without a name, the event carries a null property name, which by convention tells
        ' listeners that all properties may have changed.
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

    ''' <summary>
    ''' Walks the control tree depth-first, so bindings on editors nested inside group boxes and
    ''' layout containers are written as well.
    ''' </summary>
    Private Sub WriteValue(ByVal ctrls As Control.ControlCollection)
        Dim _controlEnum As IEnumerator = ctrls.GetEnumerator
        While _controlEnum.MoveNext
            Dim _control As Control = CType(_controlEnum.Current, Control)
            For Each _binding As Binding In _control.DataBindings
                _binding.WriteValue()
            Next
            If _control.Controls.Count > 0 Then
                WriteValue(_control.Controls)
            End If
        End While
    End Sub

    Public Sub SaveDefaultSettings()
        ' Suppresses BindingSource list-change notifications while each binding writes its value
        ' one at a time, and turns them back on afterwards.
        BindingSource.RaiseListChangedEvents = False

        WriteValue(Me.Controls)

        BindingSource.RaiseListChangedEvents = True
        Modified = False
    End Sub

    Private Sub ReadValue(ByVal ctrls As Control.ControlCollection)
        Dim _controlEnum As IEnumerator = ctrls.GetEnumerator
        While _controlEnum.MoveNext
            Dim _control As Control = CType(_controlEnum.Current, Control)
            For Each _binding As Binding In _control.DataBindings
                _binding.ReadValue()
            Next
            If _control.Controls.Count > 0 Then
                ReadValue(_control.Controls)
            End If
        End While
        ' Runs once for each container level visited, so Modified ends up False after any nested
        ' read.
        Modified = False
    End Sub

    Public Sub RevertDefaultSettings()
        ' Reloads every editor from the setting and discards unsaved edits. Reading can raise
        ' change events that reach OnValueChanged and set Modified, so it is cleared afterwards.
        ReadValue(Me.Controls)
        Modified = False

        ' The locks follow the restored values, also where reading them changed nothing.
        OnMaterialChanged(Nothing, Nothing)
        OnPowerSupplyChanged(Nothing, Nothing)
        OnFlangeChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' This handler also runs alongside OnValueChanged for the same event. If there is no value, or
    ''' the value is DBNull, the light switch lock is left as it was.
    ''' </summary>
    Private Sub OnPowerSupplyChanged(sender As Object, e As EventArgs) Handles RadioGroupPowerSupply.EditValueChanged
        If Not RadioGroupPowerSupply.EditValue Is Nothing AndAlso
           Not RadioGroupPowerSupply.EditValue.Equals(DBNull.Value) Then

            ' Example: choosing RS232 unchecks the light switch and disables it; choosing any
            ' other supply enables it again but does not re-check it.
            If CInt(RadioGroupPowerSupply.EditValue) = Core.PowerSupplyOptions.RS232 Then
                chkLightSwitch.Checked = False
                chkLightSwitch.Enabled = False
            Else
                chkLightSwitch.Enabled = True
            End If
        End If
    End Sub

    Private Sub OnMaterialChanged(sender As Object, e As EventArgs) Handles RadioGroupMaterial.EditValueChanged
        If Not RadioGroupMaterial.EditValue Is Nothing AndAlso
           Not RadioGroupMaterial.EditValue.Equals(DBNull.Value) Then

            ' PP forces cladding off and locked in the same way that RS232 locks the light switch.
            If CInt(RadioGroupMaterial.EditValue) = MaterialOptions.PP Then
                chkCladding.Checked = False
                chkCladding.Enabled = False
            Else
                chkCladding.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handling both CheckedChanged and CheckStateChanged can run this twice per click; each run
    ''' sets the same enabled states, so repeating it changes nothing.
    ''' </summary>
    Private Sub OnFlangeChanged(sender As Object, e As EventArgs) Handles chkFlange.CheckedChanged, chkFlange.CheckStateChanged
        Dim index3 As Integer = RadioGroupAccesoires.Properties.Items.GetItemIndexByValue(AccessoiresOptions.Counterflange)
        If index3 >= 0 Then
            ' Counterflange is disabled first and re-enabled only in the checked branch. This
            ' keeps it available only while a flange is selected.
            RadioGroupAccesoires.Properties.Items(index3).Enabled = False
            If Me.chkFlange.CheckState = CheckState.Checked Then
                Dim index2 As Integer = RadioGroupAccesoires.Properties.Items.GetItemIndexByValue(AccessoiresOptions.Load)
                RadioGroupAccesoires.Properties.Items(index2).Enabled = False
                Dim index4 As Integer = RadioGroupAccesoires.Properties.Items.GetItemIndexByValue(AccessoiresOptions.Counterflange)
                RadioGroupAccesoires.Properties.Items(index4).Enabled = True
                If Not RadioGroupAccesoires.EditValue Is Nothing AndAlso
                   Not RadioGroupAccesoires.EditValue.Equals(DBNull.Value) Then
                    ' Example: with Load selected, checking the flange box disables Load and moves
                    ' the selection to Without, so a disabled item never stays selected.
                    If CInt(RadioGroupAccesoires.EditValue) = AccessoiresOptions.Load Then
                        RadioGroupAccesoires.EditValue = AccessoiresOptions.Without
                    End If
                End If
            Else
                Dim index2 As Integer = RadioGroupAccesoires.Properties.Items.GetItemIndexByValue(AccessoiresOptions.Load)
                ' Unchecking the flange frees Load again but leaves Counterflange disabled and the
                ' current selection unchanged.
                RadioGroupAccesoires.Properties.Items(index2).Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every editor shares this handler, so any value change after the first showing marks the
    ''' control as modified.
    ''' </summary>
    Private Sub OnValueChanged(sender As Object, e As EventArgs) Handles chkCladding.CheckedChanged, chkLightSwitch.CheckedChanged, chkAutoZero.CheckedChanged,
                                                                        RadioGroupCommunicationInterface.EditValueChanged, RadioGroupPowerSupply.EditValueChanged, RadioGroupMaterial.EditValueChanged,
                                                                        RadioGroupAccesoires.EditValueChanged, chkFlange.CheckedChanged, RadioGroupActuator.EditValueChanged
        If firstTime = False Then
            Modified = True
        End If
    End Sub

    Private Sub ProjectSettingsEditControl_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        ' Only the first time the control becomes visible clears firstTime; later changes of
        ' visibility leave it alone.
        If firstTime = True And Me.Visible = True Then
            firstTime = False
        End If
        If Me.Visible = True Then
            ' The flange-dependent locks are reapplied each time the control is shown, because the
            ' editors' values may have changed while it was hidden.
            OnFlangeChanged(Nothing, Nothing)
        End If
    End Sub
End Class
