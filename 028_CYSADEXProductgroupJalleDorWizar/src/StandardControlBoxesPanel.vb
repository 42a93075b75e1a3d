' Designer-generated partial of a panel derived from AbstractSubPanel that declares the DevExpress
' layout items, editors, lookups, buttons and a media viewer for loose components, displays and
' controllers, control box naming and module summary counts. The constructor builds these controls
' through InitializeComponent, and Dispose releases the designer's component container before
' handing off to the base class. A tooltip, a media flag and a width constant sit alongside the
' controls as per-instance and shared settings.
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class StandardControlBoxesPanel
    Inherits AbstractSubPanel

    'Component-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets any method with a Handles clause on these fields receive their events, and
    ''' assigning a new control to a field moves that event wiring to the new instance; Friend
    ''' exposes them to the rest of the assembly.
    ''' </summary>
    Friend WithEvents lciLCProduct As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txeLooseComponentCount As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lcgLooseComponentsInternal As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciLooseComponentCount As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents picDACControllerInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents chkDACInstalledInControllBox As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lueDACControllerDP As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents btnDACApply As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents btnDACAdd As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents mevDACProduct As CYSADEX.Core.Forms.Controls.MediaViewer.MediaViewer
    Friend WithEvents lcgDisplaysAndControllersInternal As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciDACApply As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciDACAdd As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciDACInstalledInControlBox As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciDACController As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciDACControllerInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciDACProduct As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lueDACControllerEthernet As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lciDACControllerEthernet As DevExpress.XtraLayout.LayoutControlItem
    ''' <summary>
    ''' Unlike the other lci-prefixed fields, this one is typed as a LayoutControl rather than a
    ''' LayoutControlItem, so it cannot be used where an item is expected.
    ''' </summary>
    Friend WithEvents lciLooseC As DevExpress.XtraLayout.LayoutControl
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciLCIncludingProfibusPlugForDoubleController As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lueLooseComponentsEthernet As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lciLooseComponentsEthernet As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lueLooseComponentsDP As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lciLooseComponentsDP As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txeControlboxName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciControlboxName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txeLooseComponetsName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciLooseComponetsName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txeDisplayName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciDisplayName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txeCountASEPModulesFD As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lcgSummaryModules As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciSumASEPModulesFD As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txeCountASEMModulesFD As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciSumASEMModulesFD As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txeCountASEMCModulesFD As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciSumASEMCModulesFD As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txeCountASEMModulesSD As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciSumASEMModulesSD As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txeSumLightSwitches As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeSumRelay As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciSumRelay As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciSumLightSwitches As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcgControllerNet As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents btnDeleteAll As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem3 As DevExpress.XtraLayout.LayoutControlItem

    ''' <summary>
    ''' A separate ToolTip is created for each panel when it is constructed, before the rest of the
    ''' constructor body runs.
    ''' </summary>
    Private _cToolTipp As New ToolTip
    ''' <summary>
    ''' Starts as True, so media display is on unless something sets it to False.
    ''' </summary>
    Private _bShowMedia As Boolean = True
    ''' <summary>
    ''' As a Const, the value 120 is fixed at compile time and shared by every instance instead of
    ''' being stored per panel.
    ''' </summary>
    Private Const c_widthCombobox As Integer = 120

    ''' <summary>
    ''' InitializeComponent must run here, before the panel is used, because the control fields
    ''' above stay Nothing until it creates them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Under Just My Code, the debugger steps over this method instead of stopping inside it.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit Dispose call, not on the finalizer
        ' path, and the Nothing check skips the case where no container was ever created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs on both paths so the base panel can always release its own resources.
        MyBase.Dispose(disposing)
    End Sub

End Class
