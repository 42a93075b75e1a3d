' Designer-generated half of a DevExpress user control that acts as a wizard panel for six
' databinding types at once, implementing IAssistentPanel closed over fume-cupboard, variable,
' constant and additional supply/extract air, and room-control input and output databindings. Its
' fields hold the panel's layout items, grid lookups with their grid views and columns, picture,
' check, text and input editors, and tooltip controllers. Next to them sits private state: one
' binding object per databinding kind, a BindingSource, the wizard data, a result table and a
' nested overview dictionary. Being Partial, the class merges these members with any other Partial
' declaration of SupplyExtractAirPanel into a single type.
Imports System.ComponentModel
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraLayout
Imports CYSADEX.Core
Imports CYSADEX.Core.Converter
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Math
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Data
Imports CYSADEX.Productgroup.LabControl.Wizards.FumeCupboardVolumeFlowValidationTool
Imports CYSADEX.Productgroup.LabControl.Wizards.RoomBalance
Imports DevExpress.XtraEditors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class SupplyExtractAirPanel
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements CYSADEX.Productgroup.LabControl.Wizards.IAssistentPanel(Of FumeCupboardPanelDatabinding)
    Implements CYSADEX.Productgroup.LabControl.Wizards.IAssistentPanel(Of VariableSupplyExtractAirPanelDatabinding)
    Implements CYSADEX.Productgroup.LabControl.Wizards.IAssistentPanel(Of ConstantSupplyExtractAirPanelDatabinding)
    Implements CYSADEX.Productgroup.LabControl.Wizards.IAssistentPanel(Of AdditionalSupplyExtractAirPanelDatabinding)
    Implements IAssistentPanel(Of RoomControlInputPanelDatabinding)
    Implements IAssistentPanel(Of RoomControlOutputPanelDatabinding)

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers declared with Handles on these fields follow the field, so
    ''' assigning a new control instance to one of them moves its handlers to that instance.
    ''' </summary>
    Friend WithEvents lciFumeCupboards As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents repPicFumeCupbards As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Friend WithEvents repPicControlPanels As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Friend WithEvents repPicControlPanelAdapter As DevExpress.XtraEditors.Repository.RepositoryItemPictureEdit
    Friend WithEvents colStateImage As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colName As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAirSupplyExtractPart As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents ttcFumeCupboardTips As DevExpress.Utils.ToolTipController
    ''' <summary>
    ''' The two AutoSizeGridLookupEdit fields come from the core forms library rather than
    ''' DevExpress, and each is declared beside a GridView and the grid columns named for it.
    ''' </summary>
    Friend WithEvents lueControlPanels As Core.Forms.AutoSizeGridLookupEdit
    Friend WithEvents gridViewControlPanels As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colControlPanelDescription As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colImage As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAirSupplyExtractType As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents pedInfoDiversityFactor As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lciInfoDiversityFactor As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents colDeviceFunctionDescription As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colDeviceFunctionLongDescription As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAdditionalFunctionDescription As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colAdditionalFunctionLongDescription As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents pedInfoExternalExtractSupply As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lciExternalExtractSupplyInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ttcMainController As DevExpress.Utils.ToolTipController
    ''' <summary>
    ''' chkVRed, chkVInc, txtExtItem and lueExtItemSelection are Private, so unlike the Friend
    ''' controls around them they cannot be reached from other classes in the assembly.
    ''' </summary>
    Private WithEvents chkVRed As DevExpress.XtraEditors.CheckEdit
    Private WithEvents chkVInc As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents lciVRed As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciVinc As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents inpAirSupplyExtractPartVRed As Core.Forms.InputControl
    Friend WithEvents inpAirSupplyExtractPartVInc As Core.Forms.InputControl
    Friend WithEvents lciAirSupplyExtractPartVInc As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciAirSupplyExtractPartVRed As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciControlPanelAdapter As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lueControlPanelAdapter As Core.Forms.AutoSizeGridLookupEdit
    Friend WithEvents gridViewControlPanelAdapter As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents colControlPanelAdapterDescription As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents colImageAdapter As DevExpress.XtraGrid.Columns.GridColumn
    Friend WithEvents Root As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents LayoutControl1 As DevExpress.XtraLayout.LayoutControl
    Private WithEvents txtExtItem As DevExpress.XtraEditors.TextEdit
    Private WithEvents lueExtItemSelection As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lciExtItemSelection As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciExtItemText As DevExpress.XtraLayout.LayoutControlItem


    ''' <summary>
    ''' Declared without an initializer, so it holds Nothing until something assigns a table.
    ''' </summary>
    Private _resultTable As DataTable

    ''' <summary>
    ''' Two-level lookup: the outer key is an IStaticBalance.EBalanceType value and the inner key a
    ''' string, each mapping to a UnitValue; with a standard Dictionary behind it, reading a balance
    ''' type or name that has no entry throws KeyNotFoundException rather than returning Nothing.
    ''' </summary>
    Private _overviewDictionary As IDictionary(Of RoomBalance.IStaticBalance.EBalanceType, IDictionary(Of String, UnitValue))

    ''' <summary>
    ''' Dim at class level declares a Private field, giving it the same access as the Private fields
    ''' around it.
    ''' </summary>
    Dim _assistentData As LabControlWizardData

    ''' <summary>
    ''' Like the result table, it starts as Nothing until assigned.
    ''' </summary>
    Private _bindingSource As BindingSource

    ''' <summary>
    ''' One binding object for each IAssistentPanel the class implements: each field is the generic
    ''' AbstractSupplyExtractAirPanelDatabinding closed over a data class, while the matching
    ''' interface is closed over a panel databinding type instead.
    ''' </summary>
    Private _fumeCupboardBindingData As AbstractSupplyExtractAirPanelDatabinding(Of FumeCupboardData)

    Private _variableSupplyExtractAirBindingData As AbstractSupplyExtractAirPanelDatabinding(Of VariableSupplyExtractAirData)

    Private _constantSupplyExtractAirBindingData As AbstractSupplyExtractAirPanelDatabinding(Of ConstantSupplyExtractAirData)

    Private _additionalSupplyExtractAirBindingData As AbstractSupplyExtractAirPanelDatabinding(Of AdditionalSupplyExtractAirData)

    ''' <summary>
    ''' The two room-control fields follow the same pattern as the four above but drop the
    ''' BindingData suffix from their names.
    ''' </summary>
    Private _roomControlInputData As AbstractSupplyExtractAirPanelDatabinding(Of RoomControlInputData)

    Private _roomControlOutputData As AbstractSupplyExtractAirPanelDatabinding(Of RoomControlOutputData)









End Class
