' A user control for choosing between automatic and manual arrangement, an orientation and a
' spreading mode, with a grid and a no-grid sub-control shown on alternate tab pages. Outside the
' development environment, OnLoad seeds the radio group from IsAutoArrangement, sets enablement
' and tab visibility, and then subscribes to the sub-controls. Radio-group changes are written
' back through the control's data bindings and re-raised as events, but the first change of each
' group is swallowed. Value changes in either sub-control surface as a single
' ArrangementValuesChanged event.
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions

Imports DevExpress.XtraTab
Imports CommonServiceLocator

Public Class ArrangementControl2

#Region "Events"

    ''' <summary>
    ''' Raised on every auto/manual switch after the first one, which is treated as initialization.
    ''' </summary>
    Public Event AutoArrangementStateChanged As EventHandler
    ''' <summary>
    ''' Raised for changes from either sub-control, so subscribers cannot tell which one changed.
    ''' </summary>
    Public Event ArrangementValuesChanged As EventHandler
    Public Event OrientationChanged As EventHandler
    Public Event SpreadingChanged As EventHandler

#End Region

#Region "Attributes"

    ''' <summary>
    ''' Each flag starts True and is cleared by the first SelectedIndexChanged of its radio group,
    ''' so that first change raises no event. No code sets a flag back, so every later change is
    ''' reported.
    ''' </summary>
    Private IsInitOrientation As Boolean = True
    Private IsInitSpreading As Boolean = True
    Private IsInitArrangement As Boolean = True

#End Region

#Region "Properties"

    ''' <summary>
    ''' Seeds arragementRadioGroup in UpdateArrangementRadioGroup and is overwritten from it
    ''' whenever the selection changes.
    ''' </summary>
    Public Property IsAutoArrangement As Boolean

    Public Property WithOrientation As Boolean

    Public Property WithSpreading As Boolean

    ''' <summary>
    ''' Decides which single tab page is visible in UpdateTabControl.
    ''' </summary>
    Public Property WithGrid As Boolean

    ''' <summary>
    ''' The radio group stores the integer value of the enum, so each item's value must equal the
    ''' matching Orientation member's integer.
    ''' </summary>
    Public Property Orientation As Orientation
        Get
            Return CType(orientationRadioGroup.EditValue, Integer)
        End Get
        Set(ByVal value As Orientation)
            orientationRadioGroup.EditValue = CType(value, Integer)
        End Set
    End Property

    Public Property Spreading As Spreading
        Get
            Return CType(spreadingRadioGroup.EditValue, Integer)
        End Get
        Set(ByVal value As Spreading)
            spreadingRadioGroup.EditValue = CType(value, Integer)
        End Set
    End Property

#End Region

#Region "Public methods"

    ''' <summary>
    ''' The child-control handlers are attached after InitializeControls, so changes made during
    ''' initialization are not relayed as ArrangementValuesChanged.
    ''' </summary>
    Protected Overrides Sub OnLoad(e As EventArgs)
        MyBase.OnLoad(e)
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Return
        End If

        InitializeDatabinding()
        InitializeControls()
        AddEventHandler()
    End Sub

#End Region

