' Defines the designer-built part of a WinForms user control that shows a project as a tree and
' implements IProjectDisplay. InitializeComponent builds a tree with Title and Quantity columns
' and, only when PRESENTATION_COMMON is defined, a grid with id, title, order code, quantity,
' price and volume-flow columns. Both controls are docked to fill the whole control. Dispose first
' releases the component container and then the base control. The remaining declarations are
' private state, events and services that the other partial parts of the class share.
Imports System.Linq
Imports DevExpress.LookAndFeel
Imports CYSADEX.Business.Product
Imports CYSADEX.Common
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms.SharedObjects
Imports CYSADEX.DataExchange
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Positions.Enums
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.ProjectTree
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.UI.Windows.Common
Imports CYSADEX.Core.Forms.Dialogs
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.LabControl.Accessories.Forms
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Services.OrdercodeService
Imports CYSADEX.Productgroup.GenericAdapter
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services.Prices
Imports System.ComponentModel
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraPrinting
Imports CYSADEX.Application.Controls.ProjectTree.ResultObject
Imports CYSADEX.Application.Service.v1.DataContracts
Imports CYSADEX.Presentation.Extensions
Imports CYSADEX.Productgroup
Imports CYSADEX.ProjectTree.TextBlock
Imports CYSADEX.Core.Boostrapper
Imports CYSADEX.Core.CrossPlatform
Imports CYSADEX.Core.ProductData.UI
Imports CYSADEX.ProductReplicator
Imports CYSADEX.Core.Extensions.Win
Imports CYSADEX.Common.Utils
Imports CYSADEX.Services.FeatureList
Imports CYSADEX.Productgroup.JalleDor.Wizards
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports CYSADEX.Productgroup.LabControl.Wizards
Imports DevExpress.DataProcessing.InMemoryDataProcessor
Imports CYSADEX.Core.Data
Imports CYSADEX.Interfaces
Imports CYSADEX.Application.Controls.ProjectTreeWizards
Imports DevExpress.Utils
Imports CYSADEX.Application.Controls.ProjectTree.Commands

Namespace Controls.ProjectTree
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<System.ComponentModel.DefaultEvent("ItemSelected")> _
<System.ComponentModel.ToolboxItem(False)> _
Partial Public Class ProjectTree
    Inherits System.Windows.Forms.UserControl
    Implements IProjectDisplay

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' MyBase.Dispose is in Finally so the base control still releases its handle and child
        ' controls even if disposing the component container throws.
        Try
            ' components is Nothing if InitializeComponent never ran. It is released only when
            ' disposing is True, since a finalizer call must not touch other managed objects. It
            ' holds container-owned parts such as imlSelectNodes, egProject and BehaviorManager1.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' tvwProject, and egProject when it exists, are in Controls, so they are disposed here
            ' by the base control rather than through components.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProjectTree))
        Me.imlSelectNodes = New System.Windows.Forms.ImageList(Me.components)
        Me.Title = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.Quantity = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.tvwProject = New CYSADEX.Core.Forms.ExplorerTree()
#If PRESENTATION_COMMON Then
        Me.egProject = New CYSADEX.Presentation.Common.ExplorerGrid(Me.components)
#End If
        Me.gcId = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.gcTitle = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.gcOrderCode = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.gcQuantity = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.gcPrice = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.gcVolumeFlow = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn1 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.TreeListColumn2 = New DevExpress.XtraTreeList.Columns.TreeListColumn()
        Me.BehaviorManager1 = New DevExpress.Utils.Behaviors.BehaviorManager(Me.components)
        CType(Me.tvwProject, System.ComponentModel.ISupportInitialize).BeginInit()
#If PRESENTATION_COMMON Then
        CType(Me.egProject, System.ComponentModel.ISupportInitialize).BeginInit()
