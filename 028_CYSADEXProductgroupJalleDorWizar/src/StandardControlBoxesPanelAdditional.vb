' Holds the designer-side half of a wizard sub-panel built on AbstractSubPanel. It declares the
' DevExpress layout groups, layout items, text and lookup editors, buttons and media viewer the
' panel is made of, plus private fields for a data table, a control-box object, a text prefix, a
' display flag and a width. The constructor runs InitializeComponent first. Dispose frees the
' components container before handing disposal on to the base class.
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Columns
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Forms.Controls
Imports CYSADEX.Data
Imports CYSADEX.Productgroup.XAirControl.Wizards.Data
Imports CYSADEX.Productgroup.JalleDor.Wizards.HelperClasses
Imports CYSADEX.Productgroup.JalleDor.Common

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class StandardControlBoxesPanelAdditional
    Inherits AbstractSubPanel

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses in other parts of the partial class bind to these controls'
    ''' events. Assigning a new instance to one of these fields moves those handlers to the new
    ''' instance.
    ''' </summary>
    Friend WithEvents btnDACAdd As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents mevDACProduct As Forms.Controls.MediaViewer.MediaViewer
    Friend WithEvents lcgDisplaysAndControllersInternal As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciDACApply As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciDACAdd As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciDACInstalledInControlBox As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciDACController As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciDACProduct As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lueDACControllerEthernet As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lciDACControllerEthernet As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lueLooseComponentsEthernet As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lciLooseComponentsEthernet As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lueLooseComponentsDP As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents lciLooseComponentsDP As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents LayoutControlItem2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txeControlboxName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciControlboxName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txeLooseComponetsName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciLooseComponetsName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txeDisplayName As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciDisplayName As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents btnDeleteAll As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents LayoutControlItem1 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txeCountEASYASEPModulesFD As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lcgSummaryModules As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciSumASEPModulesFD As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txeSumLightSwitches As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeSumRelay As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeCountASEMModulesSD As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeCountASEMCModulesFD As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeCountASEMModulesFD As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciSumASEMModulesFD As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciSumASEMCModulesFD As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciSumASEMModulesSD As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciSumRelay As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciSumLightSwitches As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lgControllerNet As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lcgSystemInfo As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem

    ''' <summary>
    ''' Datatable for loading the ELNOLOR Control Boxes
    ''' </summary>
    Private _ELNOLORControls As DataTable
    ''' <summary>
    ''' Starts as Nothing, so any code that reads it must handle the case where no control box has
    ''' been assigned yet.
    ''' </summary>
    Private _cELNOLOREasyControlBox As ELNOLOREasyControlBox = Nothing
    ''' <summary>
    ''' Initialized to the literal ELNOLOR. As a field rather than a constant, it can differ from
    ''' one panel instance to another.
    ''' </summary>
    Private _sPrefixForTranslation As String = "ELNOLOR"

    ''' <summary>
    ''' Defaults to True, so a new panel starts with this flag set until code in the class clears
    ''' it.
    ''' </summary>
    Private _bShowMedia As Boolean = True

    ''' <summary>
    ''' Fixed at compile time as 120, so every use of it shares one value that cannot change at run
    ''' time.
    ''' </summary>
    Private Const c_widthCombobox As Integer = 120

    ''' <summary>
    ''' InitializeComponent is called before anything else, because the WithEvents control fields
    ''' stay Nothing until they are assigned. Any constructor code that touches them belongs after
    ''' this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only the explicit disposal path, where disposing is True, touches components, since on
        ' the finalizer path other managed objects may already be gone. The Nothing check covers a
        ' panel whose container was never created.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Runs whether disposing is True or False, so the base class can release its own resources
        ' on both paths.
        MyBase.Dispose(disposing)
    End Sub

End Class