#Region "Private methods"

    ''' <summary>
    ''' Copies the selection into IsAutoArrangement and pushes it to the bound source before
    ''' notifying. The first call comes from UpdateArrangementRadioGroup setting EditValue, and
    ''' IsInitArrangement absorbs it. UpdateControls then re-enables or disables the options for the
    ''' new mode.
    ''' </summary>
    Private Sub OnAutoArragementRadioGroupChanged(ByVal sender As Object, ByVal e As EventArgs) Handles arragementRadioGroup.SelectedIndexChanged
        'Update binding
        IsAutoArrangement = CType(arragementRadioGroup.EditValue, Boolean)
        Me.DataBindings("IsAutoArrangement").WriteValue()

        If IsInitArrangement Then
            IsInitArrangement = False
        Else
            RaiseEvent AutoArrangementStateChanged(Me, New EventArgs())
        End If

        UpdateControls()
    End Sub

    Private Sub InitializeControls()
        UpdateArrangementRadioGroup()
        UpdateControls()
        UpdateTabControl()
    End Sub

    ''' <summary>
    ''' Runs the parameterless refresh first, then sets both option groups' Enabled directly from
    ''' withOptions, replacing the auto-mode rule applied by UpdateGroupControls. Only the
    ''' sub-control on the visible tab receives the values and info text.
    ''' </summary>
    Friend Sub UpdateControls(ByVal grid As Boolean, orientationValue As Orientation, spreadingValue As Spreading, withOptions As Boolean, infoText As String)
        WithGrid = grid
        UpdateControls()
        WithOrientation = withOptions
        WithSpreading = withOptions
        orientationLayoutControlGroup.Enabled = withOptions
        spreadingLayoutControlGroup.Enabled = withOptions
        If WithGrid Then
            arrangementWithGridControl.UpdateControls(orientationValue, spreadingValue, withOptions)
            arrangementWithGridControl.UpdateTotalLengthInfoLabel(infoText, withOptions)
        Else
            arrangementWithoutGridControl.UpdateControls(orientationValue, spreadingValue, withOptions)
            arrangementWithoutGridControl.UpdateTotalLengthInfoLabel(infoText, withOptions)
        End If
    End Sub

    ''' <summary>
    ''' Order is child enablement, then option groups, then tab visibility. All three read current
    ''' state, so repeated calls give the same result.
    ''' </summary>
    Friend Sub UpdateControls()
        UpdateArrangementWithGridControl()
        UpdateGroupControls()
        UpdateTabControl()
    End Sub

    Private Sub UpdateGroupControls()
        Dim autoArrangement As Boolean = CType(arragementRadioGroup.EditValue, Boolean)
        ' For example, WithOrientation True in automatic mode gives True And Not True, so the
        ' group is disabled.
        orientationLayoutControlGroup.Enabled = WithOrientation And Not autoArrangement
        spreadingLayoutControlGroup.Enabled = WithSpreading And Not autoArrangement
    End Sub

    Private Sub UpdateArrangementWithGridControl()
        Dim autoArrangement As Boolean = CType(arragementRadioGroup.EditValue, Boolean)
        ' Both sub-controls are disabled in automatic mode, including the one on the hidden tab.
        arrangementWithGridControl.Enabled = Not autoArrangement
        arrangementWithoutGridControl.Enabled = Not autoArrangement
    End Sub

    Private Sub UpdateTabControl()
        ' Exactly one of the two pages is visible, chosen by WithGrid.
        withGridTabPage.PageVisible = WithGrid
        withoutGridTabPage.PageVisible = Not WithGrid
    End Sub

    Private Sub UpdateArrangementRadioGroup()
        arragementRadioGroup.EditValue = IsAutoArrangement
    End Sub

    Private Sub AddEventHandler()
        AddHandler arrangementWithGridControl.WithGridArrangementValuesChanged, AddressOf OnWithGridArrangementValuesChanged
        AddHandler arrangementWithoutGridControl.WithoutGridArrangementValuesChanged, AddressOf OnWithoutGridArrangementValuesChanged
    End Sub

    Private Sub RemoveEventHandler()

    End Sub

    Private Sub InitializeDatabinding()
    End Sub

    Private Sub OnOrientationRadioIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles orientationRadioGroup.SelectedIndexChanged
        ' The null-conditional operator writes back only when an "Orientation" binding exists.
        Me.DataBindings("Orientation")?.WriteValue()
        If IsInitOrientation Then
            IsInitOrientation = False
        Else
            RaiseEvent OrientationChanged(Me, New EventArgs())
        End If
    End Sub

    Private Sub OnSpreadingRadioIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles spreadingRadioGroup.SelectedIndexChanged
        Me.DataBindings("Spreading")?.WriteValue()
        If IsInitSpreading Then
            IsInitSpreading = False
        Else
            RaiseEvent SpreadingChanged(Me, New EventArgs())
        End If
    End Sub

#End Region

#Region "Language handling"

    ''' <summary>
    ''' Each helper resolves the translating service at call time. Radio items are addressed by
    ''' index 0 and 1, so each group needs at least two items, in the order the texts assume.
    ''' </summary>
    Friend Sub SetLanguage()
        SetLanguageOrientationRadioGroup()
        SetLanguageSpreadingRadioGroup()

        arrangementWithGridControl.SetLanguage()
        arrangementWithoutGridControl.SetLanguage()

        SetLanguageArrangementRadioGroup()
        SetLanguageTabPages()
    End Sub

    Private Sub SetLanguageTabPages()
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        ' Tab captions use the keys "Raster" and "No Raster", while the controls are named for a
        ' grid.
        withGridTabPage.Text = translatingService.Translate("Raster")
        withoutGridTabPage.Text = translatingService.Translate("No Raster")
    End Sub

    Private Sub SetLanguageArrangementRadioGroup()
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        With Me.arragementRadioGroup.Properties.Items
            .Item(0).Description = translatingService.Translate("Automatic arrangement")
            .Item(1).Description = translatingService.Translate("Manual arrangement")
        End With
    End Sub

    Private Sub SetLanguageOrientationRadioGroup()
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Me.orientationLayoutControlGroup.Text = translatingService.Translate("Orientation")

        With Me.orientationRadioGroup.Properties.Items
            .Item(0).Description = translatingService.Translate("Widthwise")
            .Item(1).Description = translatingService.Translate("Lengthwise")
        End With
    End Sub

    Private Sub SetLanguageSpreadingRadioGroup()
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Me.spreadingLayoutControlGroup.Text = translatingService.Translate("Spreading")

        With Me.spreadingRadioGroup.Properties.Items
            .Item(0).Description = translatingService.Translate("Continuous")
            .Item(1).Description = translatingService.Translate("Discrete")
        End With
    End Sub

    Private Sub SetLanguageArragementRadioGroup()
    End Sub

#End Region

#Region "Events overrides"

    ''' <summary>
    ''' Both sub-controls feed the same outward event, with a fresh EventArgs each time.
    ''' </summary>
    Private Sub OnWithGridArrangementValuesChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent ArrangementValuesChanged(Me, New EventArgs())
    End Sub

    Private Sub OnWithoutGridArrangementValuesChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent ArrangementValuesChanged(Me, New EventArgs())
    End Sub

