' Edits a business object's grid ceiling settings through DevExpress editors. Assigning Buisness
' drives the setup: InitializeControls shows the input ranges and sets which controls are enabled,
' then InitializeDataBinding binds the controls one way, from the object to the screen. User
' changes go back the other way only through the event handlers, which write to _Buisness
' themselves and, where an enable rule depends on the change, call UpdateControls. Every handler
' and UpdateControls read _Buisness, so it must be assigned before the user can interact. Setup,
' translation and unit conversion are all skipped inside the development environment.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls

<System.ComponentModel.ToolboxItem(False)> _
Public Class GridCeilingSystemControl

#Region "Declarations"
    ''' <summary>
    ''' Shared by every handler and by UpdateControls; it stays Nothing until Buisness is assigned,
    ''' and any event raised before that would dereference Nothing.
    ''' </summary>
    Private _Buisness As Wizards.Data.GridCeilingSystemBuisness
    ''' <summary>
    ''' Recreated on each assignment of Buisness, so every binding points at the current business
    ''' object.
    ''' </summary>
    Private _BindingSource As BindingSource
#End Region

#Region "Properties"
    ''' <summary>
    ''' Hidden keeps the designer from serializing the business object into the form's designer
    ''' code.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Buisness As Wizards.Data.GridCeilingSystemBuisness
        Get
            Return _Buisness
        End Get
        Set(value As Wizards.Data.GridCeilingSystemBuisness)
            _Buisness = value
            ' Runs before the binding step, so the enabled states come from the new object before
            ' the values are bound.
            InitializeControls()
            InitializeDataBinding()
        End Set
    End Property

#End Region

#Region "Methods"

  ''' <summary>
  ''' Loads the control and translates its labels.
  ''' </summary>
  Private Sub Me_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
    UpdateLanguage()
  End Sub

  Private Sub withGridCeilingSystemCheckEdit_CheckStateChanged(sender As System.Object, e As System.EventArgs) Handles withGridCeilingSystemCheckEdit.CheckStateChanged
    ' The cast guards against a sender that is not a CheckEdit, in which case nothing is written.
    Dim controlCheckEdit As CheckEdit = TryCast(sender, CheckEdit)
    If controlCheckEdit IsNot Nothing Then
      ' The bindings use DataSourceUpdateMode.Never, so this assignment is the only way the check
      ' state reaches the business object.
      _Buisness.WithGridCeilingSystem = controlCheckEdit.Checked
      UpdateControls()
    End If
  End Sub

  Private Sub gridXInputControl_Validated(sender As System.Object, e As System.EventArgs) Handles gridXInputControl.Validated
    ' Validated fires only after the input has passed validation, so unvalidated text never
    ' reaches the model.
    _Buisness.X = gridXInputControl.InternalValue
  End Sub

  Private Sub gridYInputControl_Validated(sender As System.Object, e As System.EventArgs) Handles gridYInputControl.Validated
    _Buisness.Y = gridYInputControl.InternalValue
  End Sub

  Private Sub withManuelOffsetCheckEdit_CheckStateChanged(sender As System.Object, e As System.EventArgs) Handles withManuelOffsetCheckEdit.CheckStateChanged
    Dim controlCheckEdit As CheckEdit = TryCast(sender, CheckEdit)
    If controlCheckEdit IsNot Nothing Then
      _Buisness.WithManualOffset = controlCheckEdit.Checked
      UpdateControls()
    End If
  End Sub

  Private Sub gridOffsetXInputControl_Validated(sender As System.Object, e As System.EventArgs) Handles gridOffsetXInputControl.Validated
    _Buisness.OffsetX = gridOffsetXInputControl.InternalValue
  End Sub

  Private Sub gridOffsetYInputControl_Validated(sender As System.Object, e As System.EventArgs) Handles gridOffsetYInputControl.Validated
    _Buisness.OffsetY = gridOffsetYInputControl.InternalValue
  End Sub

  Private Sub gridTypeRadioGroup_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles gridTypeRadioGroup.EditValueChanged
    ' CType(Nothing, Integer) yields 0, so an empty radio selection stores GridType 0, and the
    ' offset controls become disabled.
    _Buisness.GridType = CType(gridTypeRadioGroup.EditValue, Integer)
    UpdateControls()
  End Sub

  ''' <summary>
  ''' Shows the value ranges and updates the enabled state of the controls.
  ''' </summary>
  Private Sub InitializeControls()
    ' In the development environment the business object may not exist, so the designer never
    ' reaches UpdateControls.
    If Not CYSADEX.Core.Extensions.EnvironmentHelper.InDevelopmentEnvironment() Then
      gridXInputControl.RangeIsVisible = True
      gridYInputControl.RangeIsVisible = True

      gridOffsetXInputControl.RangeIsVisible = True
      gridOffsetYInputControl.RangeIsVisible = True

      UpdateControls()

    End If
  End Sub

  Private Sub InitializeDataBinding()

    If Not CYSADEX.Core.Extensions.EnvironmentHelper.InDevelopmentEnvironment() Then
      _BindingSource = New BindingSource With {
      .DataSource = _Buisness
      }

      ' Clearing first matters: adding a second binding for the same property throws, and Buisness
      ' can be assigned more than once.
      withGridCeilingSystemCheckEdit.DataBindings.Clear()
      withGridCeilingSystemCheckEdit.DataBindings.Add("Checked", _BindingSource, "WithGridCeilingSystem", False, DataSourceUpdateMode.Never)

      gridXInputControl.DataBindings.Clear()
      gridXInputControl.DataBindings.Add("MinValue", _BindingSource, "XMin", False, DataSourceUpdateMode.Never)
      gridXInputControl.DataBindings.Add("MaxValue", _BindingSource, "XMax", False, DataSourceUpdateMode.Never)
      gridXInputControl.DataBindings.Add("InternalValue", _BindingSource, "X", False, DataSourceUpdateMode.Never)

      gridYInputControl.DataBindings.Clear()
      gridYInputControl.DataBindings.Add("MinValue", _BindingSource, "YMin", False, DataSourceUpdateMode.Never)
      gridYInputControl.DataBindings.Add("MaxValue", _BindingSource, "YMax", False, DataSourceUpdateMode.Never)
      gridYInputControl.DataBindings.Add("InternalValue", _BindingSource, "Y", False, DataSourceUpdateMode.Never)

      withManuelOffsetCheckEdit.DataBindings.Clear()
      withManuelOffsetCheckEdit.DataBindings.Add("Checked", _BindingSource, "WithManualOffset", False, DataSourceUpdateMode.Never)

      gridOffsetXInputControl.DataBindings.Clear()
      gridOffsetXInputControl.DataBindings.Add("InternalValue", _BindingSource, "OffsetX", False, DataSourceUpdateMode.Never)

      gridOffsetYInputControl.DataBindings.Clear()
      gridOffsetYInputControl.DataBindings.Add("InternalValue", _BindingSource, "OffsetY", False, DataSourceUpdateMode.Never)

      gridTypeRadioGroup.DataBindings.Clear()
      gridTypeRadioGroup.DataBindings.Add("EditValue", _BindingSource, "GridType", False, DataSourceUpdateMode.Never)

    End If
  End Sub

  ''' <summary>
  ''' Worked example: WithGridCeilingSystem True, Type ProfileDiffuser, GridType 2, WithManualOffset
  ''' False enables X, Y, the radio group and the offset check box, but leaves both offset inputs
  ''' disabled; with GridType 1 all three offset controls are disabled whatever the other flags are.
  ''' </summary>
  Public Sub UpdateControls()

    gridXInputControl.Enabled = _Buisness.WithGridCeilingSystem
    gridYInputControl.Enabled = _Buisness.WithGridCeilingSystem

    ' The grid type choice applies only to profile diffusers; for other types it stays disabled
    ' even when the grid system is on.
    If _Buisness.Type <> Wizards.Data.DiffuserType.ProfileDiffuser Then
      gridTypeRadioGroup.Enabled = False
      typeLabelControl.Enabled = False
    Else
      gridTypeRadioGroup.Enabled = _Buisness.WithGridCeilingSystem
      typeLabelControl.Enabled = _Buisness.WithGridCeilingSystem
    End If

    If _Buisness.GridType <> 2 Then
      withManuelOffsetCheckEdit.Enabled = False
      gridOffsetXInputControl.Enabled = False
      gridOffsetYInputControl.Enabled = False
      ' Jumps past the enabling block, so a GridType other than 2 always leaves the offset
      ' controls disabled.
      GoTo endofUpdate
    End If

    withManuelOffsetCheckEdit.Enabled = _Buisness.WithGridCeilingSystem
    ' The offset inputs need both flags; the manual offset check box alone needs only the grid
    ' system flag.
    gridOffsetXInputControl.Enabled = _Buisness.WithGridCeilingSystem AndAlso _Buisness.WithManualOffset
    gridOffsetYInputControl.Enabled = _Buisness.WithGridCeilingSystem AndAlso _Buisness.WithManualOffset

