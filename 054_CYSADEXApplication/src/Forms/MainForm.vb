' Declares the buttons, bar and menu items, and private state of a main form built on a DevExpress
' XtraForm. Fields marked WithEvents let Handles clauses bind directly to their events.
Imports System.IO
Imports CYSADEX.Application.Controls
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Services

Namespace Forms
<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MainForm
    Inherits DevExpress.XtraEditors.XtraForm
    Implements IBarKeeper

    Friend WithEvents pbtOK As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents pbtPrint As DevExpress.XtraEditors.SimpleButton

    Private components As System.ComponentModel.IContainer
    Friend WithEvents BarToolbarsListItem3 As DevExpress.XtraBars.BarToolbarsListItem
    Friend WithEvents BarButtonItem5 As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuViewProject As CYSADEX.Core.Forms.CustomCheckAndDropDownButton.BarCheckAndDropDownButton
    Friend WithEvents PopupMenu1 As DevExpress.XtraBars.PopupMenu
    Friend WithEvents mnuQuotation As DevExpress.XtraBars.BarSubItem
    Friend WithEvents mnuQuotationExport As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuFileXBIMExportAs As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents mnuFileSystemFileExportAs As DevExpress.XtraBars.BarButtonItem
    Friend WithEvents BarToolbarsListItem4 As DevExpress.XtraBars.BarToolbarsListItem
    Friend WithEvents mnuShowPrices As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents mnuFileWebShopExport As DevExpress.XtraBars.BarButtonItem

#Region "Vars"

    ''' <summary>
    ''' Holds a bare file name with no folder, so where the layout file lands depends on the path it
    ''' is later combined with.
    ''' </summary>
    Private Const DOCKLAYOUT_FILENAME As String = "Settings_Layout.xml"
    Private Const FIRSTPRODUCT_NODENAME As String = "FentarioProducts"
    ''' <summary>
    ''' WithEvents lets methods subscribe to this filter menu's events through Handles clauses.
    ''' </summary>
    Private WithEvents _ProductFilterMenu As ProductTree.ProductFilterMenu
    ''' <summary>
    ''' Stays Nothing until a file is assigned, so any reader must check for Nothing first.
    ''' </summary>
    Private _LoadFile As FileInfo
    Private _ViewMode As MainFormViewMode

    Private _pastime As Pastime

    ''' <summary>
    ''' Starts as Nothing, not an empty array, until it is assigned.
    ''' </summary>
    Private _silencerWizardSupportedProducttypes As String()
#End Region

    ''' <summary>
    ''' Only this class can raise this event with RaiseEvent; outside code can only add or remove
    ''' handlers.
    ''' </summary>
    Public Event KeyBoardEvent As MainForm.KeyBoardEventEventHandler

End Class
End Namespace