#End If
        CType(Me.BehaviorManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imlSelectNodes
        '
        Me.imlSelectNodes.ImageStream = CType(resources.GetObject("imlSelectNodes.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlSelectNodes.TransparentColor = System.Drawing.Color.Magenta
        Me.imlSelectNodes.Images.SetKeyName(0, "Help.bmp")
        Me.imlSelectNodes.Images.SetKeyName(1, "Home.bmp")
        Me.imlSelectNodes.Images.SetKeyName(2, "OpenFolder.bmp")
        Me.imlSelectNodes.Images.SetKeyName(3, "EditInformation.bmp")
        Me.imlSelectNodes.Images.SetKeyName(4, "Room.png")
        Me.imlSelectNodes.Images.SetKeyName(5, "appwindow_info_annotation_16.bmp")
        '
        'Title
        '
        Me.Title.Caption = "Title"
        Me.Title.FieldName = "Title"
        Me.Title.MinWidth = 80
        Me.Title.Name = "Title"
        Me.Title.Visible = True
        Me.Title.VisibleIndex = 0
        Me.Title.Width = 250
        '
        'Quantity
        '
        Me.Quantity.AppearanceCell.Options.UseTextOptions = True
        Me.Quantity.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far
        Me.Quantity.Caption = "Quantity"
        Me.Quantity.FieldName = "Quantity"
        Me.Quantity.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.Quantity.MinWidth = 16
        Me.Quantity.Name = "Quantity"
        Me.Quantity.OptionsColumn.FixedWidth = True
        Me.Quantity.Visible = True
        Me.Quantity.VisibleIndex = 1
        Me.Quantity.Width = 40
        '
        'tvwProject
        '
        Me.tvwProject.AdditionalMenuEntries = Nothing
        Me.tvwProject.Appearance.Preview.Options.UseTextOptions = True
        Me.tvwProject.Appearance.Preview.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter
        Me.tvwProject.Appearance.Preview.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap
        Me.tvwProject.Appearance.SelectedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.tvwProject.Appearance.SelectedRow.Options.UseBackColor = True
        Me.BehaviorManager1.SetBehaviors(Me.tvwProject, New DevExpress.Utils.Behaviors.Behavior() {DevExpress.Utils.DragDrop.DragDropBehavior.Create(GetType(DevExpress.XtraTreeList.TreeListDragDropSource), True, True, True)})
        Me.tvwProject.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.Title, Me.Quantity})
        Me.tvwProject.Cursor = System.Windows.Forms.Cursors.Default
        Me.tvwProject.DataSource = Nothing
        Me.tvwProject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwProject.InMouseAction = False
        Me.tvwProject.Location = New System.Drawing.Point(0, 0)
        Me.tvwProject.Name = "tvwProject"
        Me.tvwProject.NodesMoveable = False
        Me.tvwProject.OrderChanged = False
        Me.tvwProject.PreviewFieldName = "Titel"
        Me.tvwProject.SelectImageList = Me.imlSelectNodes
        Me.tvwProject.SingleClickFocus = False
        Me.tvwProject.Size = New System.Drawing.Size(327, 398)
        Me.tvwProject.TabIndex = 1
        '
#If PRESENTATION_COMMON Then
        'egProject
        '
        Me.egProject.AdditionalMenuEntries = Nothing
        Me.egProject.Appearance.SelectedRow.BackColor = System.Drawing.Color.FromArgb(CType(CType(215, Byte), Integer), CType(CType(228, Byte), Integer), CType(CType(242, Byte), Integer))
        Me.egProject.Appearance.SelectedRow.Options.UseBackColor = True
        Me.egProject.Columns.AddRange(New DevExpress.XtraTreeList.Columns.TreeListColumn() {Me.gcId, Me.gcTitle, Me.gcOrderCode, Me.gcQuantity, Me.gcPrice, Me.gcVolumeFlow})
        Me.egProject.DataSource = Nothing
        Me.egProject.Dock = System.Windows.Forms.DockStyle.Fill
        Me.egProject.FooterPanelHeight = 10
        Me.egProject.InMouseAction = False
        Me.egProject.Location = New System.Drawing.Point(0, 0)
        Me.egProject.Name = "egProject"
        Me.egProject.NodesMoveable = False
        Me.egProject.OrderChanged = False
        Me.egProject.SingleClickFocus = False
        Me.egProject.Size = New System.Drawing.Size(327, 398)
        Me.egProject.TabIndex = 2
#End If
        '
        'gcId
        '
        Me.gcId.Caption = "Id"
        Me.gcId.FieldName = "Id"
        Me.gcId.Name = "gcId"
        Me.gcId.OptionsColumn.AllowEdit = False
        Me.gcId.OptionsColumn.ReadOnly = True
        '
        'gcTitle
        '
        Me.gcTitle.Caption = "Title"
        Me.gcTitle.FieldName = "Title"
        Me.gcTitle.Name = "gcTitle"
        Me.gcTitle.OptionsColumn.AllowSort = False
        Me.gcTitle.OptionsFilter.AllowFilter = False
        Me.gcTitle.UnboundType = DevExpress.XtraTreeList.Data.UnboundColumnType.[String]
        Me.gcTitle.Visible = True
        Me.gcTitle.VisibleIndex = 0
        '
        'gcOrderCode
        '
        Me.gcOrderCode.Caption = "Order code"
        Me.gcOrderCode.FieldName = "OrderCode"
        Me.gcOrderCode.Name = "gcOrderCode"
        Me.gcOrderCode.OptionsColumn.AllowEdit = False
        Me.gcOrderCode.OptionsColumn.AllowSort = False
        Me.gcOrderCode.OptionsColumn.ReadOnly = True
        Me.gcOrderCode.OptionsFilter.AllowFilter = False
        Me.gcOrderCode.UnboundType = DevExpress.XtraTreeList.Data.UnboundColumnType.[String]
        Me.gcOrderCode.Visible = True
        Me.gcOrderCode.VisibleIndex = 1
        '
        'gcQuantity
        '
        Me.gcQuantity.Caption = "Quantity"
        Me.gcQuantity.FieldName = "Quantity"
        Me.gcQuantity.Name = "gcQuantity"
        Me.gcQuantity.OptionsColumn.AllowSort = False
        Me.gcQuantity.OptionsFilter.AllowFilter = False
        Me.gcQuantity.SummaryFooter = DevExpress.XtraTreeList.SummaryItemType.Sum
        Me.gcQuantity.UnboundType = DevExpress.XtraTreeList.Data.UnboundColumnType.[Integer]
        Me.gcQuantity.Visible = True
        Me.gcQuantity.VisibleIndex = 2
        '
        'gcPrice
        '
        Me.gcPrice.AllNodesSummary = True
        Me.gcPrice.Caption = "Total price"
        Me.gcPrice.FieldName = "Price"
        Me.gcPrice.Format.FormatString = "#,##0.00"
        Me.gcPrice.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.gcPrice.Name = "gcPrice"
        Me.gcPrice.OptionsColumn.AllowEdit = False
        Me.gcPrice.OptionsColumn.AllowSort = False
        Me.gcPrice.OptionsColumn.ReadOnly = True
        Me.gcPrice.OptionsFilter.AllowFilter = False
        Me.gcPrice.SummaryFooter = DevExpress.XtraTreeList.SummaryItemType.Sum
        Me.gcPrice.Visible = True
        Me.gcPrice.VisibleIndex = 3
        '
        'gcVolumeFlow
        '
        Me.gcVolumeFlow.Caption = "Volumeflow"
        Me.gcVolumeFlow.FieldName = "VolumeFlow"
        Me.gcVolumeFlow.Format.FormatString = "#,##0.00"
        Me.gcVolumeFlow.Format.FormatType = DevExpress.Utils.FormatType.Numeric
        Me.gcVolumeFlow.Name = "gcVolumeFlow"
        Me.gcVolumeFlow.OptionsColumn.AllowEdit = False
        Me.gcVolumeFlow.OptionsColumn.AllowSort = False
        Me.gcVolumeFlow.OptionsColumn.ReadOnly = True
        Me.gcVolumeFlow.OptionsFilter.AllowFilter = False
        Me.gcVolumeFlow.Visible = True
        Me.gcVolumeFlow.VisibleIndex = 4
        '
        'TreeListColumn1
        '
        Me.TreeListColumn1.Caption = "Id"
        Me.TreeListColumn1.FieldName = "Id"
        Me.TreeListColumn1.Name = "TreeListColumn1"
        Me.TreeListColumn1.Visible = True
        Me.TreeListColumn1.VisibleIndex = 0
        '
        'TreeListColumn2
        '
        Me.TreeListColumn2.Caption = "Id"
        Me.TreeListColumn2.FieldName = "Id"
        Me.TreeListColumn2.Name = "TreeListColumn2"
        Me.TreeListColumn2.Visible = True
        Me.TreeListColumn2.VisibleIndex = 0
        '
        'ProjectTree
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tvwProject)
#If PRESENTATION_COMMON Then
        Me.Controls.Add(Me.egProject)
