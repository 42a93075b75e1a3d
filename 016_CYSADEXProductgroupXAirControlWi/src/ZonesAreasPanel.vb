' Declares the designer-generated controls and the private state of a wizard sub-panel. The layout
' items, picture edits, volume-flow input controls and a product result list view are arranged on
' DevExpress layout controls. The remaining fields hold the current zone, area and tree-node
' selection, zone-copy state, and accessory data entries, some paired with check boxes. Dispose
' releases the designer's component container before handing off to the base panel.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Business.Product.Objects
Imports CYSADEX.Business.Product.ObjectSelectors
Imports CYSADEX.Presentation.Product.ViewModels
Imports CYSADEX.Productgroup.LabControl
Imports CYSADEX.Productgroup.LabControl.Accessories.Data
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ZonesAreasPanel
    Inherits AbstractXAirControlWizardSubPanel

    'Das Formular überschreibt den Löschvorgang der Basisklasse und reinigt Komponenten.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base class is disposed even if disposing the component
        ' container throws.
        Try
            ' Components are released only on an explicit dispose, when disposing is True, and
            ' only if the designer created the container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' Holds the non-visual components the designer creates, such as the behavior manager, so
    ''' Dispose can release them together.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers elsewhere in the partial class attach to these controls with
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents lciWay6Valve As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pieHeatingValve As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lciHeatingValveInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pieCoolingValve As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lciCoolingValveInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pieCombiValve As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lciCombiValveInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pieWay6Valve As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lciWay6ValveInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents BehaviorManager1 As DevExpress.Utils.Behaviors.BehaviorManager
    Friend WithEvents piePrecursorBranchControlling As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lciPrecursorBranchControllingInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents XtraScrollableControl1 As DevExpress.XtraEditors.XtraScrollableControl
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents SplitterItem1 As DevExpress.XtraLayout.SplitterItem
    Friend WithEvents ProductResultListView As CYSADEX.Presentation.Win.Views.ProductResultListView
    Friend WithEvents lcgProductResultListView As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciProductResultListView As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents icVolumeFlowMin As CYSADEX.Core.Forms.InputControl
    Friend WithEvents LayoutControlItem5 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents icVolumeFlowMax As CYSADEX.Core.Forms.InputControl
    Friend WithEvents lciVolumeFlowMax As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem5 As DevExpress.XtraLayout.EmptySpaceItem

    ''' <summary>
    ''' Per-instance selection and editing state, set and read elsewhere in the partial class.
    ''' </summary>
    Private _SelectedArea As Area
    Private _SelectedZone As Zone
    Private _VolumeFlowControllerData As XAirVolumeFlowControllerData
    ''' <summary>
    ''' Shared, so one value is held across every instance of this panel and outlives any single
    ''' instance.
    ''' </summary>
    Private Shared _currentKindOfController As LookUpEdit
    Private Shared _LabControlBinding As CommonBindingDataBase
    Private _SelectedNode As DevExpress.XtraTreeList.Nodes.TreeListNode
    Private _SelectedZoneData As ControlSelectionCriteriaBindingData
    Private _ZoneToCopy As Zone
    Private _lcgXAirSensors As LayoutControlItem
    Private _lcgOperatingUnit As LayoutControlItem

    ''' <summary>
    ''' Each accessory data entry here is paired with the CheckEdit declared just below it.
    ''' </summary>
    Private _XSensSplitter As LabControlAccessoriesData
    Private _chbXSensSplitter As CheckEdit

    Private _XAIRCP2T As LabControlAccessoriesData
    Private _chbXAIRCP2T As CheckEdit

    Private _XAIRCPTS As LabControlAccessoriesData
    Private _chbXAIRCPTS As CheckEdit

    ''' <summary>
    ''' These two accessory entries, and the one after them, have no matching CheckEdit field.
    ''' </summary>
    Private _XAIRPCASE230V As LabControlAccessoriesData
    Private _XAIRPCASEC As LabControlAccessoriesData

    Private _XAIRZMOCOVER As LabControlAccessoriesData
    Private _MappingForCurrentControl As Dictionary(Of String, String)
    ''' <summary>
    ''' Used together with _ZoneToCopy to remember the source of a zone copy.
    ''' </summary>
    Private _SelectTreeListNodeForCopy As DevExpress.XtraTreeList.Nodes.TreeListNode
    Private _LastLookUpEdit As LookUpEdit
    Private viewModel As ProductResultListViewModel
    Private _tls As ITranslatingService
    ''' <summary>
    ''' Shared like the fields above, so all panel instances see the same value.
    ''' </summary>
    Private Shared _pastime As Pastime

End Class
