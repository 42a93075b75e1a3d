' Lets the user switch a grid ceiling system on or off, pick its grid type, and enter grid spacing
' and optional manual offsets, keeping each editor's enabled state consistent with those choices.
' The spacing and offset properties read and write straight through to their input controls. The
' flags and the grid type are plain properties that the check box and radio group handlers set and
' then copy to the data source with DataBindings(...).WriteValue(), so a binding must exist for
' each of those names. Each user change ends by raising WithGridCeilingSystemChanged or
' GridValuesChanged. A host binds the properties and then calls UpdateControls so the editors show
' the bound values.
Imports Tools.Interchange
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Productgroup.AirWaterSystems.Data

Partial Public Class GridCeilingSystemControl

#Region "Fields"
    ''' <summary>
    ''' Raised after the ceiling check box changes, once the new value has been written to its
    ''' binding.
    ''' </summary>
    Public Event WithGridCeilingSystemChanged As EventHandler
    ''' <summary>
    ''' Raised after a spacing or offset editor validates, and after the manual offset check box
    ''' changes state.
    ''' </summary>
    Public Event GridValuesChanged As EventHandler

#End Region

#Region "Constructor"
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
#End Region

#Region "Properties"

    ''' <summary>
    ''' Setting this does not change the check box at once: UpdateControls ticks the check box from
    ''' this property, so a bound value shows once the wizard page has bound its data.
    ''' </summary>
    Public Property WithGridCeilingSystem As Boolean

    Public Property WithManualOffset As Boolean

    Public Property GridType As GridType

    ''' <summary>
    ''' Spacing and offsets have no backing field; the value is whatever the input control currently
    ''' holds.
    ''' </summary>
    Public Property X As Double
        Get
            Return gridXInputControl.InternalValue
        End Get
        Set(value As Double)
            gridXInputControl.InternalValue = value
        End Set
    End Property

    Public Property Y As Double
        Get
            Return gridYInputControl.InternalValue
        End Get
        Set(value As Double)
            gridYInputControl.InternalValue = value
        End Set
    End Property

    Public Property OffsetX As Double
        Get
            Return gridOffsetXInputControl.InternalValue
        End Get
        Set(value As Double)
            gridOffsetXInputControl.InternalValue = value
        End Set
    End Property

    Public Property OffsetY As Double
        Get
            Return gridOffsetYInputControl.InternalValue
        End Get
        Set(value As Double)
            gridOffsetYInputControl.InternalValue = value
        End Set
    End Property

    Public Property WithGridType As Boolean
