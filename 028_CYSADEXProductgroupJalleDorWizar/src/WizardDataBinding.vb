' Wraps one MainWizardData object as a bindable view model for a DevExpress-based wizard. Most
' properties pass straight through to that object, while others derive module counts, cable
' lengths, controller minimums and layout visibilities from it. Quantity setters raise
' PropertyChanged for the derived properties that read them, so bound controls re-read those
' values; the names they pass must match property names exactly. Option lists for cross-linking,
' controllers, relays, control panels and loose components are built lazily, and their selections
' are seeded from, or written back to, the wizard data. Component lists are edited through the
' Add, Update and Delete methods, and Check_Warnings rebuilds the warning list for the selected
' system before refreshing the results panel.
Imports CYSADEX.Core
Imports System.ComponentModel
Imports CYSADEX.Productgroup.JalleDor.Common
Imports CYSADEX.Productgroup.JalleDor.Common.CommissioningData
Imports DevExpress.XtraLayout.Utils
Imports CommonServiceLocator

''' <summary>
''' Holds no copy of the wizard state: every pass-through property reads and writes the
''' MainWizardData given to the constructor, so changes made here and changes made directly on that
''' object are the same data. Only the two panels, the two price lists, the HasChanges flag and the
''' cached option lists and selections live on this object itself.
''' </summary>
Public Class WizardDataBinding
    Implements INotifyPropertyChanged

    ''' <summary>
    ''' Assigned once by the constructor and never reassigned; every pass-through property
    ''' dereferences it, so constructing with Nothing makes those properties throw a
    ''' NullReferenceException on first use.
    ''' </summary>
    Private _WizardData As MainWizardData


    ''' <summary>
    ''' Optional; Check_Warnings calls RefreshTabPage on this panel only when it has been assigned.
    ''' </summary>
    Private _ResultsPanel As ResultsPanel = Nothing
    Private _CommissioningPanel As CommissioningPanel = Nothing
    Private _Tp As LayoutVisibility = LayoutVisibility.Always

    ''' <summary>
    ''' Refreshes the layout of the controls.
    ''' </summary>
    ''' <param name="TabControl">Holds information about the tab.</param>
    Public Sub Refresh(TabControl As DevExpress.XtraTab.XtraTabPage)
        ' Only the first child control of the tab page is inspected, so the page must hold at
        ' least one control or the index throws, and the panel has to be that first child. The
        ' three type tests are separate Ifs rather than ElseIf, so a control matching more than
        ' one of the types gets UpdatePanel called once per match.
        If TypeOf TabControl.Controls(0) Is StandardControlBoxesPanelAdditional Then
            Dim _StandardControlBoxesPanelAdditional As StandardControlBoxesPanelAdditional = CType(TabControl.Controls(0), StandardControlBoxesPanelAdditional)
            _StandardControlBoxesPanelAdditional.UpdatePanel()
        End If
        If TypeOf TabControl.Controls(0) Is StandardControlBoxesPanel Then
            Dim _StandardControlBoxesPanel As StandardControlBoxesPanel = CType(TabControl.Controls(0), StandardControlBoxesPanel)
            _StandardControlBoxesPanel.UpdatePanel()

        End If
        If TypeOf TabControl.Controls(0) Is SpecialControlBoxesPanel Then
            Dim _SpecialControlBoxesPanel As SpecialControlBoxesPanel = CType(TabControl.Controls(0), SpecialControlBoxesPanel)
            _SpecialControlBoxesPanel.UpdatePanel()
        End If
    End Sub
    ''' <summary>
    ''' Raised only through RaisePropertyChangedEvent. Plain pass-through setters such as ZipCode,
    ''' CableLength or the Checked flags do not raise it, so controls bound to them refresh only
    ''' when something else makes them re-read.
    ''' </summary>
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged


    Public Property CommissioningPanel As CommissioningPanel
        Set(value As CommissioningPanel)
            _CommissioningPanel = value
        End Set
        Get
            Return _CommissioningPanel
        End Get
    End Property


    ''' <summary>
    ''' Plain holder set by the owner of the panel; Check_Warnings uses it as its last step.
    ''' </summary>
    Public Property ResultsPanel As ResultsPanel
        Set(value As ResultsPanel)
            _ResultsPanel = value
        End Set
        Get
            Return _ResultsPanel
        End Get
    End Property

    ''' <summary>
    ''' Pass-through flag on the wizard data; its setter raises no PropertyChanged, so bound
    ''' controls learn of a change only when they re-read it.
    ''' </summary>
    Public Property AllowToGoON() As Boolean
        Set(ByVal value As Boolean)
            _WizardData.AllowToGoOn = value
        End Set
        Get
            Return _WizardData.AllowToGoOn
        End Get
    End Property


    ''' <summary>
    ''' Check_Warnings clears and then refills the list returned here, so the wizard data must hold
    ''' a list, not Nothing, by the time a system is selected and the check runs.
    ''' </summary>
    Public Property WarningList() As List(Of ITNCWarning)

        Set(ByVal value As List(Of ITNCWarning))
            _WizardData.WarningsList = value
        End Set

        Get

            Return _WizardData.WarningsList

        End Get

    End Property


    '************************* ELNOLOR Systeme ************************************

    Public Property [SelectedELNOLORSystem]() As MainWizardData.eSelectedELNOLORSystem

        Set(ByVal value As MainWizardData.eSelectedELNOLORSystem)
            ' The stored system selects which branch of Check_Warnings runs, and the xcube value
            ' adds a flat 100 to MaxCableLength. Nothing here re-runs the check or notifies
            ' bindings when the value changes.
            _WizardData.SelectedELNOLORSystem = value
        End Set

        Get

            Return _WizardData.SelectedELNOLORSystem
        End Get

    End Property


    Public Property [ELNOLORDictionary]() As Dictionary(Of String, String)

        Set(ByVal value As Dictionary(Of String, String))
            _WizardData.ELNOLORDictionary = value
        End Set

        Get

            Return _WizardData.ELNOLORDictionary
        End Get

    End Property


    Public ReadOnly Property Id() As Guid
        Get
            Return _WizardData.Id
        End Get
    End Property


    Public ReadOnly Property ExpertMode() As Boolean
        Get


            ' Always False, whatever the wizard state.
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Gets or sets the selected tab page index.
    ''' </summary>
    ''' <value>The index of the selected tab page.</value>
    Public Property SelectedTabPageIndex() As Integer
        Set(ByVal value As Integer)
            ' Stored on the wizard data without any range check; a value outside the tab control's
            ' pages is kept exactly as given.
            _WizardData.SelectedTabPageIndex = value
        End Set
        Get
            Return _WizardData.SelectedTabPageIndex
        End Get
    End Property
    ''' <summary>
    ''' Gets or sets the selected StandardControlBoxesTabPage index.
    ''' </summary>
    ''' <value>The index of the StandardControlBoxesTabPage.</value>
    Public Property SelectedStandardControlBoxesTabPageIndex() As Integer
        Set(ByVal value As Integer)
            _WizardData.SelectedStandardControlBoxesTabPageIndex = value
        End Set
        Get
            Return _WizardData.SelectedStandardControlBoxesTabPageIndex
        End Get
    End Property
    ''' <summary>
    ''' Gets or sets the selected ELNOLORBoxesTabPage index.
    ''' </summary>
    ''' <value>The index of the ELNOLORBoxesTabPage.</value>
    Public Property SelectedELNOLORControlBoxessTabPageIndex() As Integer
        Set(ByVal value As Integer)
            _WizardData.SelectedELNOLORControlBoxesTabPageIndex = value
        End Set
        Get
            Return _WizardData.SelectedELNOLORControlBoxesTabPageIndex
        End Get
    End Property

    ''' <summary>
    ''' Unlike most properties, this list is held on the binding object and not on the
    ''' MainWizardData, so it starts as Nothing for every new WizardDataBinding and is not seen by
    ''' other code holding the same wizard data.
    ''' </summary>
    Private _ELNOLORAdditionalPrices As List(Of CommissioningData.ELNOLORServicePrice) = Nothing
    Public Property ELNOLORAdditionalPrices() As List(Of CommissioningData.ELNOLORServicePrice)
        Set(ByVal value As List(Of CommissioningData.ELNOLORServicePrice))
            _ELNOLORAdditionalPrices = value
        End Set
        Get
            Return _ELNOLORAdditionalPrices
        End Get
    End Property

    ''' <summary>
    ''' Held locally like ELNOLORAdditionalPrices, and likewise Nothing until something assigns it.
    ''' </summary>
    Private _ELNOLORSerivePrices As List(Of CommissioningData.ELNOLORServicePrice) = Nothing
    Public Property ELNOLORSerivePrices() As List(Of CommissioningData.ELNOLORServicePrice)
        Set(ByVal value As List(Of CommissioningData.ELNOLORServicePrice))
            _ELNOLORSerivePrices = value
        End Set
        Get
            Return _ELNOLORSerivePrices
        End Get
    End Property

    Private _selectedFentarioNetData As IFentarioNetData
    Public Property SelectedFentarioNetData() As IFentarioNetData
        Set(ByVal value As IFentarioNetData)

            ' Raises change notifications for the two selected-and-valid properties of control
            ' boxes and loose components and for IsControlPanelSelected, all of which read this
            ' field. IsControlBoxSelected, IsLooseComponentSelected and
            ' IsControlPanelSelectedAndDataValid read it too but are not raised here.
            _selectedFentarioNetData = value

            RaisePropertyChangedEvent("IsControlBoxSelectedAndDataValid")
            RaisePropertyChangedEvent("IsLooseComponentSelectedAndDataValid")
            RaisePropertyChangedEvent("IsControlPanelSelected")
        End Set
        Get
            Return _selectedFentarioNetData
        End Get
    End Property


    '************************* Brandschutzklappen ************************************

    Public ReadOnly Property ToolTipBrandschutzklappen As String
        Get
            Return _WizardData.ToolTipBrandschutzklappen
        End Get
    End Property

    '************************* ELNOLOR ASi 50 ************************************

    ''' <summary>
    ''' Gets the count of all Sensor and Aktor modules from the Easy Control Boxes and Control Boxes.
    ''' </summary>
    ''' <value>The count of modules.</value>
    Public ReadOnly Property TotalModuleCount As Integer
        Get
            ' Adds seven counts: the two smoke-detector counts enter through CountASEMModulesSD
            ' and CountASEMCModulesSD, relays through CountSelectedRelayModules, and LightSwitches
            ' directly. For example ASEP FD 10, ASEM FD 8, smoke detectors 2, ASEMC FD 5, 24 V
            ' smoke detectors 1, relay modules 4 and light switches 3 give 33, which makes
            ' MinimumCountMasterController 2.
            Return CountASEPModulesFD + CountASEMModulesFD + CountASEMModulesSD + CountASEMCModulesFD + CountASEMCModulesSD +