#End Region

#Region "Used controls"
    ''' <summary>
    ''' Both sub-controls get the same results, so the hidden one is already in range if WithGrid
    ''' later switches tabs.
    ''' </summary>
    Public Sub UpdateRanges(wizardResults As WizardResults)
        arrangementWithGridControl.UpdateRanges(wizardResults)
        arrangementWithoutGridControl.UpdateRanges(wizardResults)
    End Sub

    ''' <summary>
    ''' Sets every listed length input of the no-grid sub-control to metres unconditionally. The
    ''' grid sub-control's units are left unchanged here.
    ''' </summary>
    Public Sub UpdateSystemOfUnits()
        arrangementWithoutGridControl.frontLengthInLengthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.metre
        arrangementWithoutGridControl.frontLengthInWidthInputControl.Unit = Tools.Interchange.clsUnits.eUnit.metre
        arrangementWithoutGridControl.distanceX1InputControl.Unit = Tools.Interchange.clsUnits.eUnit.metre
        arrangementWithoutGridControl.distanceX2InputControl.Unit = Tools.Interchange.clsUnits.eUnit.metre
        arrangementWithoutGridControl.distanceY1InputControl.Unit = Tools.Interchange.clsUnits.eUnit.metre
        arrangementWithoutGridControl.distanceY2InputControl.Unit = Tools.Interchange.clsUnits.eUnit.metre
        arrangementWithoutGridControl.spacingAInputControl.Unit = Tools.Interchange.clsUnits.eUnit.metre
        arrangementWithoutGridControl.spacingBInputControl.Unit = Tools.Interchange.clsUnits.eUnit.metre
    End Sub

#End Region


End Class
