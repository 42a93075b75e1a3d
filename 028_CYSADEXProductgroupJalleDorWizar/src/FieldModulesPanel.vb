' Declares the designer half of a Partial panel class derived from AbstractSubPanel. It holds the
' ChangeASI event, the private state the panel keeps between events, a Dispose override for the
' designer's component container, and the WithEvents fields for a DevExpress LayoutControl. Those
' fields cover the layout's groups, items and spacers, plus the TextEdit, PictureEdit,
' RadioButton, GroupBox and SimpleButton controls it lays out. Partial declarations of one class
' compile into a single type, so these fields and the event are shared with every other part of
' the class. The private fields start with fixed defaults, and the control fields start as
' Nothing.
Imports CYSADEX.Core
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports DevExpress.XtraEditors

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class FieldModulesPanel
    Inherits AbstractSubPanel

    ''' <summary>
    ''' The event is declared with a named delegate type, so every subscriber must match the
    ''' signature of ChangeASIEventHandler. RaiseEvent on it does nothing when no handler is
    ''' attached. Otherwise it calls the attached handlers one after another on the raising thread.
    ''' </summary>
    Public Event ChangeASI As ChangeASIEventHandler

#Region "Variables"

    ''' <summary>
    ''' Field initializers run while the instance is constructed, before the body of New, so this
    ''' ToolTip already exists when InitializeComponent executes. Each panel instance gets its own
    ''' ToolTip.
    ''' </summary>
    Private _cTooltip As ToolTip = New ToolTip()
    ''' <summary>
    ''' Starts at zero for every new panel. Like the other initialized fields here, the value is in
    ''' place before InitializeComponent runs, so any event raised while the controls are being set
    ''' up reads these defaults.
    ''' </summary>
    Private _iActualModuleCount As Integer = 0
    ''' <summary>
    ''' Starts as an empty String, not Nothing, so String members such as Length or Contains can be
    ''' called on it before any code assigns a value.
    ''' </summary>
    Private _sTranstlateAbleControls As String = ""
    ''' <summary>
    ''' The three flags start as True, False and False, and they keep these values until code in the
    ''' class assigns them.
    ''' </summary>
    Private _bCanTranslate As Boolean = True
    Private _bNoTNCEASYCONTROLS As Boolean = False
    Private _bNoTNCXCUBE As Boolean = False
    ''' <summary>
    ''' This field has no initializer, so it holds the enum's zero value until code assigns it.
    ''' </summary>
    Private _iPreSelectELNOLORSystem As MainWizardData.eSelectedELNOLORSystem
    ''' <summary>
    ''' An Integer starting at zero, which is the value it would have even without the initializer.
    ''' </summary>
    Private _iLastOldValue As Integer = 0
    ''' <summary>
    ''' Starts as Nothing, so code using its members must first check it for Nothing or it throws a
    ''' NullReferenceException.
    ''' </summary>
    Private _cLastControl As TextEdit = Nothing
    ''' <summary>
    ''' Like _sTranstlateAbleControls, this starts as an empty String rather than Nothing.
    ''' </summary>
    Private _MarketArea As String = ""

