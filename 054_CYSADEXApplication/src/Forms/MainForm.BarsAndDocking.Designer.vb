Namespace Forms
Partial Class MainForm
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents bmBars As DevExpress.XtraBars.BarManager
    Friend WithEvents tbStandard As DevExpress.XtraBars.Bar
    Friend WithEvents tbMainMenu As DevExpress.XtraBars.Bar
    Friend WithEvents mnuFile As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuFileNew As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuFileOpen As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuFileSave As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuFileSaveAs As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuFileSettings As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuFilePrint As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuOptions As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuResetOptions As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuPageSetup As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuFileExport As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarButtonItemDummy As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuFileExit As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents sbStatus As DevExpress.XtraBars.Bar
    Friend WithEvents bdcLayout As DevExpress.XtraBars.BarAndDockingController
    Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Friend WithEvents tvwProject As CYSADEX.Application.Controls.ProjectTree.ProjectTree
    Friend WithEvents mnuHelpContent As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents dmDockPanels As DevExpress.XtraBars.Docking.DockManager
    Friend WithEvents DockPanelProject As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents ControlContainerProject As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents PropertyGridItem As System.Windows.Forms.PropertyGrid
    Friend WithEvents MyLookAndFeel As DevExpress.LookAndFeel.DefaultLookAndFeel
    Friend WithEvents PanelContainer As System.Windows.Forms.Panel
    Friend WithEvents mnuView As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuViewColor As DevExpress.XtraBars.BarSubItem
    Friend WithEvents DockPanelMain As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents DockPanelProducts As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents ControlContainerProducts As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents DockingPanelFavorites As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents ControlContainer1 As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents mnuViewProduct As CYSADEX.Core.Forms.CustomCheckAndDropDownButton.BarCheckAndDropDownButton
    Friend WithEvents mnuViewFavorites As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents sbStatusText As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents DockPanelProperties As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents ControlContainerPropertyGrid As DevExpress.XtraBars.Docking.ControlContainer
    Friend WithEvents mnuDebug As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuDebugProperties As DevExpress.XtraBars.BarButtonItem
#If VDI Then
    Friend WithEvents productPanel As CYSADEX.Core.Forms.Controls.ContentPanels.ProductPanel
#End If
    Friend WithEvents mnuDebugForm As DevExpress.XtraBars.BarButtonItem
End Class
End Namespace
