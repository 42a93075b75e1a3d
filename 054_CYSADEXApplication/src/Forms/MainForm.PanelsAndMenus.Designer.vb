Namespace Forms
Partial Class MainForm
    Inherits DevExpress.XtraEditors.XtraForm

    Friend WithEvents pnlProject As CYSADEX.Core.Forms.StartupPanel
    Friend WithEvents mnuViewToolbars As DevExpress.XtraBars.BarToolbarsListItem
    Friend WithEvents mnuWizard As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuHelp As DevExpress.XtraBars.BarSubItem
    Friend WithEvents imcDockPanels As DevExpress.Utils.ImageCollection
    Friend WithEvents mnuHelpNews As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuRAL1 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuRAL As DevExpress.XtraBars.BarSubItem
    Friend WithEvents tvwProduct As Controls.ProductTree.ProductTree
    Friend WithEvents pnlGallery As Core.Forms.ProductGalleryPanel
    Friend WithEvents searchLookupEdit As DevExpress.XtraBars.BarEditItem
    Friend WithEvents repositoryItemSearchLookUpEdit As DevExpress.XtraEditors.Repository.RepositoryItemSearchLookUpEdit
    Friend WithEvents repositoryItemSearchLookUpEditView As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents searchItemBindingSource As BindingSource
    Friend WithEvents BarStaticItem1 As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents BarEditItem1 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemDateEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    Friend WithEvents mnuDebugSize As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuDebugSize800x600 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuDebugSize1024x768 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents panelContainer2 As DevExpress.XtraBars.Docking.DockPanel
    Friend WithEvents mnuHelpContact As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuHelpAbout As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuHelpEULA As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuWizardLabControl As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents pnlwizard As Core.Forms.Controls.ContentPanels.ContainerPanel
#If PROJECT_PANEL Then
    Friend WithEvents pnlGlobalSettings As Core.Forms.ProjectPanel
#End If
    Friend WithEvents mnuDebugTraceFile As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuTestAutomat As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuProposals As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuProposalComment As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuProposalExport As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuWizardSilencer As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuWizardAirDiffuser As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuWizardAirWaterSystems As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents sbVersion As DevExpress.XtraBars.BarStaticItem
    Friend WithEvents mnuInHouseMode As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuViewPartList As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuViewResetLayout As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuFilePrintPreview As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuFilePrintStandard As DevExpress.XtraBars.BarButtonItem
End Class
End Namespace