CountSelectedRelayModules + LightSwitches
        End Get
    End Property

    Public ReadOnly Property HasEnoughController As Boolean
        Get
            ' True when fewer controllers are selected than MinimumCountMasterController requires,
            ' and that is the case in which Check_Warnings adds warning 11. With 33 modules the
            ' minimum is 2, so one selected controller gives True and two give False.
            Return CountSelectedController < MinimumCountMasterController
        End Get
    End Property

    'Selected ASI Power auswählen
    Public Property SelectedASiPower() As String
        Set(ByVal value As String)
            ' The new value is stored before UpdateASiPowerSupplies runs, so that method works
            ' from the power supply just chosen; swapping the two lines would update against the
            ' previous value. HasASEMModules reads this same string.
            _WizardData.SelectedASIPower = value
            _WizardData.UpdateASiPowerSupplies()
        End Set
        Get
            Return _WizardData.SelectedASIPower
        End Get
    End Property

    Public ReadOnly Property AdditionalASEPModulesAllowed() As Boolean
        Get
            ' True once at least one fusible link with one or two switches is entered; the setters
            ' of both counts raise this property. With 0 and 0 it is False.
            Return FusibleLinkOneSwitch + FusibleLinkTwoSwitches > 0
        End Get
    End Property

    Public ReadOnly Property AdditionalASEMCModulesAllowed As Boolean
        Get
            ' Sums five counts and is True when the sum is positive; each of the five setters
            ' raises this property together with AdditionalASEMCModules. Because the counts are
            ' plain integers, a negative entry can cancel a positive one and give False.
            Return KAEU + ExplosionProofSpringReturnAttenuator + FusibleLinkOneSwitchRC + FusibleLinkTwoSwitchesRC + WithSpringReturnAttenuatorRC > 0
        End Get
    End Property

    ''' <summary>
    ''' Gets the count of Relays from the Easy Control Boxes.
    ''' </summary>
    ''' <value>The count of relays.</value>
    Public ReadOnly Property CountRelays As Integer
        Get
            Return _WizardData.CountRelays
        End Get
    End Property

    ''' <summary>
    ''' Gets the absolute count of ASEP modules.
    ''' </summary>
    Public ReadOnly Property CountASEPModulesFDAbsolut As Integer
        Get
            Return _WizardData.CountASEPModulesFDAbsolut
        End Get
    End Property

    Public ReadOnly Property CountASEPModulesFD As Integer
        Get
            Return _WizardData.CountASEPModulesFD
        End Get
    End Property

    Public ReadOnly Property CountASEMModulesFD As Integer
        Get
            Return _WizardData.CountASEMModulesFD
        End Get
    End Property

    Public ReadOnly Property ZipCodeZone As Integer
        Get
            Return _WizardData.ZipCodeZone
        End Get
    End Property

    Public ReadOnly Property CountASEMModulesSD As Integer
        Get
            ' Returns the smoke detector count itself, so each smoke detector counts as one ASEM
            ' module; the SmokeDetectors setter raises this name.
            Return _WizardData.SmokeDetectors
        End Get
    End Property

    Public ReadOnly Property CountXCubeASEMCModulesFD As Integer
        Get
            ' Combines the ASEMC and ASEP field-device counts held on the wizard data, e.g. 5 and
            ' 10 give 15.
            Return _WizardData.CountASEMCModulesFD + _WizardData.CountASEPModulesFD
        End Get
    End Property

    Public ReadOnly Property CountASEMCModulesFD As Integer
        Get
            Return _WizardData.CountASEMCModulesFD
        End Get

    End Property

    Public ReadOnly Property CountASEMCModulesSD As Integer
        Get
            ' Each 24 V DC smoke detector counts as one ASEMC module; the SmokeDetectors24VDC
            ' setter raises this name.
            Return _WizardData.SmokeDetectors24VDC
        End Get
    End Property

    ''' <summary>
    ''' Picks the main components whose runtime type is T or derives from it; OfType also skips
    ''' Nothing entries, and ToList copies the matches into a new list, so later edits to
    ''' FentarioNetMainComponents do not disturb a caller enumerating the result.
    ''' </summary>
    Private Function GetData(Of T As IFentarioNetData)() As IList(Of T)
        Dim items As IEnumerable(Of T) = _WizardData.FentarioNetMainComponents.OfType(Of T)()
        Return items.ToList()
    End Function

    '** Analysis of total count of selected relays and modules for display the warning **
    Public ReadOnly Property CountSelectedRelayModules As Integer
        Get
            ' Counts relay units from three sources: relay items in special control boxes by
            ' Quantity, control boxes by relays per box times box Quantity, and loose components
            ' of relay type by Quantity. For example a special-box relay item with quantity 2, one
            ' control box with CountRelay 3 and Quantity 2, and a loose relay with quantity 1 give
            ' 2 + 6 + 1 = 9.
            Dim relayData = 0

            For Each specialControlBox In SpecialControlBoxes

                For Each item In specialControlBox

                    If item.ItemType = SpecialControlBoxItem.eItemType.relay Then
                        relayData = relayData + item.Quantity
                    End If

                Next

            Next

            ' The Where filter only drops boxes without relays, which would add zero to the sum
            ' anyway.
            relayData += GetData(Of ControlBoxData)().Where(Function(i) i.CountRelay > 0).Sum(Function(i) i.CountRelay * i.Quantity)
            relayData += GetData(Of LooseComponentData)().Where(Function(i) i.Type = LooseComponentData.eType.relay).Sum(Function(i) i.Quantity)

            Return relayData
        End Get
    End Property

    Public Property ZipCode() As String
        Set(ByVal value As String)
            _WizardData.ZipCode = value
        End Set
        Get
            Return _WizardData.ZipCode
        End Get
    End Property


    '*************************** ELNOLOR Classic *************************************************

    Public Property AdditionalASEPModules() As Integer
        Set(ByVal value As Integer)
            ' Only the derived names are raised, not AdditionalASEPModules itself, so a control
            ' bound to this property is not told when code sets the value.
            _WizardData.AdditionalASEPModules = value
            RaisePropertyChangedEvent("CountASEPModulesFD")
            RaisePropertyChangedEvent("TotalModuleCount")
        End Set
        Get
            Return _WizardData.AdditionalASEPModules
        End Get

    End Property



    Public Property AirTransferApplication() As Integer
        Set(ByVal value As Integer)
            ' Air transfer applications feed the ASEM field-device count and the easy-control
            ' module total used by CountTNCEASYModules and CountELNOLOREasyControl, but only
            ' CountASEMModulesFD and TotalModuleCount are raised.
            _WizardData.AirTransferApplication = value
            RaisePropertyChangedEvent("CountASEMModulesFD")
            RaisePropertyChangedEvent("TotalModuleCount")
        End Set
        Get
            Return _WizardData.AirTransferApplication

        End Get

    End Property

    Public Property LeafDampers() As Integer
        Set(ByVal value As Integer)
            ' Also read by Check_Warnings, where any leaf damper gives warning 12 for the classic
            ' system and, with no gateway entry, warning 100 for easy control; like
            ' AirTransferApplication it raises only the two count names.
            _WizardData.LeafDampers = value
            RaisePropertyChangedEvent("CountASEMModulesFD")
            RaisePropertyChangedEvent("TotalModuleCount")
        End Set
        Get
            Return _WizardData.LeafDampers

        End Get

    End Property


    Public Property FusibleLinkOneSwitchRC() As Integer
        Set(ByVal value As Integer)
            ' One of the five counts behind AdditionalASEMCModulesAllowed, so its setter raises
            ' that name and AdditionalASEMCModules as well as the ASEMC and total counts.
            ' FusibleLinkTwoSwitchesRC, WithSpringReturnAttenuatorRC,
            ' ExplosionProofSpringReturnAttenuator and KAEU follow the same pattern.
            _WizardData.FusibleLinkOneSwitchRC = value
            RaisePropertyChangedEvent("CountASEMCModulesFD")
            RaisePropertyChangedEvent("TotalModuleCount")
            RaisePropertyChangedEvent("AdditionalASEMCModules")
            RaisePropertyChangedEvent("AdditionalASEMCModulesAllowed")
        End Set
        Get

            Return _WizardData.FusibleLinkOneSwitchRC

        End Get

    End Property


    Public Property FusibleLinkTwoSwitchesRC() As Integer
        Set(ByVal value As Integer)
            _WizardData.FusibleLinkTwoSwitchesRC = value
            RaisePropertyChangedEvent("CountASEMCModulesFD")
            RaisePropertyChangedEvent("TotalModuleCount")
            RaisePropertyChangedEvent("AdditionalASEMCModules")
            RaisePropertyChangedEvent("AdditionalASEMCModulesAllowed")
        End Set
        Get

            Return _WizardData.FusibleLinkTwoSwitchesRC

        End Get

    End Property


    Public Property WithSpringReturnAttenuatorRC() As Integer
        Set(ByVal value As Integer)
            _WizardData.WithSpringReturnAttenuatorRC = value
            RaisePropertyChangedEvent("CountASEMCModulesFD")
            RaisePropertyChangedEvent("TotalModuleCount")
            RaisePropertyChangedEvent("AdditionalASEMCModules")
            RaisePropertyChangedEvent("AdditionalASEMCModulesAllowed")
        End Set
        Get

            Return _WizardData.WithSpringReturnAttenuatorRC

        End Get

    End Property


    Public Property AdditionalASEMCModules() As Integer
        Set(ByVal value As Integer)
            ' Raising CountASEMCModulesFD and TotalModuleCount mirrors the ASEP case;
            ' AdditionalASEMCModulesAllowed is not raised because it does not read this value.
            _WizardData.AdditionalASEMCModules = value
            RaisePropertyChangedEvent("CountASEMCModulesFD")
            RaisePropertyChangedEvent("TotalModuleCount")
        End Set
        Get
            Return _WizardData.AdditionalASEMCModules

        End Get

    End Property


    Public Property SmokeDetectors24VDC() As Integer
        Set(ByVal value As Integer)
            ' Feeds TotalModuleCount through CountASEMCModulesSD and is also part of
            ' RecommendedDistributor, which is not raised here.
            _WizardData.SmokeDetectors24VDC = value
            RaisePropertyChangedEvent("CountASEMCModulesSD")
            RaisePropertyChangedEvent("TotalModuleCount")
        End Set

        Get
            Return _WizardData.SmokeDetectors24VDC

        End Get

    End Property


    Public Property ExplosionProofSpringReturnAttenuator() As Integer
        Set(ByVal value As Integer)
            _WizardData.ExplosionProofSpringReturnAttenuator = value
            RaisePropertyChangedEvent("CountASEMCModulesFD")
            RaisePropertyChangedEvent("TotalModuleCount")
            RaisePropertyChangedEvent("AdditionalASEMCModules")
            RaisePropertyChangedEvent("AdditionalASEMCModulesAllowed")
        End Set
        Get

            Return _WizardData.ExplosionProofSpringReturnAttenuator

        End Get

    End Property


    Public Property FusibleLinkOneSwitch() As Integer
        Set(ByVal value As Integer)
            ' Besides the ASEP counts, this value is read by CountELNOLOREasyControl as a relay
            ' count and by Check_Warnings, where any positive value gives easy-control warning 20;
            ' neither of those consumers is notified.
            _WizardData.FusibleLinkOneSwitch = value
            RaisePropertyChangedEvent("CountASEPModulesFD")
            RaisePropertyChangedEvent("TotalModuleCount")
            RaisePropertyChangedEvent("AdditionalASEPModules")
            RaisePropertyChangedEvent("AdditionalASEPModulesAllowed")
        End Set
        Get
            Return _WizardData.FusibleLinkOneSwitch

        End Get

    End Property


    Public Property FusibleLinkTwoSwitches() As Integer
        Set(ByVal value As Integer)
            ' Shares the relay bucket of CountELNOLOREasyControl with FusibleLinkOneSwitch; in the
            ' easy-control check a positive value adds two warnings, both with code 10.
            _WizardData.FusibleLinkTwoSwitches = value
            RaisePropertyChangedEvent("CountASEPModulesFD")
            RaisePropertyChangedEvent("TotalModuleCount")
            RaisePropertyChangedEvent("AdditionalASEPModules")
            RaisePropertyChangedEvent("AdditionalASEPModulesAllowed")
        End Set
        Get
            Return _WizardData.FusibleLinkTwoSwitches

        End Get

    End Property


    Public Property KAEU() As Integer
        Set(ByVal value As Integer)
            _WizardData.KAEU = value
            RaisePropertyChangedEvent("CountASEMCModulesFD")
            RaisePropertyChangedEvent("TotalModuleCount")
            RaisePropertyChangedEvent("AdditionalASEMCModules")
            RaisePropertyChangedEvent("AdditionalASEMCModulesAllowed")
        End Set
        Get
            Return _WizardData.KAEU

        End Get

    End Property

    Public Property Name() As String
        Set(ByVal value As String)
            _WizardData.Name = value
        End Set
        Get
            Return _WizardData.Name
        End Get

    End Property

    Public Property SmokeDetectors() As Integer
        Set(ByVal value As Integer)
            ' Read by the xcube check against a limit of 5 and by two easy-control warnings, in
            ' addition to the module counts raised here.
            _WizardData.SmokeDetectors = value
            RaisePropertyChangedEvent("CountASEMModulesSD")
            RaisePropertyChangedEvent("TotalModuleCount")
        End Set
        Get
            Return _WizardData.SmokeDetectors

        End Get

    End Property

    ''' <summary>
    ''' Gets or sets wether the data has changed compared to the last save.
    ''' </summary>
    ''' <value>True, if the data has changed, false otherwise.</value>
    Public Property HasChanges() As Boolean
        Set(ByVal value As Boolean)
            ' Kept on this object only. The Add, Update and Delete methods set IsDirty on the
            ' wizard data instead and never touch this flag, so setting one does not change the
            ' other.
            _bHasChanges = value
        End Set
        Get
            Return _bHasChanges
        End Get
    End Property
    Private _bHasChanges As Boolean = False

    Public Property WithSpringReturnAttenuator() As Integer
        Set(ByVal value As Integer)
            ' Counts as an easy-control module alongside AirTransferApplication and LeafDampers,
            ' but only the ASEM field-device and total counts are raised.
            _WizardData.WithSpringReturnAttenuator = value
            RaisePropertyChangedEvent("CountASEMModulesFD")
            RaisePropertyChangedEvent("TotalModuleCount")
        End Set
        Get
            Return _WizardData.WithSpringReturnAttenuator

        End Get

    End Property

    ''' <summary>
    ''' Gets the minimum count of Master Controller.
    ''' </summary>
    ''' <value>The <c>MinimumCountMasterController</c> are calculated out of the total module count.</value>
    Public ReadOnly Property MinimumCountMasterController As Integer
        Get
            ' Each master controller is sized for 31 modules here, so the total is divided by 31
            ' and rounded up; Math.Ceiling returns a Double that is converted to Integer on
            ' return. 31 modules need 1, 32 need 2, and zero modules give 0.
            Return System.Math.Ceiling(TotalModuleCount / 31)
        End Get
    End Property

    ''' <summary>
    ''' Gets the absolute master controller count.
    ''' </summary>
    ''' <value>The <c>CountAbsolutController</c> receives the number of chosen controller from the selected devices.</value>
    Public ReadOnly Property CountAbsolutController() As Integer
        Get
            ' Used by Check_Warnings for the display warnings, while the capacity checks use
            ' CountSelectedController; the two values come from separate members of the wizard
            ' data.
            Return _WizardData.CountAbsolutController
        End Get
    End Property

    ''' <summary>
    ''' Gets the count of selected master controllers.
    ''' </summary>
    Public ReadOnly Property CountSelectedController() As Integer
        Get
            ' Single and double controllers each count as one here, e.g. 2 single and 1 double
            ' give 3. This is the count compared with MinimumCountMasterController and used for
            ' the 31-modules-per-controller load ratio.
            Return _WizardData.CountSelectedSingleController + _WizardData.CountSelectedDoubleController
        End Get

    End Property

    Public ReadOnly Property HasASEMModules As Boolean
        Get
            ' False only for an exact match of this one order code, which is case-sensitive under
            ' the default Option Compare Binary; any other value, including Nothing, gives True.
            If SelectedASiPower = "ELNOLOR-A1256" Then
                Return False
            Else
                Return True
            End If
        End Get
    End Property


    Public ReadOnly Property IsDPCrossLinking As LayoutVisibility
        Get
            Dim isVisible = LayoutVisibility.Never
            ' Drives the visibility of the DP-only layout items. The SelectedCrossLinkItem setter
            ' raises this and IsEthernetCrossLinking together; for any cross-linking value other
            ' than DP and Ethernet, both stay Never.
            If _WizardData.CrossLinking = CrossLinking.DP Then
                isVisible = LayoutVisibility.Always
            End If
            Return isVisible
        End Get
    End Property

    Public ReadOnly Property IsEthernetCrossLinking As LayoutVisibility
        Get
            Dim isVisible = LayoutVisibility.Never
            If _WizardData.CrossLinking = CrossLinking.Ethernet Then
                isVisible = LayoutVisibility.Always
            End If
            Return isVisible
        End Get
    End Property


    ''' <summary>
    ''' Gets whether no control panel has been added.
    ''' </summary>
    ''' <value>True or False</value>
    Public ReadOnly Property HasNoControlPanel As Boolean
        Get
            ' Tests the runtime type, so subclasses of ControlPanelData also count as control
            ' panels; the Add and Delete methods for main components raise this name.
            Dim count = _WizardData.FentarioNetMainComponents.Where(Function(box) TypeOf box Is ControlPanelData).Count
            Return count = 0
        End Get
    End Property

    ''' <summary>
    ''' Gets the count of selected displays.
    ''' </summary>
    ''' <value>The count of all control panels, display boxes and displays in special control boxes.</value>
    Public ReadOnly Property CountSelectedDisplay() As Integer
        Get
            ' Counts entries, not quantities: each control panel, each easy-control entry of
            ' display type and each display item in a special box adds one regardless of its
            ' Quantity. For example one control panel plus an easy-control display entry with
            ' Quantity 3 gives 2, whereas CountTNCEASYDisplays would report 3 for the same entry.
            Dim countSpecialControlBoxDisplays = 0
            For Each specialControlBox In SpecialControlBoxes
                For Each item In specialControlBox
                    If item.ItemType = SpecialControlBoxItem.eItemType.display Then
                        countSpecialControlBoxDisplays += 1
                    End If
                Next
            Next
            Dim count = _WizardData.FentarioNetMainComponents.Where(Function(box) TypeOf box Is ControlPanelData).Count +
                        _WizardData.ELNOLOREasyControlBoxes.Where(Function(box) box.Type = ELNOLOREasyControlBox.eType.display).Count()
            Return count + countSpecialControlBoxDisplays
        End Get
    End Property

    Public ReadOnly Property HasNoFentarioNetMainComponents As Boolean
        Get
            ' True only when there are no display items in special boxes, no control panels among
            ' the main components and no selected controllers. Control boxes and loose components
            ' do not enter this test, whereas HasFentarioNetMainComponents counts every entry.
            Dim count = 0
            For Each specialControlBox In SpecialControlBoxes
                For Each item In specialControlBox
                    If item.ItemType = SpecialControlBoxItem.eItemType.display Then
                        count += 1
                    End If
                Next
            Next

            count = count + _WizardData.FentarioNetMainComponents.Where(Function(box) TypeOf box Is ControlPanelData).Count()
            ' Addition binds tighter than the comparison, so the combined sum is what gets
            ' compared with zero.
            Return count + CountSelectedController = 0
        End Get
    End Property

    ''' <summary>
    ''' Gets whether main components have been added.
    ''' </summary>
    ''' <value><c>true</c> if main components exist; otherwise, <c>false</c>.</value>
    Public ReadOnly Property HasFentarioNetMainComponents As Boolean
        Get
            Return _WizardData.FentarioNetMainComponents.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' Gets the count of main components.
    ''' </summary>
    ''' <value>The <c>FentarioNetMainCount</c> returns the number of main components.</value>
    Public ReadOnly Property FentarioNetMainCount As Integer
        Get
            Return _WizardData.FentarioNetMainComponents.Count
        End Get
    End Property

    ''' <summary>
    ''' Gets whether easy control boxes have been added.
    ''' </summary>
    ''' <value><c>true</c> if box data are set; otherwise, <c>false</c>.</value>
    Public ReadOnly Property HasELNOLOREasyControlBoxes() As Boolean
        Get
            Return _WizardData.ELNOLOREasyControlBoxes.Count > 0
        End Get
    End Property

    ''' <summary>
    '''Gets the count of comobinations.
    ''' </summary>
    ''' <value>The <c>ELNOLOREasyControlBoxesCount</c> returns the number of comobinations.</value>
    Public ReadOnly Property ELNOLOREasyControlBoxesCount() As Integer
        Get
            Return _WizardData.ELNOLOREasyControlBoxes.Count
        End Get
    End Property

    ''' <summary>
    ''' Gets whether a control box is selected.
    ''' </summary>
    ''' <value><c>true</c> if a control box is selected; otherwise, <c>false</c>.</value>
    Public ReadOnly Property IsControlBoxSelected As Boolean

        Get
            ' TypeOf already yields False for Nothing, so the IsNot Nothing test only makes that
            ' case explicit.
            Return SelectedFentarioNetData IsNot Nothing AndAlso TypeOf SelectedFentarioNetData Is ControlBoxData
        End Get
    End Property

    ''' <summary>
    ''' Gets whether a control box is selected and the data for this control box are valid.
    ''' </summary>
    ''' <value><c>true</c> if a control box is selected and the data are valid; otherwise, <c>false</c>.</value>
    Public ReadOnly Property IsControlBoxSelectedAndDataValid() As Boolean
        Get
            ' ControlBoxDataAreValid returns True unconditionally, so this equals
            ' IsControlBoxSelected.
            Return ControlBoxDataAreValid AndAlso IsControlBoxSelected
        End Get
    End Property

    ''' <summary>
    ''' Gets whether all data of the selected control box are valid.
    ''' </summary>
    ''' <value><c>true</c> if all data are valid; otherwise, <c>false</c>.</value>
    Public ReadOnly Property ControlBoxDataAreValid As Boolean
        Get
            Return True
        End Get
    End Property


    ''' <summary>
    ''' Gets whether a loose component is selected.
    ''' </summary>
    ''' <value><c>true</c> if a loose component is selected; otherwise, <c>false</c>.</value>
    Public ReadOnly Property IsLooseComponentSelected As Boolean

        Get

            Return SelectedFentarioNetData IsNot Nothing AndAlso TypeOf SelectedFentarioNetData Is LooseComponentData

        End Get

    End Property

    ''' <summary>
    ''' Gets whether all data of the selected loose component are valid.
    ''' </summary>
    ''' <value><c>true</c> if all data are valid; otherwise, <c>false</c>.</value>
    Public ReadOnly Property LooseComponentDataAreValid As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Gets whether a loose component is selected and all data for the selected loose component are valid.
    ''' </summary>
    ''' <value><c>true</c> if the selected loose component and its data are valid; otherwise, <c>false</c>.</value>
    Public ReadOnly Property IsLooseComponentSelectedAndDataValid As Boolean
        Get
            ' Reduces to IsLooseComponentSelected because LooseComponentDataAreValid always
            ' returns True.
            Return LooseComponentDataAreValid AndAlso IsLooseComponentSelected
        End Get
    End Property


    Public ReadOnly Property IsControlPanelSelected As Boolean

        Get
            Return SelectedFentarioNetData IsNot Nothing AndAlso TypeOf SelectedFentarioNetData Is ControlPanelData
        End Get

    End Property

    Public ReadOnly Property ControlPanelDataAreValid As Boolean
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property IsControlPanelSelectedAndDataValid As Boolean
        Get
            ' Equals IsControlPanelSelected since ControlPanelDataAreValid returns True, and it is
            ' not raised when the selection changes.
            Return ControlPanelDataAreValid AndAlso IsControlPanelSelected
        End Get
    End Property

    Public ReadOnly Property FentarioNetMainComponents As IList(Of IFentarioNetData)
        Get
            ' Returns the same list object that the Add, Update and Delete methods modify. Edits
            ' made through this reference bypass those methods, so they skip the renaming, IsDirty
            ' and the change notifications.
            Return _WizardData.FentarioNetMainComponents
        End Get
    End Property


    Private _crossLinkingOptions As BindingList(Of CrossLinkItem)
    Public ReadOnly Property CrossLinkingOptions() As BindingList(Of CrossLinkItem)
        Get
            ' Built on first read and then cached, so every later read returns the same
            ' BindingList instance, and a selection taken from it stays one of its items.
            If _crossLinkingOptions Is Nothing Then
                _crossLinkingOptions = CrossLinkItem.GetCrossLinkItems
            End If
            Return _crossLinkingOptions
        End Get
    End Property

    Private _selectedCrossLinkItem As CrossLinkItem
    Public Property SelectedCrossLinkItem As CrossLinkItem
        Get
            If _selectedCrossLinkItem Is Nothing Then
                ' Seeds the selection from the stored enum by using its integer value as a list
                ' position, e.g. a stored value of 1 picks the second option. This matches the
                ' stored choice only while GetCrossLinkItems returns the options in enum order,
                ' and a value beyond the list throws.
                _selectedCrossLinkItem = CrossLinkingOptions(CInt(_WizardData.CrossLinking))
            End If
            Return _selectedCrossLinkItem
        End Get
        Set(value As CrossLinkItem)
            _selectedCrossLinkItem = value
            ' IsDPCrossLinking and IsEthernetCrossLinking read the enum written here, so it must
            ' be stored before the two notifications. A Nothing value throws on this line after
            ' the cached field has already been changed.
            _WizardData.CrossLinking = value.CrossLink
            RaisePropertyChangedEvent("IsDPCrossLinking")
            RaisePropertyChangedEvent("IsEthernetCrossLinking")
        End Set
    End Property


    Private _controllerNumberOptions As BindingList(Of ControllerNumberItem)
    Public ReadOnly Property ControllerNumberOptions() As BindingList(Of ControllerNumberItem)
        Get
            If _controllerNumberOptions Is Nothing Then
                _controllerNumberOptions = ControllerNumberItem.GetControllerNumberItems
            End If
            Return _controllerNumberOptions
        End Get
    End Property

    Private _currentSelectedControllerNumberOption As ControllerNumberItem
    Public Property CurrentSelectedControllerNumberOption() As ControllerNumberItem
        Get
            ' On first read, takes the value stored on the wizard data; if none is stored, it
            ' takes the first option and writes it back so the wizard data and this cache agree.
            ' After that the cached field wins, so a later change made directly on the wizard data
            ' is not seen here.
            If _currentSelectedControllerNumberOption Is Nothing Then
                If _WizardData.CurrentSelectedControllerNumber Is Nothing Then
                    _currentSelectedControllerNumberOption = ControllerNumberOptions(0)
                    _WizardData.CurrentSelectedControllerNumber = ControllerNumberOptions(0)
                Else
                    _currentSelectedControllerNumberOption = _WizardData.CurrentSelectedControllerNumber
                End If
            End If
            Return _currentSelectedControllerNumberOption
        End Get
        Set(value As ControllerNumberItem)
            _currentSelectedControllerNumberOption = value
            ' Both the cache and the wizard data are updated before the notification, so a handler
            ' that reads the property sees the new value.
            _WizardData.CurrentSelectedControllerNumber = value

            RaisePropertyChangedEvent("CurrentSelectedControllerNumberOption")
        End Set
    End Property

    Private _relayOptions As BindingList(Of RelayOptionItem)
    Public ReadOnly Property RelayOptions() As BindingList(Of RelayOptionItem)
        Get
            If _relayOptions Is Nothing Then
                _relayOptions = RelayOptionItem.RelayOptionItems
            End If
            Return _relayOptions
        End Get
    End Property

    Private _currentSelectedRelayOption As RelayOptionItem
    Public Property CurrentSelectedRelayOption() As RelayOptionItem
        Get
            If _currentSelectedRelayOption Is Nothing Then
                If _WizardData.CurrentSelectedRelayOption Is Nothing Then
                    ' Same seeding rule as the controller option: when nothing is stored, default
                    ' to the first relay option and store it on the wizard data.
                    _currentSelectedRelayOption = RelayOptions(0)
                    _WizardData.CurrentSelectedRelayOption = _currentSelectedRelayOption
                Else
                    _currentSelectedRelayOption = _WizardData.CurrentSelectedRelayOption
                End If
            End If
            Return _currentSelectedRelayOption
        End Get
        Set(value As RelayOptionItem)
            _currentSelectedRelayOption = value
            _WizardData.CurrentSelectedRelayOption = value

            RaisePropertyChangedEvent("CurrentSelectedRelayOption")
        End Set
    End Property

    Private _controlPanelOptionsDP As BindingList(Of ControlPanelItem)
    Public ReadOnly Property ControlPanelOptionsDP() As BindingList(Of ControlPanelItem)
        Get
            If _controlPanelOptionsDP Is Nothing Then
                _controlPanelOptionsDP = ControlPanelItem.GetControlPanelItems(CrossLinking.DP)
            End If
            Return _controlPanelOptionsDP
        End Get
    End Property

    Private _currentSelectedControlPanelOptionDP As ControlPanelItem
    Public Property CurrentSelectedControlPanelOptionDP() As ControlPanelItem
        Get
            If _currentSelectedControlPanelOptionDP Is Nothing Then
                If _WizardData.CurrentControlPanelOptionDP Is Nothing Then
                    ' The DP control panel default is the second option, index 1, not the first as
                    ' for the other lists, so the DP list must hold at least two items on first
                    ' read.
                    _currentSelectedControlPanelOptionDP = ControlPanelOptionsDP(1)
                    _WizardData.CurrentControlPanelOptionDP = _currentSelectedControlPanelOptionDP
                Else
                    _currentSelectedControlPanelOptionDP = _WizardData.CurrentControlPanelOptionDP
                End If
            End If
            Return _currentSelectedControlPanelOptionDP
        End Get
        Set(value As ControlPanelItem)
            _currentSelectedControlPanelOptionDP = value
            _WizardData.CurrentControlPanelOptionDP = value
            RaisePropertyChangedEvent("CurrentSelectedControlPanelOptionDP")
        End Set
    End Property

    Private _controlPanelOptionsEthernet As BindingList(Of ControlPanelItem)
    Public ReadOnly Property ControlPanelOptionsEthernet() As BindingList(Of ControlPanelItem)
        Get
            If _controlPanelOptionsEthernet Is Nothing Then
                _controlPanelOptionsEthernet = ControlPanelItem.GetControlPanelItems(CrossLinking.Ethernet)
            End If
            Return _controlPanelOptionsEthernet
        End Get
    End Property

    Private _currentSelectedControlPanelOptionEthernet As ControlPanelItem
    Public Property CurrentSelectedControlPanelOptionEthernet() As ControlPanelItem
        Get
            If _currentSelectedControlPanelOptionEthernet Is Nothing Then
                If _WizardData.CurrentControlPanelOptionEthernet Is Nothing Then
                    ' Ethernet panels default to the first option; an empty list would make this
                    ' index throw.
                    _currentSelectedControlPanelOptionEthernet = ControlPanelOptionsEthernet(0)
                    _WizardData.CurrentControlPanelOptionEthernet = _currentSelectedControlPanelOptionEthernet
                Else
                    _currentSelectedControlPanelOptionEthernet = _WizardData.CurrentControlPanelOptionEthernet
                End If
            End If
            Return _currentSelectedControlPanelOptionEthernet
        End Get
        Set(value As ControlPanelItem)
            _currentSelectedControlPanelOptionEthernet = value
            _WizardData.CurrentControlPanelOptionEthernet = value
            RaisePropertyChangedEvent("CurrentSelectedControlPanelOptionEthernet")
        End Set
    End Property

    Private _looseComponentsOptionsDP As BindingList(Of LooseComponentItem)

    Public ReadOnly Property LooseComponentsOptionsDP() As BindingList(Of LooseComponentItem)
        Get
            If _looseComponentsOptionsDP Is Nothing Then
                ' The Boolean argument selects the list variant: True for this DP list and False
                ' for the Ethernet list below, each cached separately.
                _looseComponentsOptionsDP = LooseComponentItem.GetLooseComponentItems(True)
            End If
            Return _looseComponentsOptionsDP
        End Get

    End Property

    Private _currentSelectedLooseComponentOptionDP As LooseComponentItem
    Public Property CurrentSelectedLooseComponentOptionDP() As LooseComponentItem
        Get
            If _currentSelectedLooseComponentOptionDP Is Nothing Then
                If _WizardData.CurrentLooseComponentOptionDP Is Nothing Then
                    ' Defaults to the first DP loose component and stores it, following the same
                    ' first-read rule as the other selections.
                    _currentSelectedLooseComponentOptionDP = LooseComponentsOptionsDP(0)
                    _WizardData.CurrentLooseComponentOptionDP = _currentSelectedLooseComponentOptionDP
                Else
                    _currentSelectedLooseComponentOptionDP = _WizardData.CurrentLooseComponentOptionDP
                End If
            End If
            Return _currentSelectedLooseComponentOptionDP
        End Get
        Set(value As LooseComponentItem)
            _currentSelectedLooseComponentOptionDP = value
            _WizardData.CurrentLooseComponentOptionDP = value
            RaisePropertyChangedEvent("CurrentSelectedLooseComponentOptionDP")
        End Set
    End Property

    Private _looseComponentsOptionsEthernet As BindingList(Of LooseComponentItem)
    Public ReadOnly Property LooseComponentsOptionsEthernet() As BindingList(Of LooseComponentItem)
        Get
            If _looseComponentsOptionsEthernet Is Nothing Then
                _looseComponentsOptionsEthernet = LooseComponentItem.GetLooseComponentItems(False)
            End If
            Return _looseComponentsOptionsEthernet
        End Get
    End Property

    Private _currentSelectedLooseComponentOptionEthernet As LooseComponentItem
    Public Property CurrentSelectedLooseComponentOptionEthernet() As LooseComponentItem
        Get
            If _currentSelectedLooseComponentOptionEthernet Is Nothing Then
                If _WizardData.CurrentLooseComponentOptionEthernet Is Nothing Then
                    ' Ethernet counterpart of the DP loose component selection. The two caches are
                    ' independent, so changing one leaves the other untouched.
                    _currentSelectedLooseComponentOptionEthernet = LooseComponentsOptionsEthernet(0)
                    _WizardData.CurrentLooseComponentOptionEthernet = _currentSelectedLooseComponentOptionEthernet
                Else
                    _currentSelectedLooseComponentOptionEthernet = _WizardData.CurrentLooseComponentOptionEthernet
                End If
            End If
            Return _currentSelectedLooseComponentOptionEthernet
        End Get
        Set(value As LooseComponentItem)
            _currentSelectedLooseComponentOptionEthernet = value
            _WizardData.CurrentLooseComponentOptionEthernet = value
            RaisePropertyChangedEvent("CurrentSelectedLooseComponentOptionEthernet")
        End Set
    End Property

    Public ReadOnly Property ControlBoxDataSource() As IEnumerable(Of IFentarioNetData)

        Get
            ' Exposes the same list as FentarioNetMainComponents under an enumerable type;
            ' Check_Warnings tests its Count before computing the controller load ratio.
            Return _WizardData.FentarioNetMainComponents
        End Get
    End Property

    Public ReadOnly Property MaxCableLength As Integer
        Get
            ' Allows 100 per controller, per repeater on the wizard data and per repeater unit in
            ' special boxes, plus a flat 100 for the xcube system. For example classic with 2
            ' single controllers, 1 double controller, 1 repeater and a special-box repeater item
            ' of quantity 2 gives (2 + 1 + 1 + 2) × 100 = 600; the same entries under xcube give
            ' 700.
            Dim countCables As Integer = 0
            If Me.SelectedELNOLORSystem = MainWizardData.eSelectedELNOLORSystem.xcube Then
                countCables = 100
            End If

            Dim countCables2 As Integer = 0

            For Each specialControlBox In SpecialControlBoxes
                For Each item In specialControlBox
                    If item.ItemType = SpecialControlBoxItem.eItemType.repeater Then
                        countCables2 = countCables2 + item.Quantity
                    End If
                Next
            Next

            Return (_WizardData.CountSelectedSingleController + _WizardData.CountSelectedDoubleController + _WizardData.CountRepeater + countCables2) * 100 + countCables
        End Get
    End Property

    Public ReadOnly Property ResidualCableLength As Integer
        Get
            ' The part of the cable covered by controllers alone, 100 per controller; warning 13
            ' subtracts it from CableLength before working out how many repeaters the rest needs.
            Return (_WizardData.CountSelectedSingleController + _WizardData.CountSelectedDoubleController) * 100
        End Get
    End Property

    Public ReadOnly Property RecommendedDistributor As Integer
        Get
            ' One distributor per ten modules, rounded up, over the five ASEP, ASEM and ASEMC
            ' counts; relays and light switches are left out, unlike TotalModuleCount. For example
            ' 10 + 8 + 2 + 5 + 1 = 26 modules give 3.
            Return System.Math.Ceiling((CountASEPModulesFD + CountASEMModulesFD + CountASEMModulesSD + CountASEMCModulesFD + CountASEMCModulesSD) / 10)
        End Get
    End Property

    Public ReadOnly Property MaxCableLengthString As String
        Get
            ' Produces a unit label with the upper bound, e.g. m (≤600) when MaxCableLength is
            ' 600; it is not raised when its inputs change.
            Return String.Format("m (≤{0})", MaxCableLength)
        End Get
    End Property

    Public Property CountRepeater() As Integer
        Set(ByVal value As Integer)
            ' Counted in MaxCableLength and compared in the classic and xcube warnings; its setter
            ' raises nothing, so bindings to MaxCableLength are not refreshed by it.
            _WizardData.CountRepeater = value

        End Set
        Get

            Return _WizardData.CountRepeater

        End Get

    End Property


    Public Property [InControlBox]() As Boolean
        Set(ByVal value As Boolean)
            _WizardData.InControlBox = value
        End Set
        Get
            Return _WizardData.InControlBox

        End Get
    End Property


    Public Property [TPRemoteSoftware]() As Boolean
        Set(ByVal value As Boolean)
            _WizardData.TPRemoteSoftware = value

        End Set
        Get
            Return _WizardData.TPRemoteSoftware

        End Get
    End Property

    Public ReadOnly Property [CountTPRemoteSoftware]() As Integer
        Get
            Return _WizardData.CountTPRemoteSoftware
        End Get
    End Property

    Public Property CableLength() As Integer
        Set(ByVal value As Integer)
            ' The entered cable length; Check_Warnings compares it with MaxCableLength and
            ' ResidualCableLength, and setting it triggers no recalculation.
            _WizardData.CableLength = value

        End Set
        Get

            Return _WizardData.CableLength

        End Get

    End Property

    Public Property Distributors() As Integer
        Set(ByVal value As Integer)
            _WizardData.Distributors = value

        End Set
        Get

            Return _WizardData.Distributors

        End Get

    End Property


    Public Property LightSwitches() As Integer
        Set(ByVal value As Integer)
            _WizardData.LightSwitches = value
            ' Light switches enter TotalModuleCount directly, and ShowELNOLORSystem depends on
            ' that total, so both names are raised.
            RaisePropertyChangedEvent("TotalModuleCount")
            RaisePropertyChangedEvent("ShowELNOLORSystem")

        End Set
        Get

            Return _WizardData.LightSwitches

        End Get

    End Property

    Public Property [AdapterEndSleeves]() As Integer
        Set(ByVal value As Integer)
            _WizardData.AdapterEndSleeves = value

        End Set
        Get

            Return _WizardData.AdapterEndSleeves

        End Get

    End Property


    Public Property [AdapterShrinkSleeves]() As Integer
        Set(ByVal value As Integer)
            _WizardData.AdapterShrinkSleeves = value

        End Set
        Get

            Return _WizardData.AdapterShrinkSleeves

        End Get

    End Property


    Public Property [AddressDevices]() As Integer
        Set(ByVal value As Integer)
            ' Any value above 1 gives classic warning 14, with the value passed into the message.
            _WizardData.AddressDevices = value

        End Set
        Get

            Return _WizardData.AddressDevices

        End Get

    End Property

    Public Property [ELNOLORControls]() As System.Data.DataTable
        Set(ByVal value As System.Data.DataTable)
            _WizardData.ELNOLORControls = value

        End Set
        Get

            Return _WizardData.ELNOLORControls

        End Get

    End Property

    Public Property [Warnings]() As System.Data.DataTable
        Set(ByVal value As System.Data.DataTable)
            _WizardData.Warnings = value

        End Set
        Get

            Return _WizardData.Warnings

        End Get

    End Property

    Public Property [TTNCServices]() As System.Data.DataTable
        Set(ByVal value As System.Data.DataTable)
            _WizardData.ServicesDataTable = value

        End Set
        Get

            Return _WizardData.ServicesDataTable

        End Get

    End Property

    Public Property [ELNOLORServices]() As System.Data.DataTable
        Set(ByVal value As System.Data.DataTable)
            _WizardData.ELNOLORServices = value

        End Set
        Get

            Return _WizardData.ELNOLORServices

        End Get

    End Property

    ''' <summary>
    ''' Gets the ELNOLOREasyControl Comobinations of Boxes and Looses.
    ''' </summary>
    ''' <value>The <c>ELNOLOREasyControlBox</c> returns the table of all combinations of Boxes and Looses.</value>
    Public ReadOnly Property ELNOLOREasyControlBoxes As IEnumerable(Of ELNOLOREasyControlBox)
        Get
            Return _WizardData.ELNOLOREasyControlBoxes
        End Get
    End Property

    Public ReadOnly Property CountTNCEASYModules As Integer
        Get
            ' This is the same module set that CountELNOLOREasyControl divides by 12.
            Return WithSpringReturnAttenuator + AirTransferApplication + LeafDampers
        End Get
    End Property

    Public ReadOnly Property CountTNCEASYDisplays As Integer
        Get
            ' Sums Quantity over display entries, so an entry with Quantity 3 counts three times,
            ' unlike CountSelectedDisplay, which counts entries.
            Return _WizardData.ELNOLOREasyControlBoxes.Where(Function(i) i.Type = ELNOLOREasyControlBox.eType.display).Sum(Function(i) i.Quantity)
        End Get
    End Property

    Public ReadOnly Property CountSelectedELNOLORSystem As Integer
        Get
            ' Total quantity of easy-control entries of box type; Check_Warnings compares it with
            ' the number of boxes CountELNOLOREasyControl requires.
            Return _WizardData.ELNOLOREasyControlBoxes.Where(Function(i) i.Type = ELNOLOREasyControlBox.eType.box).Sum(Function(i) i.Quantity)
        End Get
    End Property

    Public ReadOnly Property CountELNOLOREasyControl As Double
        Get
            Dim countRelays As Double = 0
            Dim countModules As Double = 0
            Dim countEasyControl As Double = 0

            ' Fusible links form the relay count and the three damper-type inputs the module
            ' count. Relays are split into groups of 24 and modules into groups of 12, and the two
            ' group counts are added rather than shared.
            countRelays = FusibleLinkOneSwitch + FusibleLinkTwoSwitches
            countModules = WithSpringReturnAttenuator + AirTransferApplication + LeafDampers

            ' Floor((n - 1) / 24) + 1 is the ceiling of n / 24 for positive n, and zero stays
            ' zero. For example 25 relays give 2 and 12 modules give 1, so the total is 3; 24
            ' relays and 13 modules give 1 + 2 = 3.
            Dim fa As Integer = IIf(countRelays = 0, 0, ((Math.Floor((countRelays - 1) / 24) + 1)))
            Dim ma As Integer = IIf(countModules = 0, 0, ((Math.Floor((countModules - 1) / 12) + 1)))

            countEasyControl = fa + ma

            Return countEasyControl
        End Get
    End Property

    Public ReadOnly Property ShowELNOLORSystem As LayoutVisibility
        Get
            ' Visible as soon as any module, relay or light switch is counted; the LightSwitches
            ' setter is the only place in this class that raises this name.
            If TotalModuleCount > 0 Then
                Return LayoutVisibility.Always
            Else
                Return LayoutVisibility.Never
            End If
        End Get
    End Property

    Public ReadOnly Property ShowTPRemote As LayoutVisibility
        Get
            ' Reading this property sets TPRemoteSoftware on the wizard data to False as a side
            ' effect, and the item is always hidden; once a binding has read it, classic warning
            ' 10 finds TPRemoteSoftware False.
            TPRemoteSoftware = False
            Return LayoutVisibility.Never
        End Get
    End Property

    Public ReadOnly Property ShowStarting As LayoutVisibility
        Get
            ' Controls the commissioning section; the four Show properties below also require
            ' CheckedStarting, so clearing it hides all of them whatever their own check box says.
            If _WizardData.CheckedStarting = True Then
                Return LayoutVisibility.Always
            Else
                Return LayoutVisibility.Never
            End If
        End Get
    End Property

    Public ReadOnly Property ShowAdditionalCommissioning As LayoutVisibility
        Get
            ' Uses the non-short-circuit And, so both flags are always read; with CheckedStarting
            ' False the result is Never regardless of CheckedAdditionalCommissioning.
            If _WizardData.CheckedStarting = True And _WizardData.CheckedAdditionalCommissioning = True Then
                Return LayoutVisibility.Always
            Else
                Return LayoutVisibility.Never
            End If
        End Get
    End Property

    Public ReadOnly Property ShowConnectionGLT As LayoutVisibility
        Get
            If _WizardData.CheckedStarting = True And _WizardData.CheckedConnectionGLT = True Then
                Return LayoutVisibility.Always
            Else
                Return LayoutVisibility.Never
            End If
        End Get
    End Property

    Public ReadOnly Property ShowTechnicalInspection As LayoutVisibility
        Get
            If _WizardData.CheckedStarting = True And _WizardData.CheckedTechnicalInspection = True Then
                Return LayoutVisibility.Always
            Else
                Return LayoutVisibility.Never
            End If
        End Get
    End Property

    Public ReadOnly Property ShowBuildingDiscussion As LayoutVisibility
        Get
            If _WizardData.CheckedStarting = True And _WizardData.CheckedBuildingDiscussion = True Then
                Return LayoutVisibility.Always
            Else
                Return LayoutVisibility.Never
            End If
        End Get
    End Property

    Public Property [CheckedStarting]() As Boolean
        Set(ByVal value As Boolean)
            ' Raises no change event, so the Show properties that depend on it are re-read only
            ' when the layout refreshes its bindings by other means.
            _WizardData.CheckedStarting = value
        End Set
        Get

            Return _WizardData.[CheckedStarting]

        End Get
    End Property
    Public Property [CheckedConfiguration]() As Boolean
        Set(ByVal value As Boolean)
            _WizardData.[CheckedConfiguration] = value
        End Set
        Get

            Return _WizardData.[CheckedConfiguration]

        End Get

    End Property

    Public Property [CheckedGLT]() As Boolean
        Set(ByVal value As Boolean)
            _WizardData.[CheckedGLT] = value

        End Set
        Get

            Return _WizardData.[CheckedGLT]

        End Get

    End Property

    Public Property [CheckedAddressing]() As Boolean
        Set(ByVal value As Boolean)
            _WizardData.[CheckedAddressing] = value

        End Set
        Get

            Return _WizardData.[CheckedAddressing]

        End Get

    End Property


    Public Property [CheckedInOperation]() As Boolean
        Set(ByVal value As Boolean)
            _WizardData.[CheckedInOperation] = value

        End Set
        Get

            Return _WizardData.[CheckedInOperation]

        End Get

    End Property


    Public Property [CheckedSystemCheck]() As Boolean
        Set(ByVal value As Boolean)
            ' When this is False, the classic check adds warning code 19.
            _WizardData.[CheckedSystemCheck] = value

        End Set
        Get

            Return _WizardData.[CheckedSystemCheck]

        End Get

    End Property

    Public Property [CheckedAdditionalCommissioning]() As Boolean
        Set(ByVal value As Boolean)
            _WizardData.CheckedAdditionalCommissioning = value

        End Set
        Get
            Return _WizardData.CheckedAdditionalCommissioning

        End Get

    End Property

    Public Property [CheckedConnectionGLT]() As Boolean
        Set(ByVal value As Boolean)
            _WizardData.[CheckedConnectionGLT] = value

        End Set
        Get
            Return _WizardData.CheckedConnectionGLT
        End Get

    End Property

    Public Property [CheckedMoreFunction]() As Boolean
        Set(ByVal value As Boolean)
            _WizardData.CheckedMoreFunction = value

        End Set
        Get
            Return _WizardData.CheckedMoreFunction
        End Get

    End Property

    Public Property [Checked1to1]() As Boolean
        Set(ByVal value As Boolean)
            _WizardData.Checked1to1 = value

        End Set
        Get
            Return _WizardData.Checked1to1

        End Get
    End Property

    Public Property [CheckedTechnicalInspection]() As Boolean
        Set(ByVal value As Boolean)
            _WizardData.[CheckedTechnicalInspection] = value

        End Set
        Get
            Return _WizardData.CheckedTechnicalInspection

        End Get

    End Property

    Public Property [CheckedBuildingDiscussion]() As Boolean
        Set(ByVal value As Boolean)
            _WizardData.[CheckedBuildingDiscussion] = value

        End Set
        Get
            Return _WizardData.CheckedBuildingDiscussion

        End Get

    End Property


    Public Property [TrainingPrice]() As Double
        Set(ByVal value As Double)
            _WizardData.TrainingPrice = value
        End Set
        Get
            Return _WizardData.TrainingPrice
        End Get

    End Property


    Public Property [TechnicalInspectionPrice]() As Double
        Set(ByVal value As Double)
            _WizardData.TechnicalInspectionPrice = value
        End Set
        Get
            Return _WizardData.TechnicalInspectionPrice
        End Get
    End Property

    Public Property [BuildingDiscussionPrice]() As Double
        Set(ByVal value As Double)
            _WizardData.BuildingDiscussionPrice = value
        End Set
        Get
            Return _WizardData.BuildingDiscussionPrice
        End Get
    End Property

    Private _ProductPriceDictionary As Dictionary(Of String, Double) = Nothing
    Public Property [ProductPriceDictionary]() As Dictionary(Of String, Double)
        Set(ByVal value As Dictionary(Of String, Double))
            _WizardData.ProductPriceDictionary = value
        End Set
        Get
            Return _WizardData.ProductPriceDictionary
        End Get
    End Property

    Public Property [SystemConnectionTime]() As Double
        Set(ByVal value As Double)
            _WizardData.SystemConnectionTime = value
        End Set
        Get
            Return _WizardData.SystemConnectionTime
        End Get
    End Property

    ''' <summary>
    ''' Gets the set of SpecialControlBoxes.
    ''' </summary>
    ''' <value>The typed list of SpecialControlBoxes.</value>
    Public ReadOnly Property SpecialControlBoxes() As SpecialControlBoxCollection(Of SpecialControlBox(Of SpecialControlBoxItem))
        Get
            ' Each box is itself enumerable over its items, which is why the counting properties
            ' above use a nested loop; every per-item count reads ItemType and, for relays and
            ' repeaters, Quantity.
            Return _WizardData.SpecialControlBoxes
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the notEnoughSpace flag.
    ''' </summary>
    ''' <value>True or False</value>
    Public Property NotEnoughSpace() As Boolean
        Set(ByVal value As Boolean)
            ' A single flag on the wizard data, separate from the per-box NotEnoughSpace that
            ' Check_Warnings reads for warning 23.
            _WizardData.NotEnoughSpace = value
        End Set
        Get
            Return _WizardData.NotEnoughSpace
        End Get
    End Property

    ''' <summary>
    ''' Gets or sets the selected ELNOLOR system.
    ''' </summary>
    ''' <value>The index of the selected ELNOLOR system.</value>
    Public Property SelectedELNOLORSystemIndex() As Integer
        Set(ByVal value As Integer)
            _WizardData.SelectedELNOLORSystemIndex = value
        End Set
        Get
            Return _WizardData.SelectedELNOLORSystemIndex
        End Get
    End Property

    ''' <summary>
    ''' Checks the count of modules, that must be moved to another ELNOLOR system and display all Warnings.
    ''' </summary>
    Public Sub Check_Warnings()

        ' With no system selected, the method returns before the list is cleared, so warnings from
        ' an earlier run stay in the list and the results panel is not refreshed.
        If Me.SelectedELNOLORSystem = MainWizardData.eSelectedELNOLORSystem.none Then
            Return
        End If

        ' Resolved from the global service locator on every call. All message texts and IDs below
        ' are looked up by key through this translator, so a missing registration makes
        ' GetInstance throw before the list is touched.
        Dim service = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        ' The list is rebuilt from scratch on each run, so repeated calls do not pile up entries;
        ' each branch first adds code 1 naming the selected system.
        Me.WarningList.Clear()

        Dim limit As Integer
        Dim countModules As Integer

        Select Case SelectedELNOLORSystem

            '******************************************************************************************************************************************
            '** ELNOLOR ASI Classic
            '******************************************************************************************************************************************

            Case MainWizardData.eSelectedELNOLORSystem.classic

                WarningList.Add(ELNOLORWarning.Create(1, SelectedELNOLORSystem.ToString, String.Format(service.Translate("ELNOLORMsgELNOLORSystemWaning")), "JALLEDOR AS-Interface Classic"))

                'TP Remote Software ohne Display
                If CountSelectedDisplay = 0 And TPRemoteSoftware Then
                    ' Code 10 is added when remote software is chosen and CountSelectedDisplay
                    ' finds no display.
                    WarningList.Add(ELNOLORWarning.Create(10, SelectedELNOLORSystem.ToString,
                                                         String.Format(service.Translate("ELNOLORMsgClassicControlWarning10ID")),
                                                         service.Translate("ELNOLORMsgClassicControlWarning10")))
                End If
                'Not enough controll
                If HasEnoughController Then
                    ' HasEnoughController is True when the selected controllers fall short of the
                    ' minimum; e.g. 40 modules need 2, so one selected controller triggers this
                    ' warning, and both numbers go into the message.
                    WarningList.Add(ELNOLORWarning.Create(11, SelectedELNOLORSystem.ToString,
                                                          String.Format(service.Translate("ELNOLORMsgClassicControlWarning11ID")),
                                                          String.Format(service.Translate("ELNOLORMsgClassicControlWarning11"), MinimumCountMasterController, CountSelectedController)))
                End If

                'Gefedertes Blatt
                If LeafDampers > 0 Then
                    WarningList.Add(ELNOLORWarning.Create(12, SelectedELNOLORSystem.ToString,
                                                           String.Format(service.Translate("ELNOLORMsgClassicControlWarning12ID")),
                                                           String.Format(service.Translate("ELNOLORMsgClassicControlWarning12"))))
                End If

                ' b) Erreichbarkeit JalleDor-Elemente
                If Convert.ToInt16(Math.Ceiling((CableLength - ResidualCableLength) / 100)) > CountRepeater Then
                    ' The repeaters needed are the cable length beyond ResidualCableLength in
                    ' steps of 100, rounded up. With CableLength 450 and 2 controllers, (450 -
                    ' 200) / 100 = 2.5 rounds to 3, so fewer than 3 repeaters gives this warning.
                    ' Convert.ToInt16 throws OverflowException if the rounded value exceeds 32767.
                    WarningList.Add(ELNOLORWarning.Create(13, SelectedELNOLORSystem.ToString,
                                                              String.Format(service.Translate("ELNOLORMsgClassicControlWarning13ID")),
                                                              String.Format(service.Translate("ELNOLORMsgClassicControlWarning13"),
                                                              Convert.ToInt16(Math.Ceiling((CableLength - ResidualCableLength) / 100)),
                                                              CountRepeater, CableLength, CountSelectedController)))
                End If
                ' c) Zuordnung max. 32
                If AddressDevices > 1 Then
                    WarningList.Add(ELNOLORWarning.Create(14, SelectedELNOLORSystem.ToString,
                                                              String.Format(service.Translate("ELNOLORMsgClassicControlWarning14ID")),
                                                              String.Format(service.Translate("ELNOLORMsgClassicControlWarning14"), AddressDevices)))
                End If
                '** Neue Verdrahtungsaufstellung

                If CableLength = 0 And MaxCableLength > 0 Then
                    ' Codes 15 to 17 split on which cable lengths are non-zero: only the maximum
                    ' gives 15, only the entered length gives 16, both give 17 with both values,
                    ' and neither adds any of them. For example CableLength 0 with MaxCableLength
                    ' 300 adds 15.
                    WarningList.Add(ELNOLORWarning.Create(15, SelectedELNOLORSystem.ToString,
                                                              String.Format(service.Translate("ELNOLORMsgClassicControlWarning15ID")),
                                                              String.Format(service.Translate("ELNOLORMsgClassicControlWarning15"),
                                                              MaxCableLength)))
                End If
                '** Neue Verdrahtungsaufstellung
                If CableLength > 0 And MaxCableLength = 0 Then
                    WarningList.Add(ELNOLORWarning.Create(16, SelectedELNOLORSystem.ToString,
                                                              String.Format(service.Translate("ELNOLORMsgClassicControlWarning16ID")),
                                                              String.Format(service.Translate("ELNOLORMsgClassicControlWarning16"),
                                                              CableLength)))
                End If
                '** Ende: Neue Verdrahtungsaufstellung
                If CableLength > 0 And MaxCableLength > 0 Then
                    WarningList.Add(ELNOLORWarning.Create(17, SelectedELNOLORSystem.ToString,
                                                              String.Format(service.Translate("ELNOLORMsgClassicControlWarning17ID")),
                                                              String.Format(service.Translate("ELNOLORMsgClassicControlWarning17"),
                                                              MaxCableLength, CableLength)))
                End If
                ' Three display checks follow, all with code 18 but different message keys: more
                ' than one absolute controller without a display, more than 5 on Ethernet, and
                ' more than 28 on DP. With 6 controllers on Ethernet and no display, both the
                ' first and the second entry are added.
                If CountAbsolutController > 1 And CountSelectedDisplay = 0 Then
                    WarningList.Add(ELNOLORWarning.Create(18, SelectedELNOLORSystem.ToString,
                                                              String.Format(service.Translate("ELNOLORMsgClassicControlWarning18ID")),
                                                              String.Format(service.Translate("ELNOLORMsgClassicControlWarning18"))))
                End If
                ' The SelectedCrossLinkItem getter seeds its cache on first read, so this check
                ' may initialise the selection from the wizard data.
                If Me.SelectedCrossLinkItem.CrossLink = CrossLinking.Ethernet And CountAbsolutController > 5 And CountSelectedDisplay = 0 Then
                    WarningList.Add(ELNOLORWarning.Create(18, SelectedELNOLORSystem.ToString,
                                                          String.Format(service.Translate("ELNOLORMsgClassicControlWarning19ID")),
                                                          String.Format(service.Translate("ELNOLORMsgClassicControlWarning19"))))
                End If
                If Me.SelectedCrossLinkItem.CrossLink = CrossLinking.DP And CountAbsolutController > 28 And CountSelectedDisplay = 0 Then
                    WarningList.Add(ELNOLORWarning.Create(18, SelectedELNOLORSystem.ToString,
                                                          String.Format(service.Translate("ELNOLORMsgClassicControlWarning20ID")),
                                                          String.Format(service.Translate("ELNOLORMsgClassicControlWarning20"))))
                End If
                If CheckedSystemCheck = False Then
                    WarningList.Add(ELNOLORWarning.Create(19, SelectedELNOLORSystem.ToString,
                                                              String.Format(service.Translate("ELNOLORMsgClassicControlWarning21ID")),
                                                              String.Format(service.Translate("ELNOLORMsgClassicControlWarning21"))))
                End If

                'not enough space in special control Boxes
                If Me.SpecialControlBoxes.Where(Function(x) x.NotEnoughSpace).Count > 0 Then
                    ' Any special control box reporting NotEnoughSpace adds one code 23 entry,
                    ' however many boxes report it.
                    WarningList.Add(ELNOLORWarning.Create(23, SelectedELNOLORSystem.ToString,
                                                            String.Format(service.Translate("ELNOLORMsgClassicControlWarning23ID")),
                                                            String.Format(service.Translate("ELNOLORMsgClassicControlWarning23"))))
                End If

                ' Flags a load above 95 percent of 31 modules per selected controller, e.g. 60
                ' modules on 2 controllers give 60 / 62 ≈ 0.97. The / operator yields a Double, so
                ' with no selected controllers and at least one module the ratio is positive
                ' infinity and the warning is added, while zero modules give NaN, which fails the
                ' comparison.
                If ControlBoxDataSource.Count > 0 And (TotalModuleCount / (CountSelectedController * 31)) > 0.95 Then
                    WarningList.Add(ELNOLORWarning.Create(24, SelectedELNOLORSystem.ToString,
                                                        String.Format(service.Translate("ELNOLORMsgClassicControlWarning24ID")),
                                                        String.Format(service.Translate("ELNOLORMsgClassicControlWarning24"))))
                End If
                '******************************************************************************************************************************************
                '** ELNOLOR ASI Xcube
                '******************************************************************************************************************************************

            Case MainWizardData.eSelectedELNOLORSystem.xcube

                WarningList.Add(ELNOLORWarning.Create(1, SelectedELNOLORSystem.ToString, String.Format(service.Translate("ELNOLORMsgELNOLORSystemWaning")), "JALLEDOR AS-Interface XCUBE"))

                ' This sum reads the wizard data's own counts, including its absolute ASEP count
                ' and its own CountASEMModulesSD, rather than the similarly named properties of
                ' this class.
                countModules = _WizardData.CountASEPModulesFDAbsolut + _WizardData.CountASEMModulesFD + _WizardData.CountASEMCModulesFD + _WizardData.CountASEMModulesSD
                ' With 27 modules or fewer, any repeater is flagged with code 20; e.g. 20 modules
                ' and 1 repeater add it, while 28 modules do not.
                If countModules <= 27 And _WizardData.CountRepeater > 0 Then
                    WarningList.Add(ELNOLORWarning.Create(20, SelectedELNOLORSystem.ToString,
                                                          String.Format(service.Translate("ELNOLORMsgXCubeWarning01ID")),
                                                          String.Format(service.Translate("ELNOLORMsgXCubeWarning01"))))
                End If

                ' Smoke detector limit for xcube; the limit is also passed into the message, so 6
                ' smoke detectors add code 20 with 5 in the text.
                limit = 5
                If SmokeDetectors > limit Then
                    WarningList.Add(ELNOLORWarning.Create(20, SelectedELNOLORSystem.ToString,
                                                          String.Format(service.Translate("ELNOLORMsgXCubeWarning02ID")),
                                                          String.Format(service.Translate("ELNOLORMsgXCubeWarning02"), limit)))
                End If

                '******************************************************************************************************************************************
                '** ELNOLOR ASI Easycontrol
                '******************************************************************************************************************************************

            Case MainWizardData.eSelectedELNOLORSystem.easycontrol

                ' The three queries split the easy-control entries by type; they are deferred LINQ
                ' queries, so each ToList and Count below enumerates the entries again.
                Dim packs = From _x In ELNOLOREasyControlBoxes Where _x.Type = ELNOLOREasyControlBox.eType.box Select _x
                Dim looses = From _x In ELNOLOREasyControlBoxes Where _x.Type = ELNOLOREasyControlBox.eType.loose Select _x
                Dim displays = From _x In ELNOLOREasyControlBoxes Where _x.Type = ELNOLOREasyControlBox.eType.display Select _x

                Dim countPacks = 0
                For Each item In packs.ToList
                    countPacks = countPacks + item.Quantity
                Next

                ' Master controllers and gateways are recognised by exact order-code matches among
                ' the loose entries, summing their Quantity.
                Dim countMasterController = 0
                For Each item In looses.ToList
                    If item.OrderCode = "ELNOLOR-EC-GP" Then
                        countMasterController = countMasterController + item.Quantity
                    End If
                Next

                Dim countGateway = 0
                For Each item In looses.ToList
                    If item.OrderCode = "ELNOLOR-LINKBOX" Then
                        countGateway = countGateway + item.Quantity
                    End If
                Next

                Me.WarningList.Add(ELNOLORWarning.Create(1, SelectedELNOLORSystem.ToString, String.Format(service.Translate("ELNOLORMsgELNOLORSystemWaning")), "ELNOLOR-EASYCONTROL"))

                ' A positive two-switch count adds two separate code 10 entries, one with message
                ' key 10 and one with key 11.
                If FusibleLinkTwoSwitches > 0 Then
                    Me.WarningList.Add(ELNOLORWarning.Create(10, SelectedELNOLORSystem.ToString,
                                                          String.Format(service.Translate("ELNOLORMsgEasyControlWarning10ID")),
                                                          String.Format(service.Translate("ELNOLORMsgEasyControlWarning10"))))
                End If

                If FusibleLinkTwoSwitches > 0 Then
                    Me.WarningList.Add(ELNOLORWarning.Create(10, SelectedELNOLORSystem.ToString,
                                                          String.Format(service.Translate("ELNOLORMsgEasyControlWarning10ID")), String.Format(service.Translate("ELNOLORMsgEasyControlWarning11"))))
                End If

                If FusibleLinkOneSwitch > 0 Then
                    Me.WarningList.Add(ELNOLORWarning.Create(20, SelectedELNOLORSystem.ToString,
                                                          String.Format(service.Translate("ELNOLORMsgEasyControlWarning20ID")),
                                                          String.Format(service.Translate("ELNOLORMsgEasyControlWarning20"))))
                End If

                ' Any smoke detector adds code 30; if there are also no easy-control modules, a
                ' second code 30 entry with message 31 follows.
                If SmokeDetectors > 0 Then
                    Me.WarningList.Add(ELNOLORWarning.Create(30, SelectedELNOLORSystem.ToString,
                                                          String.Format(service.Translate("ELNOLORMsgEasyControlWarning30ID")),
                                                          String.Format(service.Translate("ELNOLORMsgEasyControlWarning30"))))
                End If

                If CountTNCEASYModules = 0 And SmokeDetectors > 0 Then
                    Me.WarningList.Add(ELNOLORWarning.Create(30, SelectedELNOLORSystem.ToString,
                                                          String.Format(service.Translate("ELNOLORMsgEasyControlWarning30ID")),
                                                          String.Format(service.Translate("ELNOLORMsgEasyControlWarning31"))))
                End If

                ' Compares the boxes entered with the boxes required; e.g. 25 relays and 12
                ' modules require 3, so 2 entries of box type add code 50 with both numbers.
                If CountSelectedELNOLORSystem < CountELNOLOREasyControl Then
                    Me.WarningList.Add(ELNOLORWarning.Create(50, SelectedELNOLORSystem.ToString,
                                                          String.Format(service.Translate("ELNOLORMsgEasyControlWarning50ID")),
                                                          String.Format(service.Translate("ELNOLORMsgEasyControlWarning50"), CountELNOLOREasyControl, CountSelectedELNOLORSystem)))
                End If

                ' Code 60 is added when master controllers are entered without any box.
                If countPacks = 0 And countMasterController > 0 Then
                    Me.WarningList.Add(ELNOLORWarning.Create(60, SelectedELNOLORSystem.ToString,
                                                          String.Format(service.Translate("ELNOLORMsgEasyControlWarning60ID")),
                                                          String.Format(service.Translate("ELNOLORMsgEasyControlWarning60"))))
                End If

                ' Boxes and master controllers are counted together: more than 2 adds code 70, and
                ' exactly 2 without any display entry adds message 80, also under code 70. For
                ' example 1 box, 1 master controller and no display add the second of these.
                If (countPacks + countMasterController) > 2 Then
                    Me.WarningList.Add(ELNOLORWarning.Create(70, SelectedELNOLORSystem.ToString,
                                                          String.Format(service.Translate("ELNOLORMsgEasyControlWarning70ID")),
                                                          String.Format(service.Translate("ELNOLORMsgEasyControlWarning70"))))
                End If

                If (countPacks + countMasterController) = 2 And displays.Count = 0 Then
                    Me.WarningList.Add(ELNOLORWarning.Create(70, SelectedELNOLORSystem.ToString,
                                                          String.Format(service.Translate("ELNOLORMsgEasyControlWarning80ID")),
                                                          String.Format(service.Translate("ELNOLORMsgEasyControlWarning80"))))
                End If

                ' Air transfer or leaf damper inputs need a gateway order entry; without one, code
                ' 100 is added.
                If (AirTransferApplication > 0 Or LeafDampers > 0) And countGateway = 0 Then
                    Me.WarningList.Add(ELNOLORWarning.Create(100, SelectedELNOLORSystem.ToString,
                                                          String.Format(service.Translate("ELNOLORMsgEasyControlWarning100ID")),
                                                          String.Format(service.Translate("ELNOLORMsgEasyControlWarning100"))))
                End If

            Case MainWizardData.eSelectedELNOLORSystem.none

        End Select

        ' The refresh comes after every entry has been added, so the panel shows the complete
        ' list.
        If Me.ResultsPanel IsNot Nothing Then
            Me.ResultsPanel.RefreshTabPage()
        End If
    End Sub

    Private Sub RefreshContolBoxName(_mwd As MainWizardData)
        ' Numbers entries in list order with two independent counters: entries with a ControlBox
        ' value use StandardCount, the others use RelayCount, and each counter advances for every
        ' entry of its kind, named or not. Only empty names are filled, so existing names are
        ' kept. For example an unnamed box, an unnamed entry without ControlBox and a named box
        ' give Standard 1, Standard 1 and the kept name, leaving StandardCount at 3.
        Dim StandardCount As Integer = 1
        Dim RelayCount As Integer = 1
        For Each box As IFentarioNetData In _mwd.FentarioNetMainComponents
            If box.ControlBox <> "" Then
                If box.ControlBoxName = "" Or box Is Nothing Then
                    box.ControlBoxName = String.Format("Standard {0}", StandardCount.ToString)
                End If
                StandardCount += 1
            End If
            ' The two Ifs test opposite conditions on the same value, so each entry takes exactly
            ' one branch; in VB a Nothing ControlBox compares equal to an empty string and lands
            ' here.
            If box.ControlBox = "" Then
                If box.ControlBoxName = "" Or box Is Nothing Then
                    box.ControlBoxName = String.Format("Standard {0}", RelayCount.ToString)
                End If
                RelayCount += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds the FentarioNetData.
    ''' </summary>
    ''' <param name="data">The data that should be add.</param>
    Public Sub AddFentarioNetData(data As IFentarioNetData, index As Integer)
        ' Inserts right after the given position, so passing the index of the selected row puts
        ' the new entry below it; an index of -1 or any out-of-range index appends. With 3
        ' entries, index 1 inserts at position 2, and index 2 inserts at 3, which is the end.
        If (index >= 0 AndAlso index < _WizardData.FentarioNetMainComponents.Count) Then
            _WizardData.FentarioNetMainComponents.Insert(index + 1, data)
        Else
            _WizardData.FentarioNetMainComponents.Add(data)
        End If
        ' Renaming runs after the insert so the new entry gets a number; IsDirty and the
        ' notifications come last, so handlers see the final list.
        RefreshContolBoxName(_WizardData)
        _WizardData.IsDirty = True
        RaisePropertyChangedEvent("HasNoControlPanel")
        RaisePropertyChangedEvent("HasNoFentarioNetMainComponents")
        RaisePropertyChangedEvent("CountSelectedController")
    End Sub

    ''' <summary>
    ''' Adds a ELNOLOREasyControlBoxData.
    ''' </summary>
    ''' <param name="data">The data that should be add.</param>
    Public Sub AddELNOLOREasyControlBoxData(data As ELNOLOREasyControlBox, index As Integer)
        ' Same position rule as AddFentarioNetData, but no renaming is done and only
        ' HasELNOLOREasyControlBoxes is raised.
        If (index >= 0 AndAlso index < _WizardData.ELNOLOREasyControlBoxes.Count) Then
            _WizardData.ELNOLOREasyControlBoxes.Insert(index + 1, data)
        Else
            _WizardData.ELNOLOREasyControlBoxes.Add(data)
        End If
        _WizardData.IsDirty = True
        RaisePropertyChangedEvent("HasELNOLOREasyControlBoxes")
    End Sub

    ''' <summary>
    ''' Updates FentarioNetData.
    ''' </summary>
    ''' <param name="data">The data that should be changed.</param>
    Public Sub UpdateFentarioNetData(data As IFentarioNetData, index As Integer)
        ' Replaces the entry at the index by removing it and inserting the new one at the same
        ' position; the index must exist, otherwise RemoveAt throws before anything changes. It
        ' raises only HasELNOLOREasyControlBoxes, not the main-component names raised by Add and
        ' Delete.
        _WizardData.FentarioNetMainComponents.RemoveAt(index)
        _WizardData.FentarioNetMainComponents.Insert(index, data)
        RefreshContolBoxName(_WizardData)
        _WizardData.IsDirty = True
        RaisePropertyChangedEvent("HasELNOLOREasyControlBoxes")
    End Sub

    ''' <summary>
    ''' Updates a ELNOLOREasyControlBoxData.
    ''' </summary>
    ''' <param name="data">The data that should be changed.</param>
    Public Sub UpdateELNOLOREasyControlBoxData(data As ELNOLOREasyControlBox, index As Integer)
        ' Same remove-then-insert replacement as UpdateFentarioNetData, applied to the
        ' easy-control list; an index outside the list throws.
        _WizardData.ELNOLOREasyControlBoxes.RemoveAt(index)
        _WizardData.ELNOLOREasyControlBoxes.Insert(index, data)
        ' The naming pass only touches FentarioNetMainComponents, not the Easy control boxes.
        RefreshContolBoxName(_WizardData)
        _WizardData.IsDirty = True
        RaisePropertyChangedEvent("HasELNOLOREasyControlBoxes")
    End Sub

    ''' <summary>
    ''' Deletes FentarioNetData.
    ''' </summary>
    ''' <param name="data">The data that should be deleted.</param>
    Public Sub DeleteFentarioNetData(data As IFentarioNetData)
        ' Removes by equality, so only the first matching entry goes, and an entry not in the list
        ' leaves it unchanged while IsDirty is still set and the notifications still fire.
        ' Remaining boxes are not renamed, so their numbers keep any gaps.
        _WizardData.FentarioNetMainComponents.Remove(data)
        _WizardData.IsDirty = True
        RaisePropertyChangedEvent("HasNoControlPanel")
        RaisePropertyChangedEvent("HasNoFentarioNetMainComponents")
        RaisePropertyChangedEvent("CountSelectedController")
    End Sub

    ''' <summary>
    ''' Deletes a ELNOLORControlBoxData.
    ''' </summary>
    ''' <param name="data">The combination that should be deleted.</param>
    Public Sub DeleteELNOLOREasyControlBoxData(data As ELNOLOREasyControlBox)
        ' Same removal rule as DeleteFentarioNetData, applied to the easy-control list.
        _WizardData.ELNOLOREasyControlBoxes.Remove(data)
        _WizardData.IsDirty = True
        RaisePropertyChangedEvent("HasELNOLOREasyControlBoxes")
    End Sub

    ''' <summary>
    ''' Lets code that changes controller counts on the wizard data directly notify bindings, since
    ''' CountSelectedController has no setter that could raise it.
    ''' </summary>
    Public Sub ChangeCountProperty()
        Me.RaisePropertyChangedEvent("CountSelectedController")
    End Sub

    ''' <summary>
    ''' Keeps the reference only; nothing is validated here, and the lazily built option lists and
    ''' selections are filled on their first read, not during construction.
    ''' </summary>
    Public Sub New(ByVal data As MainWizardData)
        _WizardData = data
    End Sub

    ''' <summary>
    ''' The name must match a public property exactly; a misspelt name still raises the event, but
    ''' bound controls find nothing to refresh.
    ''' </summary>
    Protected Sub RaisePropertyChangedEvent(ByVal propertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(propertyName))
    End Sub

End Class