endofUpdate:

  End Sub

#Region "Multilanguage Support"

  ''' <summary>
  ''' Translates all labels.
  ''' </summary>
  Friend Sub UpdateLanguage()

    If Not CYSADEX.Core.Extensions.EnvironmentHelper.InDevelopmentEnvironment() Then

      ' The translating service is fetched from the service locator on each call, not cached.
      With CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)

        ' Translate the grid-control
        groupControl.Text = .Translate("Grid ceiling system")
        withGridCeilingSystemCheckEdit.Properties.Caption = .Translate("Grid ceiling system")
        withManuelOffsetCheckEdit.Properties.Caption = .Translate("Input offset manually")

        ' Joins two separately translated phrases into one label, in the form "Grid type (Slot
        ' diffusers)".
        typeLabelControl.Text = String.Format("{0} ({1})", .Translate("Grid type"), .Translate("Slot diffusers"))
        ' Relies on the radio group having at least two items, indexed 0 and 1.
        gridTypeRadioGroup.Properties.Items(0).Description = .Translate("Arrangement raster")
        gridTypeRadioGroup.Properties.Items(1).Description = .Translate("Ceiling raster")

      End With

    End If

  End Sub

#End Region

#Region "Metric-System Support"

  ''' <summary>
  ''' Updates all values in the UI-Controls.
  ''' </summary>
  ''' <remarks>
  ''' The model of the control is always metric. So every metric specific value needs to be converted to the UI-representation according
  ''' to the current system of units in the application.
  ''' </remarks>
  Friend Sub UpdateSystemOfUnits(systemOfUnits As CYSADEX.Core.CYSADEXGlobalization.SystemOfUnits)

    If Not CYSADEX.Core.Extensions.EnvironmentHelper.InDevelopmentEnvironment() Then

      ' Each input converts its own displayed value from the metric model value.
      gridXInputControl.ConvertToUIMetric()
      gridYInputControl.ConvertToUIMetric()

      gridOffsetXInputControl.ConvertToUIMetric()
      gridOffsetYInputControl.ConvertToUIMetric()

    End If

  End Sub

#End Region

#End Region

End Class
