Namespace Forms
Partial Class MainForm
    Inherits DevExpress.XtraEditors.XtraForm
    Implements CYSADEX.Core.Services.IBarKeeper

    Friend WithEvents mnuFilePrintPreviewStandard As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuFilePrintComments As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuFilePrintSpecification As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuFilePrintPreviewComments As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuFilePrintProjectBalance As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuProjectSettingsDefaultSettings As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuProjectSettingsOverview As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuFilePrintPreviewSpecification As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuHelpUpdate As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuRefreshPrices As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuProject As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuProjectExpand As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuProjectCollapse As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuProjectProperties As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuProjectCut As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuProjectCopy As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuProjectPaste As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuProjectDelete As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuProjectInsertClassification As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuProjectInsertFreeText As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuPricelist As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuUsePriceCache As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuViewPartListSimple As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarEditItemStandardVariant As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents RepositoryItemSpinEdit1 As DevExpress.XtraEditors.Repository.RepositoryItemSpinEdit
    Friend WithEvents BarEditItem3 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemRadioGroup1 As DevExpress.XtraEditors.Repository.RepositoryItemRadioGroup
    Friend WithEvents BarButtonItem2 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem3 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarButtonItem4 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
    Friend WithEvents BarLargeButtonItem1 As DevExpress.XtraBars.BarLargeButtonItem
    Friend WithEvents BarToolbarsListItem1 As DevExpress.XtraBars.BarToolbarsListItem
    Friend WithEvents BarToolbarsListItem2 As DevExpress.XtraBars.BarToolbarsListItem
    Friend WithEvents BarEditItem2 As DevExpress.XtraBars.BarEditItem
    Friend WithEvents RepositoryItemTextEdit2 As DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Friend WithEvents mnuViewSingleSelection As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents mnuHelpSupport As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuHelpSupportFileList As DevExpress.XtraBars.BarButtonItem

End Class
End Namespace
