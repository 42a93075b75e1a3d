' Declares the fields of a room panel user control for the wizard: lookup editors for systems and
' control types, picture editors with their layout items and empty spacers, and a tooltip
' controller. It also declares a logger shared by all instances, plus the wizard data and binding
' source that each panel instance keeps.
Imports System.Runtime.InteropServices
Imports CYSADEX.Business.Units.LabControl
Imports CYSADEX.Core
Imports CYSADEX.Core.Commands
Imports CYSADEX.Core.Converter
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.Math
Imports CYSADEX.Productgroup.LabControl
Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.Accessories
Imports CYSADEX.Productgroup.LabControl.Data
Imports DevExpress.XtraLayout
Imports CYSADEX.Core.Extensions


''' <summary>
''' The user control for handling rooms
''' </summary>
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RoomPanel
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements IAssistentPanel(Of RoomPanelDatabinding)

    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Declared WithEvents, as are all the designer fields below, so methods of the class can
    ''' attach to these controls' events with Handles clauses.
    ''' </summary>
    Friend WithEvents lciInfoDinExhaust As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    ''' <summary>
    ''' Lookup editors for choosing the control type and the system; the layout items
    ''' lciControlTypes and lciSystems place them in the layout.
    ''' </summary>
    Friend WithEvents lueControlTypes As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lueSystems As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lciSystems As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciControlTypes As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem5 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem7 As DevExpress.XtraLayout.EmptySpaceItem
    ''' <summary>
    ''' Picture editors named as info images, each placed in the layout by a layout control item.
    ''' </summary>
    Friend WithEvents pedInfoAirTransfer As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents pedInfoFactor As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents pedInfoBalanceOptimization As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents pedInfoSimultaneousnessControl As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lciInfoSimultaneousnessControl As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem8 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents lciInfoExhaustBalanceOptimization As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciInfoFactor As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents ttcMainController As DevExpress.Utils.ToolTipController

#Region "Constants"
    ''' <summary>
    ''' Shared across all instances and named after the full type name, so log entries from any room
    ''' panel share one logger.
    ''' </summary>
    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(RoomPanel).FullName)
    ''' <summary>
    ''' Fixed label text "RoomPanel", shared and read-only.
    ''' </summary>
    Private Shared ReadOnly LogType As String = "RoomPanel"
#End Region

#Region "Private Variables"
    ''' <summary>
    ''' Per-instance wizard data; it stays Nothing until assigned.
    ''' </summary>
    Private _assistentData As LabControlWizardData

    ''' <summary>
    ''' Per-instance WinForms BindingSource, the component that links a data source to bound
    ''' controls; it is Nothing until assigned.
    ''' </summary>
    Private _bindingSource As BindingSource

#End Region

End Class