#End Region

    ''' <summary>
    ''' The control fields below are Nothing until InitializeComponent assigns them, so no code in
    ''' this constructor may use them before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Marks the method so the debugger steps over it by default.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Dispose(False) comes from the finalizer, where other managed objects must not be
        ' touched, so the container is only disposed on the explicit path. The container stays
        ' Nothing when the designer created no components, hence the null check.
        If disposing AndAlso components IsNot Nothing Then
            ' Disposing the container disposes each component that was added to it, so none of
            ' those components may be used after this call.
            components.Dispose()
        End If
        ' The base call must run on both paths and after the container, so the control's own
        ' handle and resources are always released, even when the container was Nothing.
        MyBase.Dispose(disposing)
    End Sub

    'Das Containersteuerelement "Windows Form-Designer" ist zum Bearbeiten erforderlich.
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' With WithEvents, every Handles clause in this class binds to whatever control the field
    ''' currently holds. Assigning a new control here moves those handlers to it and detaches them
    ''' from the old one.
    ''' </summary>
    Friend WithEvents lcMain As DevExpress.XtraLayout.LayoutControl
    ''' <summary>
    ''' TextEdit fields like this one are DevExpress editors. Their value is read and written
    ''' through EditValue or Text, and they raise EditValueChanged when that value changes.
    ''' </summary>
    Friend WithEvents txeFusibleLinkOneSwitch As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeName As DevExpress.XtraEditors.TextEdit
    ''' <summary>
    ''' A LayoutControlGroup arranges its child items and can be shown, hidden or captioned as a
    ''' unit, so hiding a group hides every item placed in it.
    ''' </summary>
    Friend WithEvents lcgMain As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lcgSystemName As DevExpress.XtraLayout.LayoutControlGroup
    ''' <summary>
    ''' A LayoutControlItem is the layout cell that hosts one control together with its caption. The
    ''' control's position and size come from the item, not from the control's own Location and
    ''' Size.
    ''' </summary>
    Friend WithEvents lciFusibleLinkOneSwitch As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents txeCountASEPModulesFD As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeAdditionalASEPModules As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeFusibleLinkTwoSwitches As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciFusibleLinkTwoSwitches As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciAdditionalASEPModules As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciCountASEPModulesFD As DevExpress.XtraLayout.LayoutControlItem
    ''' <summary>
    ''' PictureEdit controls display an image inside the layout and raise mouse and click events
    ''' like other controls.
    ''' </summary>
    Friend WithEvents picFusibleLinkTwoSwitchesInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents picFusibleLinkOneSwitchInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents lcgASEPModulesFD As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciFusibleLinkOneSwitchInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciFusibleLinkTwoSwitchesInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents picWithSpringReturnAttenuatorRCInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents picFusibleLinkTwoSwitchesRCInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents picFusibleLinkOneSwitchRCInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents picExplosionProofSpringReturnAttenuatorInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents picKAEUInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents txeCountASEMCModulesFD As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeAdditionalASEMCModules As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeFusibleLinkTwoSwitchesRC As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeFusibleLinkOneSwitchRC As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeKAEU As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeExplosionProofSpringReturnAttenuator As DevExpress.XtraEditors.TextEdit
    Friend WithEvents picAirTransferApplicationInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents picWithSpringReturnAttenuatorInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents txeCountASEMModulesFD As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeAirTransferApplication As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeWithSpringReturnAttenuator As DevExpress.XtraEditors.TextEdit
    ''' <summary>
    ''' An EmptySpaceItem takes up space in the layout without hosting any control, so it only
    ''' affects how neighbouring items are sized and positioned.
    ''' </summary>
    Friend WithEvents esiASEPModules As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents lcgASEMModulesFD As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciWithSpringReturnAttenuator As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciAirTransferApplication As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciCountASEMModulesFD As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciWithSpringReturnAttenuatorInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents esiASEMModules As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents lciAirTransferApplicationInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcgASEMCModulesFD As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciKAEU As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciExplosionProofSpringReturnAttenuator As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciFusibleLinkOneSwitchRC As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciFusibleLinkTwoSwitchesRC As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciAdditionalASEMCModules As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciCountASEMCModulesFD As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciKAEUInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciExplosionProofSpringReturnAttenuatorInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciExpertMode1Info As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciExpertMode2Info As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciExpertMode3Info As DevExpress.XtraLayout.LayoutControlItem
    ''' <summary>
    ''' Layout groups can contain further groups, which is how the layout nests one section inside
    ''' another. Changing a group's visibility or caption therefore also affects everything nested
    ''' below it.
    ''' </summary>
    Friend WithEvents lcgExpertMode1 As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lcgFireDampers As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents picSmokeDetectors24VDCInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents txeCountASEMCModulesSD As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeSmokeDetectors24VDC As DevExpress.XtraEditors.TextEdit
    Friend WithEvents picSmokeDetectorsInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents txeCountASEMModulesSD As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeSmokeDetectors As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lcgSmokeDetectors As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lcgASEMCModulesSD As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciSmokeDetectors24VDC As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciCountASEMCModulesSD As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciExpertMode4Info As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lcgASEMModulesSD As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciSmokeDetectors As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciCountASEMModulesSD As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciSmokeDetectorsInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents esiASEPModulesFDRight As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents esiASEMModulesFDRight As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents esiASEMCModulesFDRight As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents esiASEMCModulesSDRight As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents esiASEMModulesSDRight As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents txeWithSpringReturnAttenuatorRC As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciWithSpringReturnAttenuatorRC As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents esiASEMCModules As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents picLeafDampersInfo As DevExpress.XtraEditors.PictureEdit
    Friend WithEvents txeLeafDampers As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lciLeafDampers As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents licLeafDampersInfo As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem1 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents lcgASIPowerType As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lcgProjectName As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciProjectName As DevExpress.XtraLayout.LayoutControlItem
    ''' <summary>
    ''' These two, like the ELNOLOR system buttons, are WinForms RadioButtons. Checking one clears the
    ''' others only among buttons that share the same parent container.
    ''' </summary>
    Friend WithEvents rbtnASIType8 As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' A RadioButton raises CheckedChanged both when it becomes checked and when it is cleared. One
    ''' click that moves the selection between buttons of a group therefore produces two events, one
    ''' from each button, and a handler must look at Checked to tell them apart.
    ''' </summary>
    Friend WithEvents rbtnASIType2 As System.Windows.Forms.RadioButton
    Friend WithEvents lciASIType2 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciASIType8 As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem3 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem4 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents esiHeightPusher As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents lcgSystem As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lcgELNOLORSystem As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents rbtnELNOLORSystemEasyControl As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnELNOLORSystemXCube As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnELNOLORSystemClassic As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' A SimpleButton raises Click when pressed. Only a Handles clause or an AddHandler call
    ''' connects that event to code.
    ''' </summary>
    Friend WithEvents btnApplyTroxnetSystem As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents lcibtnNext As DevExpress.XtraLayout.LayoutControlItem
    ''' <summary>
    ''' A GroupBox is a container, so RadioButtons whose parent is this box form a selection group
    ''' separate from radio buttons placed elsewhere.
    ''' </summary>
    Friend WithEvents gbELNOLORSystem As System.Windows.Forms.GroupBox
    Friend WithEvents lciELNOLORSystem As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem7 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem6 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents txeZipCodeZone As DevExpress.XtraEditors.TextEdit
    Friend WithEvents txeZipCode As DevExpress.XtraEditors.TextEdit
    Friend WithEvents lcgZipCodeInfo As DevExpress.XtraLayout.LayoutControlGroup
    Friend WithEvents lciZipCode As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents lciZipCodeZone As DevExpress.XtraLayout.LayoutControlItem
    Friend WithEvents EmptySpaceItem2 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem5 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem8 As DevExpress.XtraLayout.EmptySpaceItem
    Friend WithEvents EmptySpaceItem9 As DevExpress.XtraLayout.EmptySpaceItem

End Class