#End If
        Me.Name = "ProjectTree"
        Me.Size = New System.Drawing.Size(327, 398)
        CType(Me.tvwProject, System.ComponentModel.ISupportInitialize).EndInit()
#If PRESENTATION_COMMON Then
        CType(Me.egProject, System.ComponentModel.ISupportInitialize).EndInit()
#End If
        CType(Me.BehaviorManager1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    ''' <summary>
    ''' Holds six images whose keys are set at indices 0 to 5, with Magenta drawn as transparent. It
    ''' is given to tvwProject as SelectImageList, so image indices used on tree nodes refer to
    ''' these positions.
    ''' </summary>
    Friend WithEvents imlSelectNodes As System.Windows.Forms.ImageList
    ''' <summary>
    ''' Binds to the "Title" field at visible index 0, 250 pixels wide and never narrower than 80.
    ''' </summary>
    Friend WithEvents Title As DevExpress.XtraTreeList.Columns.TreeListColumn
    ''' <summary>
    ''' Right-aligned numeric column with FixedWidth, so it stays 40 pixels wide while the Title
    ''' column takes any resizing.
    ''' </summary>
    Friend WithEvents Quantity As DevExpress.XtraTreeList.Columns.TreeListColumn
    ''' <summary>
    ''' tvwProject and egProject both dock Fill over the same area. tvwProject was added to Controls
    ''' first, so it sits on top in z-order, and the grid shows only while the tree is hidden or
    ''' sent behind it.
    ''' </summary>
    Friend WithEvents tvwProject As CYSADEX.Core.Forms.ExplorerTree
#If PRESENTATION_COMMON Then
    ''' <summary>
    ''' Every use of egProject in InitializeComponent sits inside the same #If, so without
    ''' PRESENTATION_COMMON it is never created or added to Controls.
    ''' </summary>
    Friend WithEvents egProject As CYSADEX.Presentation.Common.ExplorerGrid
#End If
    ''' <summary>
    ''' Read-only and not editable, and unlike the other grid columns it is given no Visible flag or
    ''' VisibleIndex here.
    ''' </summary>
    Friend WithEvents gcId As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents gcTitle As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents gcOrderCode As DevExpress.XtraTreeList.Columns.TreeListColumn
    ''' <summary>
    ''' Integer column that stays editable, unlike order code, price and volume flow, and its footer
    ''' shows the sum of all quantities.
    ''' </summary>
    Friend WithEvents gcQuantity As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn1 As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents TreeListColumn2 As DevExpress.XtraTreeList.Columns.TreeListColumn
    ''' <summary>
    ''' AllNodesSummary is True, so the footer sum covers nodes at every level and not only the top
    ''' level. The format "#,##0.00" shows 1234.5 as 1,234.50.
    ''' </summary>
    Friend WithEvents gcPrice As DevExpress.XtraTreeList.Columns.TreeListColumn
    Friend WithEvents gcVolumeFlow As DevExpress.XtraTreeList.Columns.TreeListColumn
    ''' <summary>
    ''' Attaches a TreeList drag-drop behavior to tvwProject. It is created with Me.components, so
    ''' the component container disposes it.
    ''' </summary>
    Friend WithEvents BehaviorManager1 As DevExpress.Utils.Behaviors.BehaviorManager

#Region "variables and members"

    Private Const PATH_ESCAPE As String = "¶"

    ''' <summary>
    ''' The logger is named after the full type name, so NLog rules can route or filter this
    ''' control's output by that name.
    ''' </summary>
    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(ProjectTree).FullName)
    Private Shared ReadOnly LogType As String = "ProjectTree"

    Private eViewMode As CYSADEX.Core.Forms.SharedObjects.IProjectDisplay.ViewMode

#End Region

#Region "Constructor & Destructor"

    Private _pastime As Pastime

    ''' <summary>
    ''' At class level Dim declares Private fields, so these XElements and IsWizard can be seen
    ''' across all partial parts of ProjectTree but not outside it.
    ''' </summary>
    Dim ProjectElement As XElement
    Dim ClassificationElement As XElement
    Dim CommissiomningElement As XElement
    Dim ProductElement As XElement
    Dim AddToXElement As XElement
    Dim IsWizard As Boolean

    Private _ProductType As String

    Private specificationTextService As Core.Services.SpecificationText.ISpecificationTextService

    Private serviceResultData As ServiceResult

    Private lastClassificationItemsWizard As AbstractItem


#End Region

#Region "Events"

    Public Event ItemSelecting As EventHandler(Of ItemCancelEventArgs)

    Public Event ItemAddOrRemoved As EventHandler(Of ItemEventArgs)

    Public Event NavigatingToEditor As EventHandler

#End Region

#Region "Properties"

    Private _DataInEditor As IData

    Private _DataSource As ProjectItem

    ''' <summary>
    ''' The event type is Action(Of Boolean, String) rather than an EventHandler, so handlers
    ''' receive the Boolean and String directly, with no sender or EventArgs.
    ''' </summary>
    Public Event PartListCalled As Action(Of Boolean, String) Implements IProjectDisplay.PartListCalled

#End Region

#Region "Declarations"

    ''' <summary>
    ''' Dim here also makes a Private field. It stays Nothing until some code assigns a list to it.
    ''' </summary>
    Dim wizardlist As List(Of WizardData)

    Private _projectService As IProjectService


    ''' <summary>
    ''' This field is Shared, so one value serves every ProjectTree instance, and assigning it from
    ''' one instance changes it for all of them.
    ''' </summary>
    Private Shared _settingsService As ISettingsService

    Private edit As DevExpress.XtraEditors.BaseEdit

#End Region


End Class
End Namespace