#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Also runs when UpdateControls ticks the box from the property. UpdateWithGridCeiling runs
    ''' first so that WithGridCeilingSystem already holds the new state when WriteValue copies it to
    ''' the data source.
    ''' </summary>
    Private Sub OnWithGridCeilingSystemCheckedChanged(sender As Object, e As EventArgs) Handles withGridCeilingSystemCheckEdit.CheckStateChanged
        If (TypeOf sender Is CheckEdit) Then
            UpdateWithGridCeiling()
            DataBindings("WithGridCeilingSystem").WriteValue()
            RaiseEvent WithGridCeilingSystemChanged(Me, New EventArgs())
        End If
    End Sub

    Private Sub OnWithManualOffsetCheckedChanged(sender As Object, e As EventArgs) Handles withManuelOffsetCheckEdit.CheckStateChanged
        If (TypeOf sender Is CheckEdit) Then
            ' An empty radio group value (Nothing) converts to 0, which is not DeckenRaster.
            Dim inDeckenRaster As Boolean = CType(gridTypeRadioGroup.EditValue, Integer) = CInt(GridType.DeckenRaster)
            Dim inManualOffset As Boolean = withManuelOffsetCheckEdit.CheckState = CheckState.Checked
            withManuelOffsetCheckEdit.Enabled = inDeckenRaster
            ' Unlike UpdateWithManualOffset, this ignores the ceiling check box, so the offset
            ' editors depend only on this box and the grid type.
            gridOffsetXInputControl.Enabled = (inManualOffset And inDeckenRaster)
            gridOffsetYInputControl.Enabled = (inManualOffset And inDeckenRaster)
            WithManualOffset = inManualOffset
            DataBindings("WithManualOffset").WriteValue()
            RaiseEvent GridValuesChanged(Me, e)
        End If
    End Sub

    ''' <summary>
    ''' Reconciles the manual offset editors with the grid type and ceiling state without writing
    ''' bindings or raising events itself. Unticking the box for a non-DeckenRaster type still fires
    ''' OnWithManualOffsetCheckedChanged if it was ticked.
    ''' </summary>
    Private Sub UpdateWithManualOffset()
        Dim inDeckenRaster As Boolean = CType(gridTypeRadioGroup.EditValue, Integer) = CInt(GridType.DeckenRaster)
        If (Not inDeckenRaster) Then
            withManuelOffsetCheckEdit.CheckState = CheckState.Unchecked
            withManuelOffsetCheckEdit.Enabled = False
            gridOffsetXInputControl.Enabled = False
            gridOffsetYInputControl.Enabled = False
        Else
            Dim inManualOffset As Boolean = withManuelOffsetCheckEdit.CheckState = CheckState.Checked
            Dim withCeilingSystem As Boolean = withGridCeilingSystemCheckEdit.CheckState = CheckState.Checked
            withManuelOffsetCheckEdit.Enabled = (inDeckenRaster And withCeilingSystem)
            gridOffsetXInputControl.Enabled = (inManualOffset And inDeckenRaster And withCeilingSystem)
            gridOffsetYInputControl.Enabled = (inManualOffset And inDeckenRaster And withCeilingSystem)
            WithManualOffset = inManualOffset
        End If
    End Sub

    ''' <summary>
    ''' A radio value of 0 is treated as no selection and filled from the GridType property. Within
    ''' UpdateControls this runs last, so the earlier steps read the radio group before it is
    ''' filled.
    ''' </summary>
    Private Sub UpdateGridType()
        Dim selectedGridType As Integer = CType(gridTypeRadioGroup.EditValue, Integer)
        If (selectedGridType = 0) Then
            gridTypeRadioGroup.EditValue = CInt(Me.GridType)
        End If
        Dim withCeilingSystem As Boolean = withGridCeilingSystemCheckEdit.CheckState = CheckState.Checked
        gridTypeRadioGroup.Enabled = withCeilingSystem
        typeLabelControl.Enabled = withCeilingSystem
    End Sub

    Private Sub UpdateWithGridCeiling()
        Dim withCeilingSystem As Boolean = withGridCeilingSystemCheckEdit.CheckState = CheckState.Checked
        WithGridCeilingSystem = withCeilingSystem
        withManuelOffsetCheckEdit.Enabled = withCeilingSystem
        ' Ticking the box here can fire OnWithManualOffsetCheckedChanged, which writes
        ' WithManualOffset and raises GridValuesChanged.
        withManuelOffsetCheckEdit.Checked = withCeilingSystem
        gridXInputControl.Enabled = withCeilingSystem
        gridYInputControl.Enabled = withCeilingSystem
        Dim inDeckenRaster As Boolean = CType(gridTypeRadioGroup.EditValue, Integer) = CInt(GridType.DeckenRaster)
        ' Overrides the Enabled value set above so the box also requires DeckenRaster. The offset
        ' editors follow the same rule whether or not the box is ticked.
        withManuelOffsetCheckEdit.Enabled = (withCeilingSystem And inDeckenRaster)
        gridOffsetXInputControl.Enabled = (withCeilingSystem And inDeckenRaster)
        gridOffsetYInputControl.Enabled = (withCeilingSystem And inDeckenRaster)
        gridTypeRadioGroup.Enabled = withCeilingSystem
        typeLabelControl.Enabled = withCeilingSystem
    End Sub

    Private Sub OnLoadControl(sender As System.Object, e As EventArgs) Handles Me.Load
        ' Nothing is initialised when EnvironmentHelper reports the development environment.
        If Not EnvironmentHelper.InDevelopmentEnvironment Then
            InitializeControls()
            AddEventHandler()
            InitializeDatabinding()
        End If
    End Sub

    Private Sub InitializeControls()
        UpdateControls()
    End Sub

    ''' <summary>
    ''' Setting the check box fires its handler only if the state actually changes, so
    ''' UpdateWithGridCeiling is called again explicitly. The manual offset and grid type steps come
    ''' after it because they read the states that step leaves behind.
    ''' </summary>
    Public Sub UpdateControls()
        withGridCeilingSystemCheckEdit.Checked = WithGridCeilingSystem
        UpdateWithGridCeiling()
        UpdateWithManualOffset()
        UpdateGridType()
    End Sub

    Private Sub AddEventHandler()
    End Sub

    Private Sub InitializeDatabinding()
    End Sub

    Public Sub OnLanguageChanged()
    End Sub

    ''' <summary>
    ''' Needs a registered ITranslatingService, and a radio group with at least two items in this
    ''' order.
    ''' </summary>
    Public Sub SetLanguage()
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        groupControl.Text = translatingService.Translate("Grid ceiling system")
        withGridCeilingSystemCheckEdit.Properties.Caption = translatingService.Translate("Grid ceiling system")
        withManuelOffsetCheckEdit.Properties.Caption = translatingService.Translate("Input offset manually")
        typeLabelControl.Text = translatingService.Translate("Grid type")

        With gridTypeRadioGroup.Properties.Items
            .Item(0).Description = translatingService.Translate("Arrangement raster")
            .Item(1).Description = translatingService.Translate("Ceiling raster")
        End With
    End Sub

    ''' <summary>
    ''' Validated fires after the editor accepts its value. The X property reads that value back
    ''' from the control, so WriteValue stores what was just entered. The Y and offset handlers
    ''' below work the same way.
    ''' </summary>
    Private Sub OnValueXValidated(sender As Object, e As EventArgs) Handles gridXInputControl.Validated
        DataBindings("X").WriteValue()
        RaiseEvent GridValuesChanged(Me, e)
    End Sub

    Private Sub OnValueYValidated(sender As Object, e As EventArgs) Handles gridYInputControl.Validated
        DataBindings("Y").WriteValue()
        RaiseEvent GridValuesChanged(Me, e)
    End Sub

    Private Sub OnOffsetXValidated(sender As Object, e As EventArgs) Handles gridOffsetXInputControl.Validated
        DataBindings("OffsetX").WriteValue()
        RaiseEvent GridValuesChanged(Me, e)
    End Sub

    Private Sub OnOffsetYValidated(sender As Object, e As EventArgs) Handles gridOffsetYInputControl.Validated
        DataBindings("OffsetY").WriteValue()
        RaiseEvent GridValuesChanged(Me, e)
    End Sub

    ''' <summary>
    ''' GridType is stored and written before the manual offset box is touched. For DeckenRaster
    ''' with the ceiling on, ticking the box lets its handler enable the offset editors. In every
    ''' other case the box is unticked and all offset editors are disabled here.
    ''' </summary>
    Private Sub OnGridTypeChanged(sender As Object, e As EventArgs) Handles gridTypeRadioGroup.SelectedIndexChanged
        Dim selectedGridType As Integer = CType(gridTypeRadioGroup.EditValue, Integer)
        Dim withCeilingSystem As Boolean = withGridCeilingSystemCheckEdit.CheckState = CheckState.Checked
        GridType = CType(selectedGridType, GridType)
        DataBindings("GridType").WriteValue()
        If (GridType = GridType.DeckenRaster AndAlso withCeilingSystem) Then
            WithManualOffset = True
            ' If the box was already ticked, no CheckStateChanged fires, so no GridValuesChanged
            ' is raised for this change.
            withManuelOffsetCheckEdit.CheckState = CheckState.Checked
        Else
            WithManualOffset = False
            withManuelOffsetCheckEdit.CheckState = CheckState.Unchecked
            ' WithManualOffset is False here, so all three editors end up disabled.
            withManuelOffsetCheckEdit.Enabled = WithManualOffset
            gridOffsetXInputControl.Enabled = WithManualOffset
            gridOffsetYInputControl.Enabled = WithManualOffset
        End If
    End Sub

    ''' <summary>
    ''' All four editors hold lengths.
    ''' </summary>
    Public Sub UpdateSystemOfUnits()
        gridOffsetYInputControl.Unit = clsUnits.eUnit.LENGTH
        gridOffsetXInputControl.Unit = clsUnits.eUnit.LENGTH
        gridYInputControl.Unit = clsUnits.eUnit.LENGTH
        gridXInputControl.Unit = clsUnits.eUnit.LENGTH
    End Sub

    ''' <summary>
    ''' X is capped by the room width and Y by the room length. Offsets get no maximum here.
    ''' </summary>
    Public Sub UpdateRanges(ByVal roomLengthMax As Double, ByVal roomWidthMax As Double)
        gridXInputControl.MaxValue = roomWidthMax
        gridYInputControl.MaxValue = roomLengthMax
    End Sub

#End Region


End Class
