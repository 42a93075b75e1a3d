' Keeps the serializable state of a product wizard: the device counts entered, the chosen control
' boxes, components and panels, the service options, the warnings, a map from signature keys to
' order-code series, and a price cache. Property setters mark the data dirty through the SetDirty
' overloads. Some setters also clear dependent counts, re-apply the chosen ASi power supply, or
' publish savability and validity messages. InitData runs from both the constructor and
' deserialization; when no signatures are known, it queries this wizard's series, fills the
' signature map and starts an asynchronous price request, whose results come back through the
' price service events. CreateOrUpdateProductSubItems deletes the existing children of this
' wizard's project item and rebuilds classification groups and product lines for the selected
' system, adding warnings last. The Count properties supply the quantities for that rebuild and
' for the commissioning XML.
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.JalleDor.Common
Imports CYSADEX.Productgroup.JalleDor.Common.CommissioningData.eCommissioningDataType
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Positions
Imports CYSADEX.Core.Settings
Imports CommonServiceLocator
Imports System.Runtime.Serialization
Imports CYSADEX.Productgroup.JalleDor.Common.CommissioningData
Imports DevExpress.XtraTab
Imports CYSADEX.Core.Model.IOC
Imports Tools
Imports CYSADEX.Core.Services
Imports CYSADEX.Core.Services.Prices
Imports Tools.Interchange.OrderCode
Imports CYSADEX.Core.Service
Imports Tools.OrderCode
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.ProductData.Services
Imports CYSADEX.Data
Imports CYSADEX.Data.DataAccess.Interfaces
Imports Tools.OC
Imports CYSADEX.Core.Types
Imports CYSADEX.Data.DataConditions.Implementations
Imports CYSADEX.Data.DataConditions.Interfaces
Imports CYSADEX.Data.Models

<Serializable(), DataContract()>
Public Class MainWizardData
    Inherits WizardData

    ''' <summary>
    ''' Maps each signature key found in this wizard's series to the series text it came from. It
    ''' has no DataMember, so InitData rebuilds it. During the easycontrol rebuild, a hit in this
    ''' map turns an entry into a configured order-code line; a miss turns it into a free,
    ''' zero-priced line.
    ''' </summary>
    Private _dicELNOLORSignature As Dictionary(Of String, String)
    Private _bAllowToGoOn As Boolean = True
    Dim _tc As XtraTabControl = Nothing
    Dim clELNOLORProductItem As ClassificationItem = Nothing
    Const _WizardName As String = "JalleDor"
    Const _DefaultProjectName As String = "JALLEDOR"
    Const STR_StandardschaltkaestenUndKomponenten As String = "Standardschaltkästen und Komponenten"
    Dim _sLoremIpsum As String = Nothing

    ''' <summary>
    ''' Hourly rate, used only by the ToolTipBrandschutzklappen text. The per-minute constant below
    ''' equals it divided by sixty: 105 / 60 = 1.75.
    ''' </summary>
    Const _dbcosts_per_hour As Double = 105D
    Const _dbcosts_per_minute As Double = 1.75D

    'Neu am 12.09.2022
    Dim ELNOLORServicePrices As List(Of CommissioningData.ELNOLORServicePrice)

#Region "Data"
    ''' <summary>
    ''' Not serialized. It is set by SetDirty whenever a setter receives a value that differs from
    ''' the stored one, and by ValuesChanged of the special box collection. It is cleared by
    ''' InitData and by the IsDirty setter.
    ''' </summary>
    <NonSerialized()> Private _IsDirty As Boolean
    ''' <summary>
    ''' Cleared by InitData and ResetIsDirtyToProject and exposed read-only through
    ''' IsDirtyToProject.
    ''' </summary>
    <NonSerialized()> Private _IsDirtyToProject As Boolean
    ''' <summary>
    ''' Tab page selections stored with the data. Their setters do not call SetDirty, so switching
    ''' tabs never marks the data dirty.
    ''' </summary>
    <DataMember()> Private _SelectedTabPageIndex As Integer
    <DataMember()> Private _SelectedStandardControlBoxesTabPageIndex As Integer
    <DataMember()> Private _SelectedELNOLORControlBoxesTabPageIndex As Integer


    ''' <summary>
    ''' Integer counts entered in the wizard. The FD, SD and C properties in the Ordercodes region
    ''' combine them into module counts; see those properties for the rounding each group gets.
    ''' </summary>
    <DataMember()> Private _AdditionalASEPModules As Integer
    <DataMember()> Private _AirTransferApplication As Integer
    <DataMember()> Private _FusibleLinkOneSwitchRC As Integer
    <DataMember()> Private _FusibleLinkTwoSwitchesRC As Integer
    <DataMember()> Private _WithSpringReturnAttenuatorRC As Integer
    <DataMember()> Private _AdditionalASEMCModules As Integer
    <DataMember()> Private _SmokeDetectors24VDC As Integer
    <DataMember()> Private _ExplosionProofSpringReturnAttenuator As Integer
    <DataMember()> Private _FusibleLinkOneSwitch As Integer
    <DataMember()> Private _FusibleLinkTwoSwitches As Integer
    <DataMember()> Private _KAEU As Integer
    <DataMember()> Private _Name As String
    <DataMember()> Private _SmokeDetectors As Integer
    <DataMember()> Private _WithSpringReturnAttenuator As Integer
    <DataMember()> Private _LeafDampers As Integer
    ''' <summary>
    ''' Order code text of the chosen ASi power supply. Only "ELNOLOR-A1256" and "ELNOLOR-A1258"
    ''' lead to repeater supply lines in the build methods; any other value, including Nothing,
    ''' produces none of those lines.
    ''' </summary>
    <DataMember()> Private _SelectedASIPower As String
    ''' <summary>
    ''' The ZipCode setter derives _ZipCodeZone from the first two characters of this text, so the
    ''' two fields change together.
    ''' </summary>
    <DataMember()> Private _ZipCode As String
    <DataMember()> Private _ZipCodeZone As Integer

    ''' <summary>
    ''' Service options. Of these, only _CheckedStarting is read in this class: CreateServices
    ''' returns early when it is False.
    ''' </summary>
    <DataMember()> Private _CheckedStarting As Boolean = True
    <DataMember()> Private _CheckedConfiguration As Boolean = True
    <DataMember()> Private _CheckedGLT As Boolean = True
    <DataMember()> Private _CheckedAddressing As Boolean = True
    <DataMember()> Private _CheckedInOperation As Boolean = True
    <DataMember()> Private _CheckedSystemCheck As Boolean = True
    <DataMember()> Private _CheckedAdditionalCommissioning As Boolean
    <DataMember()> Private _CheckedConnectionGLT As Boolean = True
    <DataMember()> Private _CheckedMoreFunction As Boolean = False
    <DataMember()> Private _Checked1to1 As Boolean = False
    <DataMember()> Private _CheckedTechnicalInspection As Boolean = False
    <DataMember()> Private _CheckedBuildingDiscussion As Boolean = False
    ''' <summary>
    ''' Starting values for newly constructed data. These fields are DataMembers, so a loaded
    ''' project takes the stored values instead.
    ''' </summary>
    <DataMember()> Private _TrainingPrice As Double = 1458
    <DataMember()> Private _TechnicalInspectionPrice As Double = 1458
    <DataMember()> Private _BuildingDiscussionPrice As Double = 1458
    <DataMember()> Private _SystemConnectionTime As Double = 120D

    ''' <summary>
    ''' Declared WithEvents so that ValuesChanged sets _IsDirty through the handler below. Because
    ''' VB rewires handlers whenever a WithEvents field is assigned, a collection set through
    ''' SpecialControlBoxes keeps the dirty tracking.
    ''' </summary>
    <DataMember()> Private WithEvents _SpecialControlBoxCollection As SpecialControlBoxCollection(Of SpecialControlBox(Of SpecialControlBoxItem))

    Private Sub _SpecialControlBoxCollection_ValuesChanged() Handles _SpecialControlBoxCollection.ValuesChanged
        _IsDirty = True '28.12.2019
    End Sub

    ''' <summary>
    ''' Stored separately from _SelectedELNOLORSystem; nothing in this class derives one value from
    ''' the other.
    ''' </summary>
    <DataMember()> Private _SelectedELNOLORSystemIndex As Integer
    <DataMember()> Private _SelectedELNOLORSystem As eSelectedELNOLORSystem = eSelectedELNOLORSystem.none

    <DataMember()> Private _NotEnoughSpace As Boolean
    ''' <summary>
    ''' One list holds every standard-system control box, loose component and control panel as
    ''' IFentarioNetData. GetData, the single and double controller counters, CountSelectedDisplay
    ''' and CreateNamedControlBoxes all filter this list by runtime type. InitData creates it when
    ''' missing, and OnDeserialized replaces a read-only instance.
    ''' </summary>
    <DataMember()> Private _MainComponents As IList(Of IFentarioNetData)
    <DataMember()> Private _crossLinking As CrossLinking

    '2020-07-28
    <DataMember()> Private _CountRepeater As Integer
    ''' <summary>
    ''' Decides where repeaters are ordered. Inside a control box, they become ELNOLOR-SV lines in
    ''' the standard-box group (or in the cable group for xcube). Outside one, they become
    ''' ELNOLOR-A3226 lines plus one power supply per repeater in the cable group.
    ''' </summary>
    <DataMember()> Private _InControlBox As Boolean = True
    <DataMember()> Private _TPRemoteSoftware As Boolean = False
    ''' <summary>
    ''' Only read through CountTPRemoteSoftware. The remote software line built in
    ''' CreateCabelAndAccessories always has quantity 1.
    ''' </summary>
    <DataMember()> Private _CountTPRemoteSoftware As Integer = 1
    ''' <summary>
    ''' 0 means no value entered. In that case the classic cable line falls back to MaxCableLength;
    ''' any positive value is used as is.
    ''' </summary>
    <DataMember()> Private _CableLength As Integer
    <DataMember()> Private _Distributors As Integer
    <DataMember()> Private _LightSwitches As Integer
    <DataMember()> Private _AdapterEndSleeves As Integer
    <DataMember()> Private _AdapterShrinkSleeves As Integer
    ''' <summary>
    ''' Starts at 1, so new data orders one ELNOLOR-Z0045 address device in the classic and xcube
    ''' cable groups until the user changes it.
    ''' </summary>
    <DataMember()> Private _AddressDevices As Integer = 1

    ''' <summary>
    ''' Current selections of the wizard's option lists, stored with the data. Their setters do not
    ''' call SetDirty.
    ''' </summary>
    <DataMember()> Private _currentSelectedControllerNumber As ControllerNumberItem
    <DataMember()> Private _currentSelectedRelayOption As RelayOptionItem
    <DataMember()> Private _currentControlPanelOptionDP As ControlPanelItem
    <DataMember()> Private _currentControlPanelOptionEthernet As ControlPanelItem
    <DataMember()> Private _currentLooseComponentOptionEthernet As LooseComponentItem
    <DataMember()> Private _currentLooseComponentOptionDP As LooseComponentItem

    'Done 24.04.2023
    <DataMember()> Private _ELNOLORControls As DataTable

    'Done 24.04.2023
    <DataMember()> Private _Warnings As DataTable

    'Done 24.04.2023
    <DataMember()> Private _dtServices As DataTable

    'Done 24.04.2023
    <DataMember()> Private _dtELNOLORServices As DataTable

    ''' <summary>
    ''' Easycontrol entries. Each entry's Type (box, loose or display) picks its group in
    ''' CreateELNOLOREeasyControl, and display entries also count toward CountSelectedDisplay.
    ''' </summary>
    <DataMember()> Private _ELNOLOREasyControlBoxes As IList(Of ELNOLOREasyControlBox)

    ''' <summary>
    ''' The initializer covers new data. After deserialization, InitData creates an empty list if
    ''' the stream left this field Nothing.
    ''' </summary>
    <DataMember()> Private _WarningList As List(Of ITNCWarning) = New List(Of ITNCWarning)

#End Region

    ''' <summary>
    ''' Backs ServicesDataTable. CreateServices turns each row into a deduction line, reading the
    ''' columns Caption, Description, Quantity and Price.
    ''' </summary>
    <DataMember()> Private _dtDataTable As New DataTable

    Public Property AllowToGoOn() As Boolean
        Get
            Return _bAllowToGoOn
        End Get
        Set(value As Boolean)
            _bAllowToGoOn = value
        End Set
    End Property

    Public Property ServicesDataTable() As DataTable
        Get
            Return _dtDataTable
        End Get
        Set(value As DataTable)
            _dtDataTable = value
        End Set
    End Property

    Public Property ELNOLORControls() As DataTable
        Get
            Return _ELNOLORControls
        End Get
        Set(value As DataTable)
            _ELNOLORControls = value
        End Set
    End Property

    Public Property Warnings() As DataTable
        Get
            Return _Warnings
        End Get
        Set(value As DataTable)
            _Warnings = value
        End Set
    End Property

    Public Property ELNOLORServices() As DataTable
        Get
            Return _dtServices
        End Get
        Set(value As DataTable)
            _dtServices = value
        End Set
    End Property

    ''' <summary>
    ''' True when any of the four counts behind AS-EM modules is positive. With non-negative counts
    ''' this matches CountASEMModules &gt; 0, since that property sums the same four fields.
    ''' </summary>
    ReadOnly Property hasASEMModules As Boolean
        Get
            Return _WithSpringReturnAttenuator + _AirTransferApplication + _SmokeDetectors + _LeafDampers > 0
        End Get
    End Property

    ''' <summary>
    ''' Builds a tab-separated text with one line per item: hourly and per-minute rate, the fixed
    ''' factor 10, the AS-EP module count and two cost figures. Example: CountASEPModulesFD = 5
    ''' gives 5 × 10 × 1.75 = 87.5 for the calculated cost, and Math.Ceiling(87.5) = 88 for the
    ''' rounded line.
    ''' </summary>
    Public ReadOnly Property ToolTipBrandschutzklappen As String
        Get
            Dim strToolTip As String = String.Empty

            strToolTip = String.Format("Kosten pro Stunde:" + ControlChars.Tab + "{0}" + ControlChars.Lf, _dbcosts_per_hour)
            strToolTip = strToolTip + String.Format("Kosten pro Minute:" + ControlChars.Tab + "{0}" + ControlChars.Lf, _dbcosts_per_minute)
            strToolTip = strToolTip + String.Format("Faktor laut Excel:" + ControlChars.Tab + "{0}" + ControlChars.Lf, 10)
            strToolTip = strToolTip + String.Format("Brandschutzklappen:" + ControlChars.Tab + "{0}" + ControlChars.Lf, CountASEPModulesFD.ToString)
            strToolTip = strToolTip + String.Format("Kosten laut Berechnung:" + ControlChars.Tab + "{0} €" + ControlChars.Lf, CountASEPModulesFD * 10 * _dbcosts_per_minute)
            strToolTip = strToolTip + String.Format("Kosten laut Excel:" + ControlChars.Tab + "{0} €", Math.Ceiling((CountASEPModulesFD * 10) * _dbcosts_per_minute), 0)
            Return strToolTip
        End Get
    End Property

    Public Overrides ReadOnly Property WizardName As String
        Get
            Return _WizardName
        End Get
    End Property

    ''' <summary>
    ''' The setter lets callers clear the flag, for example after saving. Unlike Name, it publishes
    ''' no savability or validity message.
    ''' </summary>
    Public Overrides Property IsDirty() As Boolean
        Get
            Return _IsDirty
        End Get
        Set(ByVal value As Boolean)
            _IsDirty = value
        End Set
    End Property

    Public Overrides ReadOnly Property IsDirtyToProject() As Boolean
        Get
            Return _IsDirtyToProject
        End Get
    End Property

    ''' <summary>
    ''' Title and Name share _Name, but only the Name setter calls SetDirty and publishes savability
    ''' and validity messages; the Title setter just stores the text.
    ''' </summary>
    Public Overrides Property Title() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            _Name = value
        End Set
    End Property


    ''' <summary>
    ''' Sums Quantity over loose components of type asep; with no such components the sum is 0. The
    ''' value is added to FusibleLinkTwoSwitches for the ASEP4 element of the commissioning XML.
    ''' </summary>
    ReadOnly Property CountLooseComponentASEP As Integer
        Get
            Dim icountLooseComponentASEP As Integer = 0
            Dim listLooseComponent As IList(Of LooseComponentData) = GetData(Of LooseComponentData)
            Dim q1 = From i As LooseComponentData In listLooseComponent
                     Where i.Type = LooseComponentData.eType.asep
                     Select i.Quantity

            icountLooseComponentASEP = q1.Sum
            Return icountLooseComponentASEP
        End Get
    End Property

    ''' <summary>
    ''' Builds the commissioning summary element from the current counts. Children with constant
    ''' values are written as a fixed 0 or 1; the others come from the Count and input properties,
    ''' so their rules apply here too. Each read recomputes the element from the present data.
    ''' </summary>
    ReadOnly Property SystemXMLCamosCommissioning As XElement
        Get
            Dim tmpXMLData As New XElement("CamosCommissioning")
            tmpXMLData.Add(New XElement("ELNOLORController", CountSelectedController))
            ' ASEM sums spring-return, leaf and explosion-proof dampers; air transfer dampers are
            ' reported separately as ELNOLOROverflowValves.
            tmpXMLData.Add(New XElement("ASEM", (WithSpringReturnAttenuator + LeafDampers + ExplosionProofSpringReturnAttenuator)))
            tmpXMLData.Add(New XElement("ASEMEK02", 0))
            ' ASEP2 carries the raw FusibleLinkOneSwitch count, not the module count
            ' CountASEPModulesFD, which divides by four. ASEP4 likewise adds
            ' FusibleLinkTwoSwitches to the loose asep quantity: for example, 3 + 2 = 5.
            tmpXMLData.Add(New XElement("ASEP2", Math.Ceiling(FusibleLinkOneSwitch)))

            ' ASEP4
            tmpXMLData.Add(New XElement("ASEP4", Math.Ceiling(FusibleLinkTwoSwitches) + CountLooseComponentASEP))
            ' RM reports the smoke detector count through CountASEMModulesSD.
            tmpXMLData.Add(New XElement("RM", CountASEMModulesSD))

            'Änderung 15062022
            tmpXMLData.Add(New XElement("RelaisModuleStd", CountRelays))
            tmpXMLData.Add(New XElement("RelaisModuleSpc", 0))

            'ELNOLOR Components
            tmpXMLData.Add(New XElement("ELNOLORDisplay", CountSelectedDisplay))
            ' These service elements are written as 1 regardless of the service checkboxes, which
            ' are not read here.
            tmpXMLData.Add(New XElement("ELNOLORSystemConnection", 1))
            tmpXMLData.Add(New XElement("ELNOLORInstruction", 1))
            tmpXMLData.Add(New XElement("ELNOLOROnSitePlanning", 1))
            tmpXMLData.Add(New XElement("ELNOLORCertification", 1))
            tmpXMLData.Add(New XElement("ELNOLORConstructionMeeting", 1))
            ' Air transfer dampers appear only here and are not part of the ASEM sum above. KAEU
            ' and LightSwitches follow as their own elements.
            tmpXMLData.Add(New XElement("ELNOLOROverflowValves", AirTransferApplication))
            tmpXMLData.Add(New XElement("ELNOLORKitchenDampers", KAEU))
            tmpXMLData.Add(New XElement("TNCLPB", LightSwitches))
            Return tmpXMLData
        End Get
    End Property

    ''' <summary>
    ''' Counts entries, not quantities: each ControlPanelData in _MainComponents, each easycontrol
    ''' entry of type display and each display item in a special box adds 1. Example: two panels
    ''' with Quantity 3, one easycontrol display and one special-box display give 2 + 1 + 1 = 4. The
    ''' result feeds ELNOLORDisplay in the commissioning XML.
    ''' </summary>
    ReadOnly Property CountSelectedDisplay() As Integer
        Get
            Dim icount As Integer
            Dim idisplay As Integer = 0
            For Each scb As SpecialControlBox(Of SpecialControlBoxItem) In SpecialControlBoxes
                For Each it As SpecialControlBoxItem In scb
                    If (it.ItemType = SpecialControlBoxItem.eItemType.display) Then
                        idisplay = idisplay + 1
                    End If
                Next
            Next
            icount = _MainComponents.Where(Function(box) TypeOf (box) Is ControlPanelData).Count + ELNOLOREasyControlBoxes.Where(Function(box) box.Type = ELNOLOREasyControlBox.eType.display).Count + idisplay
            Return icount
        End Get
    End Property

    'Hier sollten alle Felder angegeben werden, die wichtig sind
    'Daraus wird der Dirty Status ermittelt !!!!!!!!!!!!
#Region "Property Getter / Setter / Variables"

    Public Property SelectedASIPower() As String
        Get
            Return _SelectedASIPower
        End Get
        Set(ByVal value As String)
            ' SetDirty must run before the assignment, because it compares against the old field
            ' value. UpdateASiPowerSupplies reads _SelectedASIPower, so it must run after the
            ' assignment; only then do the components and special-box supply items receive the new
            ' code.
            SetDirty(_SelectedASIPower, value)
            _SelectedASIPower = value
            UpdateASiPowerSupplies()
            SavabilityChanged()
            ValidityChanged()
        End Set
    End Property

    Public Property Name() As String
        Get
            Return _Name
        End Get
        Set(ByVal value As String)
            SetDirty(_Name, value)
            _Name = value
            ' Publishes savability and validity after each assignment, changed or not. Both
            ' IsSavable and IsValid depend only on _Name being non-blank.
            SavabilityChanged()
            ValidityChanged()
        End Set
    End Property

    Public Property ZipCode() As String
        Get
            Return _ZipCode
        End Get
        Set(ByVal value As String)
            SetDirty(_ZipCode, value)
            _ZipCode = value
            ' The zone comes from the first two characters after left-padding with "0". For
            ' example, "8" becomes "08" and gives 8, "12345" gives 12, and "" becomes "00" and
            ' gives 0. Text that is not numeric makes Convert.ToInt32 throw; by then _ZipCode
            ' already holds the new text, while _ZipCodeZone keeps its old value. A Nothing value
            ' throws earlier, at ToString.
            _ZipCodeZone = GetZipCodeZone(Convert.ToInt32(value.ToString.PadLeft(2, "0"c).Substring(0, 2)))
            SavabilityChanged()
            ValidityChanged()
        End Set
    End Property

    Public ReadOnly Property ZipCodeZone() As Integer
        Get
            Return _ZipCodeZone
        End Get
    End Property

    Public Property FusibleLinkOneSwitch() As Integer
        Get
            Return _FusibleLinkOneSwitch
        End Get
        Set(ByVal value As Integer)
            SetDirty(_FusibleLinkOneSwitch, value)
            _FusibleLinkOneSwitch = value
            ' Clears AdditionalASEPModules once both fusible-link counts are zero. Example:
            ' setting FusibleLinkOneSwitch to 0 while FusibleLinkTwoSwitches is 0 resets the
            ' additional modules to 0; if FusibleLinkTwoSwitches is 2, they stay as entered.
            ResetFieldOnZero(_AdditionalASEPModules, _FusibleLinkOneSwitch, _FusibleLinkTwoSwitches)
        End Set
    End Property

    Public Property FusibleLinkTwoSwitches() As Integer
        Get
            Return _FusibleLinkTwoSwitches
        End Get
        Set(ByVal value As Integer)
            SetDirty(_FusibleLinkTwoSwitches, value)
            _FusibleLinkTwoSwitches = value
            ResetFieldOnZero(_AdditionalASEPModules, _FusibleLinkOneSwitch, _FusibleLinkTwoSwitches)
        End Set
    End Property

    Public Property AdditionalASEPModules() As Integer
        Get
            Return _AdditionalASEPModules
        End Get
        Set(ByVal value As Integer)
            SetDirty(_AdditionalASEPModules, value)
            _AdditionalASEPModules = value
        End Set
    End Property

    Public Property WithSpringReturnAttenuator() As Integer
        Get
            Return _WithSpringReturnAttenuator
        End Get
        Set(ByVal value As Integer)
            SetDirty(_WithSpringReturnAttenuator, value)
            _WithSpringReturnAttenuator = value
            ' Re-applies the current ASi power selection to all components and special-box supply
            ' items; the new count itself is not passed on.
            UpdateASiPowerSupplies()
        End Set
    End Property

    Public Property AirTransferApplication() As Integer
        Get
            Return _AirTransferApplication
        End Get
        Set(ByVal value As Integer)
            SetDirty(_AirTransferApplication, value)
            _AirTransferApplication = value
            UpdateASiPowerSupplies()
        End Set
    End Property

    Public Property LeafDampers() As Integer
        Get
            Return _LeafDampers
        End Get
        Set(ByVal value As Integer)
            SetDirty(_LeafDampers, value)
            _LeafDampers = value
            UpdateASiPowerSupplies()
        End Set
    End Property

    Public Property KAEU() As Integer
        Get
            Return _KAEU
        End Get
        Set(ByVal value As Integer)
            SetDirty(_KAEU, value)
            _KAEU = value
            ' Clears AdditionalASEMCModules when KAEU and the four RC and explosion-proof counts
            ' all sum to zero. The four setters below repeat the same call with the same fields,
            ' so zeroing the last non-zero one of the five resets the additional modules.
            ResetFieldOnZero(_AdditionalASEMCModules, _KAEU, _ExplosionProofSpringReturnAttenuator, _FusibleLinkOneSwitchRC, _FusibleLinkTwoSwitchesRC, _WithSpringReturnAttenuatorRC)
        End Set
    End Property

    Public Property ExplosionProofSpringReturnAttenuator() As Integer
        Get
            Return _ExplosionProofSpringReturnAttenuator
        End Get
        Set(ByVal value As Integer)
            SetDirty(_ExplosionProofSpringReturnAttenuator, value)
            _ExplosionProofSpringReturnAttenuator = value
            ResetFieldOnZero(_AdditionalASEMCModules, _KAEU, _ExplosionProofSpringReturnAttenuator, _FusibleLinkOneSwitchRC, _FusibleLinkTwoSwitchesRC, _WithSpringReturnAttenuatorRC)
        End Set
    End Property

    Public Property FusibleLinkOneSwitchRC() As Integer
        Get
            Return _FusibleLinkOneSwitchRC
        End Get
        Set(ByVal value As Integer)
            SetDirty(_FusibleLinkOneSwitchRC, value)
            _FusibleLinkOneSwitchRC = value
            ResetFieldOnZero(_AdditionalASEMCModules, _KAEU, _ExplosionProofSpringReturnAttenuator, _FusibleLinkOneSwitchRC, _FusibleLinkTwoSwitchesRC, _WithSpringReturnAttenuatorRC)
        End Set
    End Property

    Public Property FusibleLinkTwoSwitchesRC() As Integer
        Get
            Return _FusibleLinkTwoSwitchesRC
        End Get
        Set(ByVal value As Integer)
            SetDirty(_FusibleLinkTwoSwitchesRC, value)
            _FusibleLinkTwoSwitchesRC = value
            ResetFieldOnZero(_AdditionalASEMCModules, _KAEU, _ExplosionProofSpringReturnAttenuator, _FusibleLinkOneSwitchRC, _FusibleLinkTwoSwitchesRC, _WithSpringReturnAttenuatorRC)
        End Set
    End Property

    Public Property WithSpringReturnAttenuatorRC() As Integer
        Get
            Return _WithSpringReturnAttenuatorRC
        End Get
        Set(ByVal value As Integer)
            SetDirty(_WithSpringReturnAttenuatorRC, value)
            _WithSpringReturnAttenuatorRC = value
            ResetFieldOnZero(_AdditionalASEMCModules, _KAEU, _ExplosionProofSpringReturnAttenuator, _FusibleLinkOneSwitchRC, _FusibleLinkTwoSwitchesRC, _WithSpringReturnAttenuatorRC)
        End Set
    End Property

    Public Property AdditionalASEMCModules() As Integer
        Get
            Return _AdditionalASEMCModules
        End Get
        Set(ByVal value As Integer)
            SetDirty(_AdditionalASEMCModules, value)
            _AdditionalASEMCModules = value
        End Set
    End Property

    Public Property SmokeDetectors() As Integer
        Get
            Return _SmokeDetectors
        End Get
        Set(ByVal value As Integer)
            SetDirty(_SmokeDetectors, value)
            _SmokeDetectors = value
            UpdateASiPowerSupplies()
        End Set
    End Property

    Public Property SmokeDetectors24VDC() As Integer
        Get
            Return _SmokeDetectors24VDC
        End Get
        Set(ByVal value As Integer)
            SetDirty(_SmokeDetectors24VDC, value)
            ' Unlike the 230 V smoke detector count, this setter does not re-apply the ASi power;
            ' the value only feeds CountASEMCModulesSD and CountASEMCModules.
            _SmokeDetectors24VDC = value
        End Set
    End Property

    ''' <summary>
    ''' Setters for the component lists and CrossLinking store the new reference without calling
    ''' SetDirty.
    ''' </summary>
    Public Property ELNOLOREasyControlBoxes() As IList(Of ELNOLOREasyControlBox)
        Get
            Return _ELNOLOREasyControlBoxes
        End Get
        Set(ByVal value As IList(Of ELNOLOREasyControlBox))
            _ELNOLOREasyControlBoxes = value
        End Set
    End Property
    Public Property FentarioNetMainComponents() As IList(Of IFentarioNetData)
        Get
            Return _MainComponents
        End Get
        Set(ByVal value As IList(Of IFentarioNetData))
            _MainComponents = value
        End Set
    End Property

    Public Property CrossLinking() As CrossLinking
        Get
            Return _crossLinking
        End Get
        Set(ByVal value As CrossLinking)
            _crossLinking = value
        End Set
    End Property

    ''' <summary>
    ''' Counts each double unit once: GetDoubleController and GetDoubleControllerInSpecialBoxes both
    ''' return twice the unit count, so halving them is exact. Example: 3 single units and 2 double
    ''' units give 3 + CInt(4 / 2) = 5.
    ''' </summary>
    ReadOnly Property CountAbsolutController As Integer
        Get
            Return GetSingleController() + CInt(GetDoubleController() / 2) + GetSingleControllerInSpecialBoxes() + CInt(GetDoubleControllerInSpecialBoxes() / 2)
        End Get
    End Property

    ''' <summary>
    ''' Sums single controllers from _MainComponents (by Quantity) and sgcontroller items in special
    ''' boxes.
    ''' </summary>
    ReadOnly Property CountSelectedSingleController() As Integer
        Get
            Return GetSingleController() + GetSingleControllerInSpecialBoxes()
        End Get
    End Property

    ''' <summary>
    ''' Both parts already count each double unit twice, so 2 double units give 4 here.
    ''' </summary>
    ReadOnly Property CountSelectedDoubleController() As Integer
        Get
            Return GetDoubleController() + GetDoubleControllerInSpecialBoxes()
        End Get
    End Property

    ''' <summary>
    ''' The repeater count entered by the user. MaxCableLength and the xcube cable length add 100
    ''' per repeater, and the build methods order this many repeaters and, outside a box, as many
    ''' supplies.
    ''' </summary>
    Public Property CountRepeater() As Integer
        Get
            Return _CountRepeater
        End Get
        Set(value As Integer)
            SetDirty(_CountRepeater, value)
            _CountRepeater = value
        End Set
    End Property

    Public Property InControlBox() As Boolean
        Get
            Return _InControlBox
        End Get
        Set(value As Boolean)
            SetDirty(_InControlBox, value)
            _InControlBox = value
        End Set
    End Property

    Public Property TPRemoteSoftware() As Boolean
        Get
            Return _TPRemoteSoftware
        End Get
        Set(value As Boolean)
            SetDirty(_TPRemoteSoftware, value)
            _TPRemoteSoftware = value
        End Set
    End Property

    ReadOnly Property CountTPRemoteSoftware() As Integer
        Get
            Return _CountTPRemoteSoftware
        End Get
    End Property

    Public Property CableLength() As Integer
        Get
            Return _CableLength
        End Get
        Set(value As Integer)

            SetDirty(_CableLength, value)

            _CableLength = value

        End Set
    End Property

    ''' <summary>
    ''' Allows 100 per controller and repeater, and 100 more for xcube. Special-box repeaters are
    ''' summed by Quantity. Example: 2 single units, 1 double unit (counted as 2), CountRepeater 1
    ''' and no special-box repeaters give (2 + 2 + 1) × 100 = 500, or 600 for xcube.
    ''' </summary>
    ReadOnly Property MaxCableLength() As Integer
        Get
            Dim iAddCables As Integer = 0
            If (SelectedELNOLORSystem = eSelectedELNOLORSystem.xcube) Then
                iAddCables = 100
            End If
            Dim icountRepeater As Integer = 0
            For Each scb As SpecialControlBox(Of SpecialControlBoxItem) In SpecialControlBoxes
                For Each it As SpecialControlBoxItem In scb
                    If (it.ItemType = SpecialControlBoxItem.eItemType.repeater) Then
                        icountRepeater = icountRepeater + it.Quantity
                    End If
                Next
            Next

            Return (CountSelectedSingleController + CountSelectedDoubleController + CountRepeater + icountRepeater) * 100 + iAddCables

        End Get
    End Property

    ''' <summary>
    ''' Proposes one distributor per ten modules of all kinds, rounded up, and never less than the
    ''' user's Distributors value. Example: 23 modules give Math.Ceiling(2.3) = 3; with Distributors
    ''' = 5 the result is 5, with Distributors = 2 it is 3.
    ''' </summary>
    ReadOnly Property RecommendedDistributor As Integer
        Get
            Dim dbNeede As Integer
            Dim icount As Integer

            dbNeede = Math.Ceiling((CountASEPModulesFD + CountASEMModulesFD + CountASEMModulesSD + CountASEMCModulesFD + CountASEMCModulesSD) / 10)
            If (Distributors > dbNeede) Then
                icount = Distributors
            Else
                icount = dbNeede
            End If
            Return icount
        End Get

    End Property

    Public Property Distributors() As Integer
        Get
            Return _Distributors
        End Get
        Set(value As Integer)
            SetDirty(_Distributors, value)
            _Distributors = value
        End Set
    End Property
    Public Property LightSwitches() As Integer
        Get
            Return _LightSwitches
        End Get
        Set(value As Integer)
            SetDirty(_LightSwitches, value)
            _LightSwitches = value
        End Set
    End Property
    Public Property AdapterEndSleeves() As Integer
        Get
            Return _AdapterEndSleeves
        End Get
        Set(value As Integer)
            SetDirty(_AdapterEndSleeves, value)
            _AdapterEndSleeves = value
        End Set
    End Property
    Public Property AdapterShrinkSleeves() As Integer
        Get
            Return _AdapterShrinkSleeves
        End Get
        Set(value As Integer)
            SetDirty(_AdapterShrinkSleeves, value)
            _AdapterShrinkSleeves = value
        End Set
    End Property
    Public Property AddressDevices() As Integer
        Get
            Return _AddressDevices
        End Get
        Set(value As Integer)
            SetDirty(_AddressDevices, value)
            _AddressDevices = value
        End Set
    End Property

    Public Property CheckedStarting() As Boolean
        Get
            Return _CheckedStarting
        End Get
        Set(ByVal value As Boolean)
            SetDirty(_CheckedStarting, value)
            _CheckedStarting = value
        End Set
    End Property

    Public Property CheckedConfiguration() As Boolean
        Get
            Return _CheckedConfiguration
        End Get
        Set(ByVal value As Boolean)
            SetDirty(_CheckedConfiguration, value)
            _CheckedConfiguration = value
        End Set
    End Property

    Public Property CheckedGLT() As Boolean
        Get
            Return _CheckedGLT
        End Get
        Set(ByVal value As Boolean)
            SetDirty(_CheckedGLT, value)
            _CheckedGLT = value
        End Set
    End Property

    Public Property CheckedAddressing() As Boolean
        Get
            Return _CheckedAddressing
        End Get
        Set(ByVal value As Boolean)
            SetDirty(_CheckedAddressing, value)
            _CheckedAddressing = value
        End Set
    End Property

    Public Property CheckedInOperation() As Boolean
        Get
            Return _CheckedInOperation
        End Get
        Set(ByVal value As Boolean)
            SetDirty(_CheckedInOperation, value)
            _CheckedInOperation = value
        End Set
    End Property

    Public Property CheckedSystemCheck() As Boolean
        Get
            Return _CheckedSystemCheck
        End Get
        Set(ByVal value As Boolean)
            SetDirty(_CheckedSystemCheck, value)
            _CheckedSystemCheck = value
        End Set
    End Property

    Public Property CheckedAdditionalCommissioning() As Boolean
        Get
            Return _CheckedAdditionalCommissioning
        End Get
        Set(ByVal value As Boolean)
            SetDirty(_CheckedAdditionalCommissioning, value)
            _CheckedAdditionalCommissioning = value
        End Set
    End Property

    Public Property CheckedConnectionGLT() As Boolean
        Get
            Return _CheckedConnectionGLT
        End Get
        Set(ByVal value As Boolean)
            SetDirty(_CheckedConnectionGLT, value)
            _CheckedConnectionGLT = value
        End Set
    End Property

    Public Property CheckedMoreFunction() As Boolean
        Get
            Return _CheckedMoreFunction
        End Get
        Set(ByVal value As Boolean)
            SetDirty(_CheckedMoreFunction, value)
            _CheckedMoreFunction = value
        End Set
    End Property

    Public Property Checked1to1() As Boolean
        Get
            Return _Checked1to1
        End Get
        Set(ByVal value As Boolean)
            SetDirty(_Checked1to1, value)
            _Checked1to1 = value
        End Set
    End Property

    Public Property CheckedTechnicalInspection() As Boolean
        Get
            Return _CheckedTechnicalInspection
        End Get
        Set(ByVal value As Boolean)
            SetDirty(_CheckedTechnicalInspection, value)
            _CheckedTechnicalInspection = value
        End Set
    End Property

    Public Property CheckedBuildingDiscussion() As Boolean
        Get
            Return _CheckedBuildingDiscussion
        End Get
        Set(ByVal value As Boolean)
            SetDirty(_CheckedBuildingDiscussion, value)
            _CheckedBuildingDiscussion = value
        End Set
    End Property

    ''' <summary>
    ''' Unlike the price setters below, this setter does not call SetDirty.
    ''' </summary>
    Public Property SystemConnectionTime() As Double
        Get
            Return _SystemConnectionTime
        End Get
        Set(ByVal value As Double)
            _SystemConnectionTime = value
        End Set
    End Property

    Public Property TrainingPrice() As Double
        Get
            Return _TrainingPrice
        End Get
        Set(ByVal value As Double)
            SetDirty(_TrainingPrice, value)
            _TrainingPrice = value
        End Set
    End Property

    Public Property TechnicalInspectionPrice() As Double
        Get
            Return _TechnicalInspectionPrice
        End Get
        Set(ByVal value As Double)
            SetDirty(_TechnicalInspectionPrice, value)
            _TechnicalInspectionPrice = value
        End Set
    End Property

    Public Property BuildingDiscussionPrice() As Double
        Get
            Return _BuildingDiscussionPrice
        End Get
        Set(ByVal value As Double)
            SetDirty(_BuildingDiscussionPrice, value)
            _BuildingDiscussionPrice = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning a collection here also moves the ValuesChanged handler to it through the
    ''' WithEvents field. The setter itself does not mark the data dirty.
    ''' </summary>
    Public Property SpecialControlBoxes() As SpecialControlBoxCollection(Of SpecialControlBox(Of SpecialControlBoxItem))
        Get
            Return _SpecialControlBoxCollection
        End Get
        Set(ByVal value As SpecialControlBoxCollection(Of SpecialControlBox(Of SpecialControlBoxItem)))
            _SpecialControlBoxCollection = value
        End Set
    End Property

    ''' <summary>
    ''' Stored without SetDirty; nothing else in this class reads the flag.
    ''' </summary>
    Public Property NotEnoughSpace() As Boolean
        Get
            Return _NotEnoughSpace
        End Get
        Set(ByVal value As Boolean)
            _NotEnoughSpace = value
        End Set
    End Property


#End Region

    Public Property SelectedELNOLORSystemIndex() As Integer
        Get
            Return _SelectedELNOLORSystemIndex
        End Get
        Set(value As Integer)
            _SelectedELNOLORSystemIndex = value
        End Set
    End Property

    Public Property SelectedELNOLORSystem() As eSelectedELNOLORSystem
        Get
            Return _SelectedELNOLORSystem
        End Get
        Set(value As eSelectedELNOLORSystem)
            _SelectedELNOLORSystem = value
        End Set
    End Property

    ''' <summary>
    ''' Source of the result lines: CreateWarnings orders the entries by Order and creates one
    ''' zero-priced line per message.
    ''' </summary>
    Public Property WarningsList() As List(Of ITNCWarning)
        Get
            Return _WarningList
        End Get
        Set(value As List(Of ITNCWarning))
            _WarningList = value
        End Set
    End Property

    ''' <summary>
    ''' The value is stored through _SelectedELNOLORSystem; none makes CreateOrUpdateProductSubItems do
    ''' nothing.
    ''' </summary>
    Public Enum eSelectedELNOLORSystem
        none = 0
        classic = 1
        xcube = 2
        easycontrol = 3
    End Enum

    ''' <summary>
    ''' Replaces the whole signature map. CreateELNOLOREeasyControl reads it to turn an entry's
    ''' order code into its series; InitData assigns it after building the map.
    ''' </summary>
    Public Property ELNOLORDictionary() As Dictionary(Of String, String)
        Get
            Return _dicELNOLORSignature
        End Get
        Set(value As Dictionary(Of String, String))
            _dicELNOLORSignature = value
        End Set
    End Property

    Public Property SelectedTabPageIndex() As Integer
        Get
            Return _SelectedTabPageIndex
        End Get
        Set(value As Integer)
            _SelectedTabPageIndex = value
        End Set
    End Property

    Public Property SelectedStandardControlBoxesTabPageIndex() As Integer
        Get
            Return _SelectedStandardControlBoxesTabPageIndex
        End Get
        Set(value As Integer)
            _SelectedStandardControlBoxesTabPageIndex = value
        End Set
    End Property

    Public Property SelectedELNOLORControlBoxesTabPageIndex() As Integer
        Get
            Return _SelectedELNOLORControlBoxesTabPageIndex
        End Get
        Set(value As Integer)
            _SelectedELNOLORControlBoxesTabPageIndex = value
        End Set
    End Property

    Public Property CurrentSelectedControllerNumber() As ControllerNumberItem
        Get
            Return _currentSelectedControllerNumber
        End Get
        Set(value As ControllerNumberItem)
            _currentSelectedControllerNumber = value
        End Set
    End Property

    Public Property CurrentSelectedRelayOption() As RelayOptionItem
        Get
            Return _currentSelectedRelayOption
        End Get
        Set(value As RelayOptionItem)
            _currentSelectedRelayOption = value
        End Set
    End Property

    Public Property CurrentControlPanelOptionDP() As ControlPanelItem
        Get
            Return _currentControlPanelOptionDP
        End Get
        Set(value As ControlPanelItem)
            _currentControlPanelOptionDP = value
        End Set
    End Property

    Public Property CurrentControlPanelOptionEthernet() As ControlPanelItem
        Get
            Return _currentControlPanelOptionEthernet
        End Get
        Set(value As ControlPanelItem)
            _currentControlPanelOptionEthernet = value
        End Set
    End Property

    Public Property CurrentLooseComponentOptionEthernet() As LooseComponentItem
        Get
            Return _currentLooseComponentOptionEthernet
        End Get
        Set(value As LooseComponentItem)
            _currentLooseComponentOptionEthernet = value
        End Set
    End Property
    Public Property CurrentLooseComponentOptionDP() As LooseComponentItem
        Get
            Return _currentLooseComponentOptionDP
        End Get
        Set(value As LooseComponentItem)
            _currentLooseComponentOptionDP = value
        End Set
    End Property

    ''' <summary>
    ''' Adds three sources of relay modules: control boxes (CountRelay × Quantity), loose components
    ''' of type relay (Quantity), and relay items in special boxes (Quantity). Example: one box with
    ''' CountRelay 3 and Quantity 2, one loose relay with Quantity 1 and a special-box relay item
    ''' with Quantity 2 give 6 + 1 + 2 = 9. The result is RelaisModuleStd in the commissioning XML.
    ''' </summary>
    ReadOnly Property CountRelays() As Integer
        Get
            Dim icountRelaysInControlbox As Integer = 0
            Dim icountRelaysInLooseComponent As Integer = 0
            Dim icountRelaysInSpecialControlbox As Integer = 0

            'Relais aus Schaltkasten
            Dim listControlBox As IList(Of ControlBoxData) = GetData(Of ControlBoxData)
            Dim q6 = From i As ControlBoxData In listControlBox
                     Where i.CountRelay > 0
                     Select i.CountRelay * i.Quantity

            icountRelaysInControlbox = q6.Sum

            'Relais aus Losen Komponenten
            Dim listLooseComponents As IList(Of LooseComponentData) = GetData(Of LooseComponentData)
            Dim q7 = From i As LooseComponentData In listLooseComponents
                     Where i.Type = LooseComponentData.eType.relay
                     Select i.Quantity
            icountRelaysInLooseComponent = q7.Sum
            'Relais aus Spezialschaltkasten
            For Each sbxs As SpecialControlBox(Of SpecialControlBoxItem) In _SpecialControlBoxCollection
                For Each sbx As SpecialControlBoxItem In sbxs
                    If (sbx.ItemType = SpecialControlBoxItem.eItemType.relay) Then
                        icountRelaysInSpecialControlbox = icountRelaysInSpecialControlbox + sbx.Quantity
                    End If
                Next
            Next

            Return icountRelaysInControlbox + icountRelaysInLooseComponent + icountRelaysInSpecialControlbox
        End Get
    End Property

#Region "Ordercodes"

    ''' <summary>
    ''' Raw number of fusible links, without the per-module rounding of CountASEPModulesFD.
    ''' </summary>
    ReadOnly Property CountASEPModulesFDAbsolut As Integer
        Get
            Return FusibleLinkOneSwitch + FusibleLinkTwoSwitches
        End Get
    End Property


    ''' <summary>
    ''' Four one-switch links share a module and two two-switch links share one, each group rounded
    ''' up on its own; the manual extra modules are then added. Example: 5 one-switch, 3 two-switch
    ''' and 1 additional give Ceiling(1.25) + Ceiling(1.5) + 1 = 2 + 2 + 1 = 5.
    ''' </summary>
    ReadOnly Property CountASEPModulesFD As Integer
        Get
            Return Math.Ceiling(FusibleLinkOneSwitch / 4) + Math.Ceiling(FusibleLinkTwoSwitches / 2) + AdditionalASEPModules
        End Get
    End Property


    ''' <summary>
    ''' Spring-return, air transfer and leaf dampers each count as one module. Smoke detectors are
    ''' left out here and appear in CountASEMModulesSD.
    ''' </summary>
    ReadOnly Property CountASEMModulesFD As Integer
        Get
            Return WithSpringReturnAttenuator + AirTransferApplication + LeafDampers
        End Get
    End Property

    ReadOnly Property CountASEMModulesSD As Integer
        Get
            Return SmokeDetectors
        End Get
    End Property

    ''' <summary>
    ''' All AS-EM modules, dampers plus smoke detectors. The build methods and hasASEMModules depend
    ''' on this sum.
    ''' </summary>
    ReadOnly Property CountASEMModules As Integer
        Get
            Return CountASEMModulesFD + SmokeDetectors
        End Get
    End Property


    ''' <summary>
    ''' Unlike CountASEPModulesFD, the rounding is applied once to the whole sum, after which loose
    ''' components whose CurrentOrdercode is exactly "AS-EM/C" add their quantities. Example: KAEU
    ''' 1, explosion-proof 2, one-switch RC 3, two-switch RC 1, others 0 give Ceiling(1 + 2 + 0.75 +
    ''' 0.5) = Ceiling(4.25) = 5, plus any loose AS-EM/C quantity.
    ''' </summary>
    ReadOnly Property CountASEMCModulesFD As Integer
        Get
            'List the Quantos Kabelausgänge in diesem Projekt
            Dim listQuantoAmount As System.Collections.Generic.IList(Of LooseComponentData) = GetData(Of LooseComponentData)

            Dim query = From li As LooseComponentData In listQuantoAmount
                        Where li.CurrentOrdercode = "AS-EM/C"
                        Select li.Quantity

            Return Math.Ceiling(KAEU + ExplosionProofSpringReturnAttenuator + (FusibleLinkOneSwitchRC / 4) + (FusibleLinkTwoSwitchesRC / 2) + WithSpringReturnAttenuatorRC + AdditionalASEMCModules) + query.Sum
        End Get
    End Property

    ReadOnly Property CountASEMCModulesSD As Integer
        Get
            Return SmokeDetectors24VDC
        End Get
    End Property

    ''' <summary>
    ''' The AS-EM/C total adds the 24 VDC smoke detectors to the damper-side count. The classic
    ''' build orders this total as one AS-EM/C line.
    ''' </summary>
    ReadOnly Property CountASEMCModules As Integer
        Get
            Return CountASEMCModulesFD + SmokeDetectors24VDC
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Keyed by order code text after a successful price request, or by series text with 0 after a
    ''' cancelled or failed one. DetermineELNOLORProductPrice returns 0 for a missing key. InitData
    ''' creates the dictionary before it asks for prices.
    ''' </summary>
    Public Property ProductPriceDictionary() As Dictionary(Of String, Double)
        Get
            Return _ProductPriceDictionary
        End Get
        Set(value As Dictionary(Of String, Double))
            _ProductPriceDictionary = value
        End Set
    End Property

    Dim _ProductPriceDictionary As Dictionary(Of String, Double) = Nothing

    ''' <summary>
    ''' This runs for newly created data only; stored projects go through OnDeserializing instead,
    ''' so _dtServices gets its ELNOLORServices table only on this path.
    ''' </summary>
    Public Sub New()
        'loading data is in the deserialization part!!
        InitData()
        If _dtServices Is Nothing Then
            _dtServices = New DataTable
            _dtServices.TableName = "ELNOLORServices"
        End If
    End Sub

#Region "Serialization"

    ''' <summary>
    ''' Runs before the stored members are read, so InitData first sets defaults and empty lists.
    ''' Stored values then replace them for every member present in the stream. The signature lookup
    ''' and price request also start from here.
    ''' </summary>
    <OnDeserializing()> _
    Private Sub OnDeserializing(ByVal context As StreamingContext)
        'loading data is in the deserialization part!!
        InitData()
    End Sub


    <OnDeserialized()> _
    Private Sub OnDeserialized(ByVal context As StreamingContext)

        ' In der Ver-Erbung der Klassen können einige der Properties mit Listen Reaonly sein, dadurch verursachen spätere
        ' Zugriffe einen Fehler wenn die Daten aus einer Projektdatei deserialisiert werden. Um das zu verhindern wird die Liste
        ' in eine 'Normale' Liste umgewandelt

        If (Not _MainComponents Is Nothing) AndAlso (_MainComponents.IsReadOnly) Then
            _MainComponents = _MainComponents.ToList
        End If


        If (Not _ELNOLOREasyControlBoxes Is Nothing) AndAlso (_ELNOLOREasyControlBoxes.IsReadOnly) Then
            _ELNOLOREasyControlBoxes = _ELNOLOREasyControlBoxes.ToList
        End If

    End Sub

    ''' <summary>
    ''' Resets both dirty flags, creates any missing list or collection, and gives an empty name the
    ''' default project name. Then, only if the signature map is empty, it builds the map and
    ''' requests prices. Because the constructor and OnDeserializing both call it, every step checks
    ''' for Nothing first instead of assuming a prior state.
    ''' </summary>
    Private Sub InitData()
        _IsDirty = False
        _IsDirtyToProject = False

        If (_MainComponents Is Nothing) Then
            _MainComponents = New List(Of IFentarioNetData)
        End If

        If _ELNOLOREasyControlBoxes Is Nothing Then
            _ELNOLOREasyControlBoxes = New List(Of ELNOLOREasyControlBox)
        End If

        If (_WarningList Is Nothing) Then
            _WarningList = New List(Of ITNCWarning)
        End If

        If (_SpecialControlBoxCollection Is Nothing) Then
            _SpecialControlBoxCollection = New SpecialControlBoxCollection(Of SpecialControlBox(Of SpecialControlBoxItem))
        End If

        ' In VB a Nothing string compares equal to "", so a name not yet set also receives the
        ' default.
        If _Name = "" Then
            _Name = _DefaultProjectName
        Else
            _Name = _Name
        End If


        'Switch auf Product db
        Dim IOC_S As CYSADEX.Core.Service.IOCService = CYSADEX.Core.Service.OCService.GetInstance

        'Ermittelt die einzelnen Signatures und Serien in der Produktdatenbank
        If _dicELNOLORSignature Is Nothing Then
            _dicELNOLORSignature = New Dictionary(Of String, String)()
        End If


        Dim SignaturSet As Core.Model.IOC.ISignatureSet

        ' The series query and the price request run only while no signatures are known.
        ' _dicELNOLORSignature is not marked DataMember, so after DataContract deserialization it
        ' starts empty and the lookup runs again.
        If _dicELNOLORSignature.Count = 0 Then

            ' Selects the series whose ProductType equals the wizard name; the next step sorts
            ' them by SerieText, which fixes the order in which keys are claimed below.
            Dim oWCD As IWhereCondition = New AndCondition(New IWhereCondition() {New EqualCondition(SerieLegacy.Column.ProductType, _WizardName)})

            Dim OrderCodeSeries = DirectCast(ServiceLocator.Current.GetInstance(Of ISerieRepository), IRepository(Of SerieLegacy)).Where(oWCD)
            Dim listProduct = OrderCodeSeries.OrderBy(Function(p) p.SerieText).ToList()

            For Each scboxserie As SerieLegacy In listProduct
                ' Series whose text starts with "<" are skipped and contribute no signatures.
                If (scboxserie.SerieText.ToString.StartsWith("<") = False) Then

                    ' The signatures come from option 0 of part 0 of each series' order code.
                    SignaturSet = IOC_S.GetOrdercode(CStr(scboxserie.SerieText), True).GetPart(0).GetOption(0).GetSignatures()

                    For Each sigelement In SignaturSet
                        ' A key found in several series keeps the first series in sorted order,
                        ' and later duplicates are ignored, so the map never holds a key twice.
                        If (_dicELNOLORSignature.ContainsKey(sigelement.SignaturKey.ToString) = False) Then
                            _dicELNOLORSignature.Add(sigelement.SignaturKey.ToString, scboxserie.SerieText)
                        End If
                    Next
                End If
            Next


            ELNOLORDictionary = _dicELNOLORSignature

            If _ProductPriceDictionary Is Nothing Then
                _ProductPriceDictionary = New Dictionary(Of String, Double)()
            End If

            'Hier beginnt die Preismanipulation
            Dim OC_P As New List(Of IOrderCode)
            Dim OC_BO As IOrderCode = Nothing

            ' Builds one order code per signature: the series' order code with option 01 of part
            ' 01 set to the key. The list is then handed to GetPrices.
            For Each item As KeyValuePair(Of String, String) In _dicELNOLORSignature
                OC_BO = IOC_S.GetOrdercode(item.Value, True)
                OC_BO.GetPart("01").GetOption("01").SetCurrent(item.Key)
                If OC_P.Contains(OC_BO) = False Then
                    OC_P.Add(OC_BO)
                End If
            Next

            ' The request runs asynchronously: prices arrive later through PricesChanged, or
            ' ResetPrices fills in zeros on cancellation or error.
            GetPrices(OC_P)

        End If


    End Sub

#End Region

#Region "Price"
    Private WithEvents _PriceService As IPriceService
    ''' <summary>
    ''' Id of the latest price request. Both event handlers compare it case-insensitively and return
    ''' for any other id, so callbacks from an earlier request are dropped once a new one has
    ''' started.
    ''' </summary>
    Dim _PriceTaskId As String

    ''' <summary>
    ''' Creates a new task id, resolves the price service the first time it is needed, wraps each
    ''' order code in an OrdercodeAdapter, and passes the list with the id to the service, returning
    ''' its Boolean answer.
    ''' </summary>
    Private Function GetPrices(ordercodes As List(Of IOrderCode)) As Boolean
        _PriceTaskId = Guid.NewGuid().ToString()
        If _PriceService Is Nothing Then
            _PriceService = ServiceLocator.Current.GetInstance(Of IPriceService)()
        End If

        Dim oCd = New List(Of IOrdercodeBase)(ordercodes.Select(Function(o) New OrdercodeAdapter(o)))
        Return _PriceService.GetPrices(oCd, _PriceTaskId)
    End Function

    ''' <summary>
    ''' Stores each price under its OrdercodeText, using PriceValueComplete without modification.
    ''' Dictionary.Add requires every key to be new: an OrdercodeText already in the dictionary
    ''' raises ArgumentException. The property is reassigned with the same instance.
    ''' </summary>
    Private Sub ApplyPrices(prices As List(Of IPrice))
        For Each price In prices
            _ProductPriceDictionary.Add(price.OrdercodeText, price.PriceValueComplete(PriceModification.None))
        Next
        ProductPriceDictionary = _ProductPriceDictionary
    End Sub

    ''' <summary>
    ''' After a cancelled or failed request, gives each series text in the signature map a price of
    ''' 0 unless that key already has a price. Series shared by several signatures are added once
    ''' because of the ContainsKey check.
    ''' </summary>
    Private Sub ResetPrices()

        For Each kvp In ELNOLORDictionary
            If _ProductPriceDictionary.ContainsKey(kvp.Value) = False Then
                _ProductPriceDictionary.Add(kvp.Value, 0)
            End If
        Next
        ProductPriceDictionary = _ProductPriceDictionary
    End Sub

    ''' <summary>
    ''' Converts the delivered dictionary's values to a list and applies them, but only for the
    ''' current task id.
    ''' </summary>
    Private Sub PriceService_PricesChanged(prices As System.Collections.Generic.IDictionary(Of PriceKey, IPrice), taskId As String) Handles _PriceService.PricesChanged
        If String.Compare(taskId, _PriceTaskId, StringComparison.InvariantCultureIgnoreCase) <> 0 Then Return
        Dim l As List(Of IPrice) = prices.Values.ToList()
        Me.ApplyPrices(l)
    End Sub

    ''' <summary>
    ''' Only the Canceled and Error states lead to ResetPrices; any other state is ignored.
    ''' </summary>
    Private Sub PriceService_StateChanged(message As String, state As IPriceService.PriceState, taskId As String) Handles _PriceService.StateChanged
        If String.Compare(taskId, _PriceTaskId, StringComparison.InvariantCultureIgnoreCase) <> 0 Then Return

        If state = IPriceService.PriceState.Canceled OrElse state = IPriceService.PriceState.Error Then
            ResetPrices()
        End If
    End Sub

#End Region


    ''Overrides Since CYSADEX.Core 4.1

    Private Function Translate(_s As String) As String

        ' Resolves the translation service on every call and returns its text for the given key.
        Dim translater As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Return translater.Translate(_s)

    End Function


    ''' <summary>
    ''' Looks up this wizard's own project item through Id rather than the item argument, removes
    ''' its children and rebuilds them for the selected system. With system none, nothing is deleted
    ''' or created, and warnings are skipped as well.
    ''' </summary>
    Public Overrides Sub CreateOrUpdateProductSubItems(ByVal item As AbstractItem)

        If (SelectedELNOLORSystem = eSelectedELNOLORSystem.none) Then
            Exit Sub
        End If

        Dim projectService As IProjectService = ServiceLocator.Current.GetInstance(Of IProjectService)()
        Dim dataService As IDataService = ServiceLocator.Current.GetInstance(Of IDataService)()
        Dim ordercodeService As IOCService = OCService.GetInstance

        Dim itemClass As AbstractItem = projectService.GetItemById(Id)

        ' Every existing child is deleted first, so each call replaces the previous result instead
        ' of adding to it.
        For Each item In itemClass.Items
            projectService.DeleteItem(item.Id)
        Next

        ' For classic, groups are created in this order: field modules, standard boxes, special
        ' boxes, cables and accessories, then services. The other systems create only their own
        ' subset, and every system gets the warnings group afterwards.
        Select Case SelectedELNOLORSystem
            Case eSelectedELNOLORSystem.classic

                'Brandschutzklappen
                CreateFeldModules(projectService, dataService, ordercodeService)
                'Standardschaltkästen
                CreateNamedControlBoxes(projectService, dataService, ordercodeService)
                'Spezialschaltkästen
                CreateSpecialControlBoxes(projectService, dataService, ordercodeService)

                'Neue Gruppe : Leitungen und Zubehör
                CreateCabelAndAccessories(Me.Id, projectService, dataService, ordercodeService)
                'ELNOLOR Dienstleistungen
                CreateServices(projectService, dataService, ordercodeService)


            ' The xcube build has no standard or special box groups and no service lines; its
            ' cable group always exists and uses a computed cable length.
            Case eSelectedELNOLORSystem.xcube
                CreateXCubeFeldModules(projectService, dataService, ordercodeService)
                CreateXCubeCabelAndAccessories(Me.Id, projectService, dataService, ordercodeService)


            Case eSelectedELNOLORSystem.easycontrol

                CreateEasyFeldModules(projectService, dataService, ordercodeService)
                CreateELNOLOREeasyControl(projectService, dataService, ordercodeService)

        End Select
        'ELNOLOR Hinweise
        CreateWarnings(projectService, dataService, ordercodeService)

    End Sub


    ''' <summary>
    ''' Creates the field-module group with a damper subgroup holding AS-EP, AS-EM and AS-EM/C
    ''' lines, then a smoke-evacuation subgroup under it. All lines share one ELNOLOR-AS-MOD
    ''' template, cloned per line by the add helpers.
    ''' </summary>
    Private Sub CreateFeldModules(ByVal projectService As CYSADEX.Core.Services.IProjectService, ByVal dataService As CYSADEX.Core.Services.UI.IDataService, ByVal ordercodeService As CYSADEX.Core.Service.IOCService)

        Dim clAS As ClassificationItem = Nothing
        Dim clBSK As ClassificationItem = Nothing
        Dim clRS As ClassificationItem = Nothing

        Dim ocMOD As CYSADEX.Core.Model.IOC.IOrderCode = Nothing

        'Create Field Modules(Projektebene)
        If ((CountASEPModulesFD > 0) OrElse (CountASEMModules > 0) OrElse (CountASEMCModules > 0)) Then 'Update
            clAS = projectService.CreateClassificationItem(Id, Translate("ELNOLORProjectClassificationItemFieldModlues"))
            'Create AS-Module
            clBSK = projectService.CreateClassificationItem(clAS.Id, Translate("ELNOLORProjectClassificationItemFireProtectionFlaps"))
            ocMOD = ordercodeService.GetOrdercode("ELNOLOR-AS-MOD", True)

            'Add AS-EP
            If (CountASEPModulesFD > 0) Then 'Update
                ' AS-EP is ordered by module count, not link count: 5 one-switch and 3 two-switch
                ' links with no extras give 5 modules, as traced in CountASEPModulesFD.
                AddFentarioNetSubItem(projectService, dataService, ocMOD, "AS-EP", clBSK.Id, CountASEPModulesFD)
            End If

            'Add AS-EM 
            If (CountASEMModules > 0) Then  'Update
                If (WithSpringReturnAttenuator > 0) Then
                    ' Each damper kind gets its own AS-EM line, told apart by its parent order
                    ' code. The line title becomes, for example, "AS-EM (ZA07)" for spring-return
                    ' dampers.
                    AddFentarioNetSubItemWithParentOrderCode(projectService, dataService, ocMOD, "AS-EM", clBSK.Id, WithSpringReturnAttenuator, "ZA07")
                End If
                If (AirTransferApplication > 0) Then
                    AddFentarioNetSubItemWithParentOrderCode(projectService, dataService, ocMOD, "AS-EM", clBSK.Id, AirTransferApplication, "ZA12")
                End If
                If (LeafDampers > 0) Then
                    AddFentarioNetSubItemWithParentOrderCode(projectService, dataService, ocMOD, "AS-EM", clBSK.Id, LeafDampers, "ZA08")
                End If
            End If

            'Add AS-EM/C
            If CountASEMCModules > 0 Then
                ' The quantity includes the 24 VDC smoke detectors, because CountASEMCModules adds
                ' them to the damper count.
                AddFentarioNetSubItem(projectService, dataService, ocMOD, "AS-EM/C", clBSK.Id, CountASEMCModules)
            End If
        End If

        'Create Smoke Evacuation Devices
        If (CountASEMModulesSD > 0) Then
            ' clAS exists here: CountASEMModulesSD > 0 means SmokeDetectors > 0, which makes
            ' CountASEMModules positive and runs the block that creates clAS and sets ocMOD.
            clRS = projectService.CreateClassificationItem(clAS.Id, Translate("ELNOLORProjectClassificationItemSmokeEvacuationDevice"))
            If SmokeDetectors > 0 Then
                AddFentarioNetSubItemWithParentOrderCode(projectService, dataService, ocMOD, "AS-EM", clRS.Id, SmokeDetectors, "ZA11")
            End If


        End If
    End Sub

    ''' <summary>
    ''' Builds the standard group from _MainComponents in three parts: control boxes (with an in-box
    ''' repeater first), loose components and control panels. Each part gets its own subgroup with
    ''' numbered children. The standard group is created once by whichever part first needs it.
    ''' </summary>
    Private Sub CreateNamedControlBoxes(ByVal projectService As CYSADEX.Core.Services.IProjectService, ByVal dataService As CYSADEX.Core.Services.UI.IDataService, ByVal ordercodeService As CYSADEX.Core.Service.IOCService)

        Dim ocSVD As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        ocSVD = ordercodeService.GetOrdercode("ELNOLOR-SVD", True)

        Dim ocSV As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        ocSV = ordercodeService.GetOrdercode("ELNOLOR-SV", True)

        Dim ocC As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        ocC = ordercodeService.GetOrdercode("ELNOLOR-C-R", True)

        Dim ocPS As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        ocPS = ordercodeService.GetOrdercode("ELNOLOR-PS", True)

        Dim ocSPS As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        ocSPS = ordercodeService.GetOrdercode("ELNOLOR-SPS", True)

        Dim ocMD As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        ocMD = ordercodeService.GetOrdercode("TP-M-D", True)


        Dim ocST As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        ocST = ordercodeService.GetOrdercode("ELNOLOR-AS-INST", True)

        Dim ocMOD As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        ocMOD = ordercodeService.GetOrdercode("ELNOLOR-AS-MOD", True)

        'Brandschalt/Schaltschränke
        Dim clSTDSK As ClassificationItem = Nothing
        Dim clSVK As ClassificationItem = Nothing
        Dim clSUB As ClassificationItem = Nothing

        'Daten aus Schaltschränken in die Produktstruktur übernehmen
        Dim listSDK As List(Of ControlBoxData) = _MainComponents.OfType(Of ControlBoxData).ToList
        Dim listSDKolDP As IEnumerable(Of ControlBoxData) = From scb In listSDK Select scb
        Dim listLoosecomp As IEnumerable(Of LooseComponentData)
        Dim listPanel As IEnumerable(Of ControlPanelData)

        ' The box part runs when there are control boxes, or when repeaters are placed in a
        ' control box. In the second case the repeater becomes child "1. Repeater" even with no
        ' boxes at all.
        If ((listSDKolDP.Count > 0) Or ((CountRepeater > 0) And (InControlBox = True))) Then

            clSTDSK = projectService.CreateClassificationItem(Id, Translate("ELNOLORProjectClassificationItemStandardControlUnitsAndComponents"))
            clSVK = projectService.CreateClassificationItem(clSTDSK.Id, Translate("ELNOLORProjectClassificationItemStandardControlBoxes"))
            ' One counter numbers both the repeater and the boxes, so with an in-box repeater the
            ' first box is "2. ..." instead of "1. ...".
            Dim icount As Integer = 1

            'Just one Repeater at all, so count = 1
            If ((CountRepeater > 0) And (InControlBox = True)) Then
                'Repeater in Schaltkasten
                clSUB = projectService.CreateClassificationItem(clSVK.Id, icount.ToString + ". Repeater")

                ' The repeater code follows the power supply choice; with any other supply value
                ' the repeater subgroup stays without a product line.
                Select Case _SelectedASIPower
                    Case "ELNOLOR-A1256"
                        AddFentarioNetSubItem(projectService, dataService, ocSV, "ELNOLOR-SVR01", clSUB.Id, CountRepeater)
                    Case "ELNOLOR-A1258"
                        AddFentarioNetSubItem(projectService, dataService, ocSV, "ELNOLOR-SVR02", clSUB.Id, CountRepeater)
                End Select

                icount = icount + 1
            End If
            Dim ordercode As String = ""
            Dim oc As String = ""
            Dim price As Double = 0.0

            For Each cbox As ControlBoxData In listSDKolDP

                price = 0
                ' Each box gets a numbered subgroup named after ControlBoxName, even when its
                ' order code produces no line.
                clSUB = projectService.CreateClassificationItem(clSVK.Id, icount.ToString + ". " + cbox.ControlBoxName)
                'SchaltsPanel
                ordercode = cbox.Quantity.ToString + " x "
                oc = cbox.ControlBox.ToString.Replace(ordercode, "")
                If (_ProductPriceDictionary.ContainsKey(oc) = True) Then
                    price = price + _ProductPriceDictionary(oc)
                End If
                'ASiNetzteil
                ordercode = (cbox.Quantity * cbox.ControllerNumber).ToString + " x "
                oc = cbox.ASiNetzteil.ToString.Replace(ordercode, "")
                If (_ProductPriceDictionary.ContainsKey(oc) = True) Then
                    price = price - _ProductPriceDictionary(oc)
                End If
                'Controller
                ordercode = cbox.Quantity.ToString + " x "
                oc = cbox.Controller.ToString.Replace(ordercode, "")
                If (_ProductPriceDictionary.ContainsKey(oc) = True) Then
                    price = price - _ProductPriceDictionary(oc)
                End If
                'Switchingpower
                ordercode = cbox.Quantity.ToString + " x "
                oc = cbox.SwitchingPowerSupply.ToString.Replace(ordercode, "")
                If (_ProductPriceDictionary.ContainsKey(oc) = True) Then
                    price = price - _ProductPriceDictionary(oc)
                End If
                'Relaymodule
                ordercode = cbox.CountRelay.ToString + " x "
                oc = cbox.Relaymodule.ToString.Replace(ordercode, "")
                If (_ProductPriceDictionary.ContainsKey(oc) = True) Then
                    price = price - _ProductPriceDictionary(oc)
                End If
                'Profibusstecker
                ordercode = cbox.Quantity.ToString + " x "
                oc = cbox.ProfibusStecker.ToString.Replace(ordercode, "")
                If (_ProductPriceDictionary.ContainsKey(oc) = True) Then
                    price = price - _ProductPriceDictionary(oc)
                End If

                'Ordercode
                ordercode = cbox.Quantity.ToString + " x "
                ' The box text carries a "quantity x " prefix that is stripped to get the plain
                ' code: with Quantity 2, "2 x CODE" becomes "CODE". The line quantity comes from
                ' Quantity, not from the text.
                oc = cbox.ControlBox.ToString.Replace(ordercode, "")

                ' Only codes starting with ELNOLOR-SVD or ELNOLOR-SVC produce a line; any other code
                ' leaves just the numbered subgroup.
                If (oc <> "") Then
                    If (oc.StartsWith("ELNOLOR-SVD")) Then
                        AddFentarioNetSubItem(projectService, dataService, ocSVD, oc, clSUB.Id, cbox.Quantity)
                    End If

                    If (oc.StartsWith("ELNOLOR-SVC")) Then
                        AddFentarioNetSubItem(projectService, dataService, ocSV, oc, clSUB.Id, cbox.Quantity)
                    End If
                End If

                icount = icount + 1
            Next

        End If

        'Daten aus Loosecomponents verwenden
        Dim listLOS As List(Of LooseComponentData) = _MainComponents.OfType(Of LooseComponentData).ToList
        listLoosecomp = From scb In listLOS Select scb
        If ((listLoosecomp.Count > 0) Or ((CountRepeater > 0) And (InControlBox = False))) Then

            If (clSTDSK Is Nothing = True) Then
                clSTDSK = projectService.CreateClassificationItem(Id, Translate("ELNOLORProjectClassificationItemStandardControlUnitsAndComponents"))
            End If


            ' clSVK is reused as the Components subgroup; the box subgroup created earlier keeps
            ' its children.
            clSVK = projectService.CreateClassificationItem(clSTDSK.Id, Translate("ELNOLORProjectClassificationItemComponents"))
            Dim icount As Integer = 1
            For Each cbox As LooseComponentData In listLoosecomp
                clSUB = projectService.CreateClassificationItem(clSVK.Id, icount.ToString + ". " + cbox.ControlBoxName)
                Dim ordercode As String = ""
                Dim oc As String = ""

                'ASiNetzteil
                ordercode = (cbox.Quantity * cbox.ControllerNumber).ToString + " x "
                oc = cbox.ASiNetzteil.ToString.Replace(ordercode, "")
                If (oc <> "") Then
                    AddFentarioNetSubItem(projectService, dataService, ocPS, oc, clSUB.Id, cbox.Quantity * cbox.ControllerNumber)
                End If

                'Controller
                ordercode = cbox.Quantity.ToString + " x "
                oc = cbox.Controller.ToString.Replace(ordercode, "").Trim
                ' Controllers whose code starts with "TP" are ordered from the TP-M-D series; all
                ' others come from ELNOLOR-C-R.
                If (oc.ToString.StartsWith("TP")) Then
                    If (oc <> "") Then
                        AddFentarioNetSubItem(projectService, dataService, ocMD, oc, clSUB.Id, cbox.Quantity)
                    End If
                Else
                    If (oc <> "") Then
                        AddFentarioNetSubItem(projectService, dataService, ocC, oc, clSUB.Id, cbox.Quantity)
                    End If
                End If

                'Switchingpower
                oc = cbox.SwitchingPowerSupply.ToString.Replace(ordercode, "")
                If (oc <> "") Then
                    AddFentarioNetSubItem(projectService, dataService, ocSPS, oc, clSUB.Id, cbox.Quantity)
                End If

                'Relaymodule
                oc = cbox.Relaymodule.ToString.Replace(ordercode, "")
                If (oc <> "") Then
                    AddFentarioNetSubItem(projectService, dataService, ocMOD, oc, clSUB.Id, cbox.Quantity)
                End If

                'Profibusstecker
                ordercode = cbox.Quantity.ToString + " x "
                oc = cbox.ProfibusStecker.ToString.Replace(ordercode, "")
                If (oc <> "") Then
                    AddFentarioNetSubItem(projectService, dataService, ocST, oc, clSUB.Id, cbox.Quantity)
                End If

                icount = icount + 1


            Next
        End If

        'Daten aus ControlPanel verwenden
        Dim listPnl As List(Of ControlPanelData) = _MainComponents.OfType(Of ControlPanelData).ToList
        listPanel = From scb In listPnl Select scb
        ' Each panel becomes its own numbered subgroup under the displays-and-controllers
        ' subgroup, again creating the standard group if the earlier parts did not.
        If (listPanel.Count > 0) Then


            If (clSTDSK Is Nothing = True) Then
                clSTDSK = projectService.CreateClassificationItem(Id, Translate("ELNOLORProjectClassificationItemStandardControlUnitsAndComponents"))
            End If

            clSVK = projectService.CreateClassificationItem(clSTDSK.Id, Translate("ELNOLORProjectClassificationItemDisplaysAndControllers"))
            Dim icount As Integer = 1
            For Each fentarioElem As ControlPanelData In listPanel

                clSUB = projectService.CreateClassificationItem(clSVK.Id, icount.ToString + ". " + fentarioElem.ControlBoxName)

                Dim ordercode As String = ""
                Dim oc As String = ""

                ordercode = fentarioElem.Quantity.ToString + " x "
                ' The panel's CurrentOrdercode is stripped of its quantity prefix in the same way
                ' as the box codes.
                oc = fentarioElem.CurrentOrdercode.ToString.Replace(ordercode, "")
                ' A panel with a ELNOLOR-SVD code is a single line. Any other panel gets a TP-M-D
                ' display line plus a switching power line with the same quantity.
                If (oc.StartsWith("ELNOLOR-SVD")) Then
                    AddFentarioNetSubItem(projectService, dataService, ocSVD, oc, clSUB.Id, fentarioElem.Quantity)
                Else
                    AddFentarioNetSubItem(projectService, dataService, ocMD, oc, clSUB.Id, fentarioElem.Quantity)
                    AddFentarioNetSubItem(projectService, dataService, ocSPS, fentarioElem.SwitchingPowerOC, clSUB.Id, fentarioElem.Quantity)
                End If

                icount = icount + 1
            Next
        End If


    End Sub

    ''' <summary>
    ''' Creates one numbered subgroup per non-empty special box and adds a line for each item,
    ''' picking the series template by item type. Special-box entries that stand for the cabinet
    ''' itself become free lines with their own text and price.
    ''' </summary>
    Private Sub CreateSpecialControlBoxes(ByVal projectService As CYSADEX.Core.Services.IProjectService, ByVal dataService As CYSADEX.Core.Services.UI.IDataService, ByVal ordercodeService As CYSADEX.Core.Service.IOCService)

        If (SpecialControlBoxes.Count = 0) Then
            Exit Sub
        End If

        Dim ocSVD As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        ' Here ocSVD holds the ELNOLOR-C-R series, which is used for controllers and repeaters in
        ' special boxes.
        ocSVD = ordercodeService.GetOrdercode("ELNOLOR-C-R", True)

        Dim ocPS As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        ocPS = ordercodeService.GetOrdercode("ELNOLOR-PS", True)

        Dim ocSPS As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        ocSPS = ordercodeService.GetOrdercode("ELNOLOR-SPS", True)

        Dim ocMD As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        ocMD = ordercodeService.GetOrdercode("TP-M-D", True)


        Dim ocST As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        ocST = ordercodeService.GetOrdercode("ELNOLOR-AS-INST", True)

        Dim ocMOD As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        ocMOD = ordercodeService.GetOrdercode("ELNOLOR-AS-MOD", True)

        'Brandschalt/Schaltschränke
        Dim clSPSK As ClassificationItem = Nothing
        Dim clSUB As ClassificationItem = Nothing

        clSPSK = projectService.CreateClassificationItem(Id, Translate("ELNOLORProjectClassificationItemSpecialSwitchboards"))

        Dim icount As Integer = 1
        Dim BoxName As String = ""

        'Lade Serviceprices aus einem vordefinierten XML-File
        If (Me.ELNOLORServicePrices Is Nothing) Then
            ' Loaded once and cached in the field, so later rebuilds reuse the same list.
            Me.ELNOLORServicePrices = GetELNOLORAdditionalPrices()
        End If

        Dim specialcabinetprice As Double = 0
        Dim specialcabinetdescription As String = ""

        For Each scb As SpecialControlBox(Of SpecialControlBoxItem) In SpecialControlBoxes

            specialcabinetdescription = ""
            'Es erscheint entweder die Bezeichnung oder ein Platzhalter mit Nummer
            If (scb.SpecialControlBoxName = "") Then
                ' Unnamed boxes get a placeholder with the number repeated, for example "3.
                ' Sonderschaltschrank 3".
                BoxName = String.Format("{0}. Sonderschaltschrank {1}", icount.ToString, icount.ToString)
            Else
                BoxName = String.Format("{0}. {1}", icount.ToString, scb.SpecialControlBoxName.ToString)
            End If

            ' Empty boxes are skipped without advancing icount, so the subgroups stay numbered 1,
            ' 2, 3 with no gaps.
            If (scb.Count <> 0) Then

                clSUB = projectService.CreateClassificationItem(clSPSK.Id, BoxName)
                ' Items are handled in ItemType order, not insertion order; this decides which
                ' lines come first under the box.
                For Each cbItem As SpecialControlBoxItem In (From si As SpecialControlBoxItem In scb.Items Order By si.ItemType)

                    Select Case cbItem.ItemType
                        Case SpecialControlBoxItem.eItemType.powersupply
                            AddFentarioNetSubItem(projectService, dataService, ocPS, cbItem.OrderCode, clSUB.Id, cbItem.Quantity)
                        Case SpecialControlBoxItem.eItemType.sgcontroller
                            AddFentarioNetSubItem(projectService, dataService, ocSVD, cbItem.OrderCode.Trim(), clSUB.Id, cbItem.Quantity)
                        Case SpecialControlBoxItem.eItemType.dbcontroller
                            AddFentarioNetSubItem(projectService, dataService, ocSVD, cbItem.OrderCode.Trim(), clSUB.Id, cbItem.Quantity)
                        Case SpecialControlBoxItem.eItemType.switch
                            AddFentarioNetSubItem(projectService, dataService, ocSPS, cbItem.OrderCode, clSUB.Id, cbItem.Quantity)
                        Case SpecialControlBoxItem.eItemType.display
                            AddFentarioNetSubItem(projectService, dataService, ocMD, cbItem.OrderCode, clSUB.Id, cbItem.Quantity)
                        Case SpecialControlBoxItem.eItemType.repeater
                            AddFentarioNetSubItem(projectService, dataService, ocSVD, cbItem.OrderCode.Trim(), clSUB.Id, cbItem.Quantity)
                        Case SpecialControlBoxItem.eItemType.relay
                            AddFentarioNetSubItem(projectService, dataService, ocMOD, cbItem.OrderCode, clSUB.Id, cbItem.Quantity)
                        Case SpecialControlBoxItem.eItemType.cable
                            AddFentarioNetSubItem(projectService, dataService, ocST, cbItem.OrderCode, clSUB.Id, cbItem.Quantity)
                        Case SpecialControlBoxItem.eItemType.specialcontrolbox

                            ' Keeps the description for an emptyspecialcontrolbox item handled
                            ' later in the same box. The description is reset to "" at the start
                            ' of each box.
                            specialcabinetdescription = cbItem.Description
                            specialcabinetprice = cbItem.LineAmount
                            AddFentarioNetSubItemSpecialBoxes(projectService, dataService, clSUB.Id, New ELNOLORService() With _
                                                          {.KnoteText = String.Format("{0} ({1})", cbItem.OrderCode, specialcabinetdescription),
                                                          .Ordercode = String.Format("{0}", cbItem.OrderCode),
                                                          .Price = specialcabinetprice,
                                                          .PriceGroupName = String.Format(Translate("ELNOLORSpecialControlBoxPriceListGroup")),
                                                          .Quantity = 1,
                                                          .Factor = 1,
                                                          .Description = cbItem.Description}, 1)

                        Case SpecialControlBoxItem.eItemType.emptyspecialcontrolbox
                            ' The empty variant always costs 0. Its text reuses the description of
                            ' a specialcontrolbox item already handled in this box, or "" if none
                            ' came before it in ItemType order.
                            AddFentarioNetSubItemSpecialBoxes(projectService, dataService, clSUB.Id, New ELNOLORService() With _
                                                          {.KnoteText = String.Format("{0} ({1})", cbItem.OrderCode, specialcabinetdescription),
                                                          .Ordercode = String.Format("{0}", cbItem.OrderCode),
                                                          .Price = 0,
                                                          .PriceGroupName = String.Format(Translate("ELNOLORSpecialControlBoxPriceListGroup")),
                                                          .Quantity = 1,
                                                          .Factor = 1,
                                                          .Description = cbItem.Description}, 1)


                    End Select

                Next

                icount = icount + 1
            End If

        Next
    End Sub

    ''' <summary>
    ''' Builds the cables-and-accessories group for the classic system: outside repeaters with their
    ''' supplies, the cable length, distributors, light switches, sleeves, address devices and
    ''' optional remote software.
    ''' </summary>
    Private Sub CreateCabelAndAccessories(ByVal parentId As Guid, ByVal projectService As CYSADEX.Core.Services.IProjectService, ByVal dataService As CYSADEX.Core.Services.UI.IDataService, ByVal ordercodeService As CYSADEX.Core.Service.IOCService)

        'Leitungen und Zubehör

        Dim clLZ As ClassificationItem = Nothing

        Dim ocST As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        Dim ocMOD As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        Dim ocADR As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        Dim ocC_R As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        Dim ocPS As CYSADEX.Core.Model.IOC.IOrderCode = Nothing

        'AddOCs
        If (Me.MaxCableLength > 0) OrElse (Me.CableLength > 0) OrElse (Me.Distributors > 0) OrElse (Me.LightSwitches > 0) OrElse (Me.RecommendedDistributor > 0) OrElse (Me.AdapterEndSleeves > 0) OrElse (Me.AdapterShrinkSleeves > 0) OrElse (Me.AddressDevices > 0) OrElse (Me.TPRemoteSoftware = True) Then 'Zum Update
            ' The templates and clLZ exist only if this block ran. Every later branch implies its
            ' condition: the counts are listed directly, and CountRepeater > 0 makes
            ' MaxCableLength positive.
            clLZ = projectService.CreateClassificationItem(Me.Id, Translate("ELNOLORProjectClassificationItemCableAndAccessories"))

            ocST = ordercodeService.GetOrdercode("ELNOLOR-AS-INST", True)
            ocMOD = ordercodeService.GetOrdercode("ELNOLOR-AS-MOD", True)
            ocADR = ordercodeService.GetOrdercode("ELNOLOR-ADR", True)
            ocC_R = ordercodeService.GetOrdercode("ELNOLOR-C-R", True)
            ocPS = ordercodeService.GetOrdercode("ELNOLOR-PS", True)

        End If
        If ((Me.CountRepeater > 0) And (Me.InControlBox = False)) Then 'Update

            ' Outside a control box, a repeater is ordered as ELNOLOR-A3226 plus one supply per
            ' repeater. Supply codes other than the two listed add no supply line.
            AddFentarioNetSubItem(projectService, dataService, ocC_R, "ELNOLOR-A3226", clLZ.Id, CountRepeater)
            Select Case Me._SelectedASIPower
                Case "ELNOLOR-A1256"
                    AddFentarioNetSubItem(projectService, dataService, ocPS, "ELNOLOR-A1256", clLZ.Id, CountRepeater)
                Case "ELNOLOR-A1258"
                    AddFentarioNetSubItem(projectService, dataService, ocPS, "ELNOLOR-A1258", clLZ.Id, CountRepeater)
                Case Else
            End Select


        End If

        ' A user length replaces the computed one. MaxCableLength 600 with CableLength 0 orders
        ' 600, while CableLength 450 orders 450 whatever the maximum is.
        If ((Me.MaxCableLength > 0) And (Me.CableLength = 0)) Then
            AddFentarioNetSubItem(projectService, dataService, ocST, "ELNOLOR-A4000", clLZ.Id, MaxCableLength)
        Else
            If (Me.CableLength > 0) Then
                AddFentarioNetSubItem(projectService, dataService, ocST, "ELNOLOR-A4000", clLZ.Id, CableLength)
            End If


        End If

        ' Only the user's Distributors value is ordered; RecommendedDistributor affects only
        ' whether the group is created.
        If (Me.Distributors > 0) Then

            AddFentarioNetSubItem(projectService, dataService, ocST, "ELNOLOR-70581", clLZ.Id, Distributors)
        End If

        If (Me.LightSwitches > 0) Then

            AddFentarioNetSubItem(projectService, dataService, ocMOD, "ELNOLOR-Z0047", clLZ.Id, LightSwitches)
        End If

        If (Me.AdapterEndSleeves > 0) Then

            AddFentarioNetSubItem(projectService, dataService, ocST, "ELNOLOR-70413", clLZ.Id, AdapterEndSleeves)
        End If

        If (Me.AdapterShrinkSleeves > 0) Then
            AddFentarioNetSubItem(projectService, dataService, ocST, "ELNOLOR-70113", clLZ.Id, AdapterShrinkSleeves)
        End If

        If (Me.AddressDevices > 0) Then

            AddFentarioNetSubItem(projectService, dataService, ocADR, "ELNOLOR-Z0045", clLZ.Id, AddressDevices)
        End If

        If (Me.TPRemoteSoftware = True) Then

            ' The remote software is a free line with a fixed price of 280, quantity 1 and factor
            ' 1, independent of CountTPRemoteSoftware.
            AddFentarioNetSubItemSpecialBoxes(projectService, dataService, clLZ.Id, New ELNOLORService() With _
                                                          {.Ordercode = String.Format("{0}", "TP-Software"),
                                                          .Description = String.Format(Translate("_Orderdetails_PC-Remotesoftware")),
                                                          .Price = 280,
                                                          .PriceGroupName = String.Format(Translate("ELNOLORRemoteSoftwarePriceListGroup")),
                                                          .Quantity = 1,
                                                          .Factor = 1}, 1)
        End If


    End Sub

    ''' <summary>
    ''' Xcube variant of the field modules. There is no separate AS-EP line: its module count is
    ''' merged into AS-EM/C, and the damper AS-EM line has no parent codes.
    ''' </summary>
    Private Sub CreateXCubeFeldModules(ByVal projectService As CYSADEX.Core.Services.IProjectService, ByVal dataService As CYSADEX.Core.Services.UI.IDataService, ByVal ordercodeService As CYSADEX.Core.Service.IOCService)

        Dim clAS As ClassificationItem = Nothing
        Dim clBSK As ClassificationItem = Nothing
        Dim clRS As ClassificationItem = Nothing

        Dim ocMOD As CYSADEX.Core.Model.IOC.IOrderCode = Nothing

        'Create Field Modules(Projektebene)
        If ((CountASEPModulesFD > 0) OrElse (CountASEMModules > 0) OrElse (CountASEMCModules > 0)) Then
            clAS = projectService.CreateClassificationItem(Id, Translate("ELNOLORProjectClassificationItemFieldModlues"))
            'Create AS-Module
            clBSK = projectService.CreateClassificationItem(clAS.Id, Translate("ELNOLORProjectClassificationItemFireProtectionFlaps"))
            ocMOD = ordercodeService.GetOrdercode("ELNOLOR-AS-MOD", True)

            'Add AS-EM
            If (CountASEMModulesFD > 0) Then
                ' The damper AS-EM line uses CountASEMModulesFD, which leaves out smoke detectors;
                ' they get their own line below.
                AddFentarioNetSubItem(projectService, dataService, ocMOD, "AS-EM", clBSK.Id, CountASEMModulesFD)

            End If

            'Add AS-EM/C
            If (CountASEMCModules + CountASEPModulesFD) > 0 Then
                ' AS-EP modules are ordered as AS-EM/C here. For example, CountASEMCModules 3 and
                ' CountASEPModulesFD 2 give one AS-EM/C line of 5.
                AddFentarioNetSubItem(projectService, dataService, ocMOD, "AS-EM/C", clBSK.Id, CountASEMCModules + CountASEPModulesFD)
            End If
        End If

        'Create Smoke Evacuation Devices
        If (CountASEMModulesSD > 0) Then
            ' As in the classic build, clAS and ocMOD exist here because positive smoke detectors
            ' make CountASEMModules positive.
            clRS = projectService.CreateClassificationItem(clAS.Id, Translate("ELNOLORProjectClassificationItemSmokeEvacuationDevice"))

            AddFentarioNetSubItem(projectService, dataService, ocMOD, "AS-EM", clRS.Id, CountASEMModulesSD)
        End If

    End Sub

    ''' <summary>
    ''' Xcube cable group. It is always created, and its cable length ignores CableLength and
    ''' special-box repeaters. It has no light switch or remote software lines, and it places in-box
    ''' repeaters here rather than under a box group.
    ''' </summary>
    Private Sub CreateXCubeCabelAndAccessories(ByVal parentId As Guid, ByVal projectService As CYSADEX.Core.Services.IProjectService, ByVal dataService As CYSADEX.Core.Services.UI.IDataService, ByVal ordercodeService As CYSADEX.Core.Service.IOCService)

        'Leitungen und Zubehör
        Dim clLZ As ClassificationItem = Nothing

        Dim ocST As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        Dim ocMOD As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        Dim ocADR As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        Dim ocC_R As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        Dim ocSV As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        Dim ocPS As CYSADEX.Core.Model.IOC.IOrderCode = Nothing

        ' Allows 100 per controller and repeater, plus 100. Example: 2 single units, 1 double unit
        ' (counted as 2) and 1 repeater give (2 + 2 + 1) × 100 + 100 = 600.
        Dim calculatedCableLength = (CountSelectedSingleController + CountSelectedDoubleController + CountRepeater) * 100 + 100

        'AddOCs

        clLZ = projectService.CreateClassificationItem(Me.Id, Translate("ELNOLORProjectClassificationItemCableAndAccessories"))

        ocST = ordercodeService.GetOrdercode("ELNOLOR-AS-INST", True)
        ocMOD = ordercodeService.GetOrdercode("ELNOLOR-AS-MOD", True)
        ocADR = ordercodeService.GetOrdercode("ELNOLOR-ADR", True)
        ocC_R = ordercodeService.GetOrdercode("ELNOLOR-C-R", True)
        ocSV = ordercodeService.GetOrdercode("ELNOLOR-SV", True)
        ocPS = ordercodeService.GetOrdercode("ELNOLOR-PS", True)

        If ((Me.CountRepeater > 0) And (Me.InControlBox = False)) Then

            AddFentarioNetSubItem(projectService, dataService, ocC_R, "ELNOLOR-A3226", clLZ.Id, CountRepeater)
            Select Case Me._SelectedASIPower
                Case "ELNOLOR-A1256"
                    AddFentarioNetSubItem(projectService, dataService, ocPS, "ELNOLOR-A1256", clLZ.Id, CountRepeater)
                Case "ELNOLOR-A1258"
                    AddFentarioNetSubItem(projectService, dataService, ocPS, "ELNOLOR-A1258", clLZ.Id, CountRepeater)
                Case Else
            End Select

        End If

        ' A repeater inside a control box is ordered from ELNOLOR-SV to match the supply: "ELNOLOR-A1256"
        ' gives ELNOLOR-SVR01 and "ELNOLOR-A1258" gives ELNOLOR-SVR02.
        If ((Me.CountRepeater > 0) And (Me.InControlBox = True)) Then

            Select Case Me._SelectedASIPower
                Case "ELNOLOR-A1256"

                    AddFentarioNetSubItem(projectService, dataService, ocSV, "ELNOLOR-SVR01", clLZ.Id, CountRepeater)
                Case "ELNOLOR-A1258"
                    AddFentarioNetSubItem(projectService, dataService, ocSV, "ELNOLOR-SVR02", clLZ.Id, CountRepeater)
                Case Else
            End Select

        End If

        ' With non-negative counts the length is at least 100, so the cable line is always
        ' created.
        If (calculatedCableLength > 0) Then
            AddFentarioNetSubItem(projectService, dataService, ocST, "ELNOLOR-A4000", clLZ.Id, calculatedCableLength)
        End If

        If (Me.Distributors > 0) Then

            AddFentarioNetSubItem(projectService, dataService, ocST, "ELNOLOR-70581", clLZ.Id, Distributors)
        End If

        If (Me.AdapterEndSleeves > 0) Then

            AddFentarioNetSubItem(projectService, dataService, ocST, "ELNOLOR-70413", clLZ.Id, AdapterEndSleeves)
        End If

        If (Me.AdapterShrinkSleeves > 0) Then
            AddFentarioNetSubItem(projectService, dataService, ocST, "ELNOLOR-70113", clLZ.Id, AdapterShrinkSleeves)
        End If

        If (Me.AddressDevices > 0) Then

            AddFentarioNetSubItem(projectService, dataService, ocADR, "ELNOLOR-Z0045", clLZ.Id, AddressDevices)
        End If
    End Sub

    ''' <summary>
    ''' The easycontrol field modules are built only from damper counts. Smoke detectors and the
    ''' AS-EP and AS-EM/C counts add no lines, and with CountASEMModulesFD at 0 no group is created.
    ''' </summary>
    Private Sub CreateEasyFeldModules(ByVal projectService As CYSADEX.Core.Services.IProjectService, ByVal dataService As CYSADEX.Core.Services.UI.IDataService, ByVal ordercodeService As CYSADEX.Core.Service.IOCService)

        Dim clAS As ClassificationItem = Nothing
        Dim clELNOLOR As ClassificationItem = Nothing

        Dim ocEC As CYSADEX.Core.Model.IOC.IOrderCode = Nothing

        'Create Field Modules(Projektebene)
        If (CountASEMModulesFD > 0) Then

            clAS = projectService.CreateClassificationItem(Id, Translate("ELNOLORProjectClassificationItemFieldModlues"))
            'Create AS-Module
            clELNOLOR = projectService.CreateClassificationItem(clAS.Id, Translate("ELNOLORProjectClassificationItemFireProtectionFlaps"))
            ocEC = ordercodeService.GetOrdercode("ELNOLOR-EC", True)

            'Add AS-EM 
            If (WithSpringReturnAttenuator > 0) Then
                ' Spring-return dampers carry parent ZA14 in their title. Air transfer and leaf
                ' dampers share one ELNOLOR-LINKBOX line without a parent code.
                AddFentarioNetSubItemWithParentOrderCode(projectService, dataService, ocEC, "ELNOLOR-LINKBOX", clELNOLOR.Id, WithSpringReturnAttenuator, "ZA14")
            End If

            If (AirTransferApplication + LeafDampers) > 0 Then
                ' Air transfer and leaf dampers are summed into one line: 2 + 3 gives a single
                ' ELNOLOR-LINKBOX line of 5.
                AddFentarioNetSubItem(projectService, dataService, ocEC, "ELNOLOR-LINKBOX", clELNOLOR.Id, AirTransferApplication + LeafDampers)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Splits the easycontrol entries by Type into three subgroups: boxes, loose components and
    ''' displays. Each entry becomes a numbered subgroup with one line. An empty list ends the
    ''' method before any group is created.
    ''' </summary>
    Private Sub CreateELNOLOREeasyControl(ByVal projectService As CYSADEX.Core.Services.IProjectService, ByVal dataService As CYSADEX.Core.Services.UI.IDataService, ByVal ordercodeService As CYSADEX.Core.Service.IOCService)

        If _ELNOLOREasyControlBoxes.Count = 0 Then
            Exit Sub
        End If

        'ELNOLOR easycontrol Ordercodes
        Dim clELNOLOR As ClassificationItem = Nothing
        Dim clTNCBOX As ClassificationItem = Nothing
        Dim clTNCSUB As ClassificationItem = Nothing
        Dim clSignOrdercode As String = ""
        Dim ocSub As CYSADEX.Core.Model.IOC.IOrderCode = Nothing

        clELNOLOR = projectService.CreateClassificationItem(Id, Translate("ELNOLORProjectClassificationItemEasycontrolUnitsAndComponents"))


        Dim icount As Integer = 1

        'Schaltkasten
        Dim colELNOLORBoxData As IEnumerable(Of ELNOLOREasyControlBox) = From x As ELNOLOREasyControlBox In _ELNOLOREasyControlBoxes Where x.Type = ELNOLOREasyControlBox.eType.box Select x
        If (colELNOLORBoxData.Count <> 0) Then
            clTNCBOX = projectService.CreateClassificationItem(clELNOLOR.Id, Translate("ELNOLORProjectClassificationItemStandardControlBoxes"))

            For Each easyCBox As ELNOLOREasyControlBox In colELNOLORBoxData

                clTNCSUB = projectService.CreateClassificationItem(clTNCBOX.Id, icount.ToString + ". " + easyCBox.DisplayName)
                ' A code found in the signature map becomes a configured line from its series. A
                ' missing code becomes a free, zero-priced line with the code as its text.
                If (ELNOLORDictionary.ContainsKey(easyCBox.OrderCode.ToString()) = True) Then
                    clSignOrdercode = ELNOLORDictionary(easyCBox.OrderCode.ToString())
                    ocSub = ordercodeService.GetOrdercode(clSignOrdercode, True)
                    AddFentarioNetSubItem(projectService, dataService, ocSub, easyCBox.OrderCode, clTNCSUB.Id, easyCBox.Quantity)
                Else
                    Dim ctb = New ELNOLORService() With _
                                                      {.KnoteText = easyCBox.OrderCode, .Ordercode = easyCBox.OrderCode, .Price = 0, .PriceGroupName = "", .Quantity = easyCBox.Quantity, .Factor = 1}
                    AddFentarioNetSubControlBoxItem(projectService, dataService, clTNCSUB.Id, ctb, ctb.Factor)
                End If


                icount = icount + 1

            Next

        End If

        ' Numbering restarts at 1 for each subgroup.
        icount = 1
        'Loose components
        Dim colELNOLORLooseData = From x As ELNOLOREasyControlBox In _ELNOLOREasyControlBoxes Where x.Type = ELNOLOREasyControlBox.eType.loose Select x
        If (colELNOLORLooseData.Count <> 0) Then
            clTNCBOX = projectService.CreateClassificationItem(clELNOLOR.Id, Translate("ELNOLORProjectClassificationItemComponents"))

            For Each easyCBox As ELNOLOREasyControlBox In colELNOLORLooseData

                clTNCSUB = projectService.CreateClassificationItem(clTNCBOX.Id, icount.ToString + ". " + easyCBox.DisplayName)
                If (ELNOLORDictionary.ContainsKey(easyCBox.OrderCode.ToString()) = True) Then
                    clSignOrdercode = ELNOLORDictionary(easyCBox.OrderCode.ToString())
                    ocSub = ordercodeService.GetOrdercode(clSignOrdercode, True)
                    AddFentarioNetSubItem(projectService, dataService, ocSub, easyCBox.OrderCode, clTNCSUB.Id, easyCBox.Quantity)
                Else
                    Dim ctb = New ELNOLORService() With _
                                                      {.KnoteText = easyCBox.OrderCode, .Ordercode = easyCBox.OrderCode, .Price = 0, .PriceGroupName = "", .Quantity = easyCBox.Quantity, .Factor = 1}
                    AddFentarioNetSubControlBoxItem(projectService, dataService, clTNCSUB.Id, ctb, ctb.Factor)
                End If

                icount = icount + 1

            Next

        End If

        icount = 1
        'Display and controller
        Dim colELNOLORDisplayData = From x As ELNOLOREasyControlBox In _ELNOLOREasyControlBoxes Where x.Type = ELNOLOREasyControlBox.eType.display Select x
        If (colELNOLORDisplayData.Count <> 0) Then
            clTNCBOX = projectService.CreateClassificationItem(clELNOLOR.Id, Translate("ELNOLORProjectClassificationItemDisplaysAndControllers"))

            For Each easyCBox As ELNOLOREasyControlBox In colELNOLORDisplayData

                clTNCSUB = projectService.CreateClassificationItem(clTNCBOX.Id, icount.ToString + ". " + easyCBox.DisplayName)
                If (ELNOLORDictionary.ContainsKey(easyCBox.OrderCode.ToString()) = True) Then
                    clSignOrdercode = ELNOLORDictionary(easyCBox.OrderCode.ToString())
                    ocSub = ordercodeService.GetOrdercode(clSignOrdercode, True)
                    AddFentarioNetSubItem(projectService, dataService, ocSub, easyCBox.OrderCode, clTNCSUB.Id, easyCBox.Quantity)
                Else
                    Dim ctb = New ELNOLORService() With _
                                                      {.KnoteText = easyCBox.OrderCode, .Ordercode = easyCBox.OrderCode, .Price = 0, .PriceGroupName = "", .Quantity = easyCBox.Quantity, .Factor = 1}
                    AddFentarioNetSubControlBoxItem(projectService, dataService, clTNCSUB.Id, ctb, ctb.Factor)
                End If

                icount = icount + 1

            Next

        End If

    End Sub

    ''' <summary>
    ''' Turns each row of ServicesDataTable into a deduction line, but only while _CheckedStarting
    ''' is set. No group is created for a missing or empty table.
    ''' </summary>
    Private Sub CreateServices(ByVal projectService As CYSADEX.Core.Services.IProjectService, ByVal dataService As CYSADEX.Core.Services.UI.IDataService, ByVal ordercodeService As CYSADEX.Core.Service.IOCService)

        If (_CheckedStarting = False) Then
            Exit Sub
        End If

        'ELNOLOR Anrechnungen
        Dim clTNCanrechn As ClassificationItem = Nothing
        ' This reads ServicesDataTable, which is backed by _dtDataTable; the ELNOLORServices property
        ' returns _dtServices instead.
        If (ServicesDataTable Is Nothing = False) Then
            If (ServicesDataTable.Rows.Count > 0) Then
                clTNCanrechn = projectService.CreateClassificationItem(Id, Translate("ELNOLORProjectClassificationItemELNOLORDeductions"))
                For Each dr As DataRow In ServicesDataTable.Rows
                    Dim CurrentELNOLORService As ELNOLORService = New ELNOLORService
                    CurrentELNOLORService.Ordercode = dr("Caption").ToString
                    CurrentELNOLORService.Description = dr("Description").ToString
                    ' The quantity goes through ToString and CInt, and the price through CDbl, so
                    ' each row needs convertible, non-null values; otherwise the conversion throws
                    ' and the rest of the rebuild stops.
                    CurrentELNOLORService.Quantity = CInt(dr("Quantity").ToString)
                    CurrentELNOLORService.Price = CDbl(dr("Price"))
                    CurrentELNOLORService.PriceGroupName = "AAAA"

                    AddFentarioNetSubItemService(projectService, dataService, clTNCanrechn.Id, CurrentELNOLORService, 1)

                Next
            End If

        End If


    End Sub

    ''' <summary>
    ''' Creates a results group with one zero-priced free line per warning message, sorted by Order.
    ''' The group is created only when at least one warning exists.
    ''' </summary>
    Private Sub CreateWarnings(ByVal projectService As CYSADEX.Core.Services.IProjectService, ByVal dataService As CYSADEX.Core.Services.UI.IDataService, ByVal ordercodeService As CYSADEX.Core.Service.IOCService)
        If (Warnings Is Nothing And WarningsList Is Nothing) Then
            Exit Sub

        End If

        'ELNOLOR Anrechnungen
        Dim ELNOLORWarnings As New List(Of ELNOLORService)
        Dim clTNCanrechn As ClassificationItem = Nothing

        For Each row As ITNCWarning In WarningsList.OrderBy(Function(i) i.Order)
            ELNOLORWarnings.Add(New ELNOLORService() With {.Ordercode = row.Message.ToString(),
                                                   .Price = 0,
                                                   .PriceGroupName = "",
                                                   .Quantity = 1,
                                                   .Factor = 1})
        Next


        If (ELNOLORWarnings.Count > 0) Then
            clTNCanrechn = projectService.CreateClassificationItem(Id, Translate("ELNOLORProjectClassificationItemResults"))

            For Each row As ELNOLORService In ELNOLORWarnings
                AddFentarioNetSubItemWarning(projectService, dataService, clTNCanrechn.Id, row, row.Factor)
            Next
        End If
    End Sub

#Region "Creating Stuff"
    ''' <summary>
    ''' Creates a group for the standard control boxes and adds merged box lines. With no boxes it
    ''' returns Guid.Empty, and MergeAndAddBoxes does nothing for an empty list, so the ELNOLOR-SV
    ''' template is needed only when boxes exist.
    ''' </summary>
    Private Function CreateControlBoxes(ByVal parentId As Guid, projectService As CYSADEX.Core.Services.IProjectService, dataService As CYSADEX.Core.Services.UI.IDataService, ordercodeService As CYSADEX.Core.Service.IOCService) As Guid
        Dim clControl As Guid = Guid.Empty
        Dim ocSV As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        Dim ctrlBoxList = GetData(Of ControlBoxData)()

        If ctrlBoxList.Count > 0 Then
            clControl = projectService.CreateClassificationItem(parentId, STR_StandardschaltkaestenUndKomponenten).Id
            ocSV = ordercodeService.GetOrdercode("ELNOLOR-SV", True)
        End If

        MergeAndAddBoxes(ctrlBoxList, projectService, dataService, ocSV, clControl)

        Return clControl
    End Function

    ''' <summary>
    ''' Groups equal boxes recursively: the first box and all boxes equal to it become one line with
    ''' their summed Quantity, then the rest is handled the same way. Example: A(1), B(2), A(3) give
    ''' A with 4, then B with 2, then an empty list ends the recursion. The depth equals the number
    ''' of distinct boxes.
    ''' </summary>
    Private Sub MergeAndAddBoxes(ctrBoxes As IList(Of ControlBoxData), projectService As CYSADEX.Core.Services.IProjectService, dataService As CYSADEX.Core.Services.UI.IDataService, boxOC As CYSADEX.Core.Model.IOC.IOrderCode, parentId As Guid)
        'List Standardschaltkästen und Komponenten
        If ctrBoxes.Count > 0 Then
            Dim stdCtrlBox As ControlBoxData = ctrBoxes(0)
            Dim mergedCtrlBoxes = From d As ControlBoxData In ctrBoxes
                                  Where d.Equals(stdCtrlBox)
                                  Select d

            AddFentarioNetSubItem(projectService, dataService, boxOC, stdCtrlBox.CurrentOrdercode, parentId, mergedCtrlBoxes.Sum(Function(d) d.Quantity))
            Dim remainingCtrlBoxes As List(Of ControlBoxData) = (From d As ControlBoxData In ctrBoxes
                                                                 Where Not d.Equals(stdCtrlBox)
                                                                 Select d).ToList()
            MergeAndAddBoxes(remainingCtrlBoxes, projectService, dataService, boxOC, parentId)
        End If

    End Sub

    ''' <summary>
    ''' parentId is ByRef so that the first creator of the shared group writes its id back, letting
    ''' later calls reuse that group instead of creating another. The line takes its order code from
    ''' the first matching component and its quantity from the sum over all matches.
    ''' </summary>
    Private Sub CreateController(ByRef parentId As Guid, projectService As CYSADEX.Core.Services.IProjectService, dataService As CYSADEX.Core.Services.UI.IDataService, ordercodeService As CYSADEX.Core.Service.IOCService, cNumber As ControllerNumber)
        Dim loosecomponents = From lC As LooseComponentData In GetData(Of LooseComponentData)()
                              Where lC.ControllerNumber = cNumber

        If loosecomponents.Count > 0 Then
            'For the first LC Value ControllerNumber > 0 set ClassificationItem for next Ordercodes
            'This is done, since the first loosecomponent with the set ControllerNumber AND the quantity are needed to add the Controller Ordercodes
            If parentId.Equals(Guid.Empty) Then
                Dim clControl As ClassificationItem = projectService.CreateClassificationItem(Me.Id, STR_StandardschaltkaestenUndKomponenten)
                parentId = clControl.Id
            End If

            Dim ocC_R As CYSADEX.Core.Model.IOC.IOrderCode = ordercodeService.GetOrdercode("ELNOLOR-C-R", True)

            Dim licheck As LooseComponentData = loosecomponents(0)
            Dim qty = loosecomponents.Sum(Function(sc) sc.Quantity)
            AddFentarioNetSubItem(projectService, dataService, ocC_R, licheck.CurrentOrdercode, parentId, qty)

        End If
    End Sub

    ''' <summary>
    ''' Orders ASi supplies for loose components that have a controller, plus one per repeater
    ''' placed outside a box. The order code is chosen by ControlBoxDataGenerator.GetASiPower, which
    ''' is told whether any AS-EM modules exist.
    ''' </summary>
    Private Sub CreateASIPowerSupplies(ByRef parentId As Guid, projectService As CYSADEX.Core.Services.IProjectService, dataService As CYSADEX.Core.Services.UI.IDataService, ordercodeService As CYSADEX.Core.Service.IOCService)
        Dim clControl As ClassificationItem = Nothing
        Dim ocPS As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        Dim lData As IList(Of LooseComponentData) = GetData(Of LooseComponentData)()
        Dim lList As IEnumerable(Of LooseComponentData) = From data As LooseComponentData In lData
                                                          Where data.ControllerNumber <> ControllerNumber.None

        If lList.Count > 0 OrElse (CountRepeater > 0 AndAlso InControlBox = False) Then
            If parentId.Equals(Guid.Empty) Then
                clControl = projectService.CreateClassificationItem(Me.Id, STR_StandardschaltkaestenUndKomponenten)
                parentId = clControl.Id
            End If

            ocPS = ordercodeService.GetOrdercode("ELNOLOR-PS", True)

            ' Each component adds Quantity × ASiPowerNumber. Example: two components with Quantity
            ' 2 and ASiPowerNumber 1, and with Quantity 1 and ASiPowerNumber 2, give 4, and 3
            ' outside repeaters make 7.
            Dim qty As Integer = lList.Sum(Function(sc As LooseComponentData) sc.Quantity * sc.ASiPowerNumber)

            If CountRepeater > 0 AndAlso InControlBox = False Then
                qty = qty + CountRepeater
            End If

            AddFentarioNetSubItem(projectService, dataService, ocPS, ControlBoxDataGenerator.GetASiPower(CountASEMModules > 0), parentId, qty)
        End If

    End Sub

    ''' <summary>
    ''' Orders switching power supplies for loose components with a controller and for panels
    ''' outside a box. The order code comes from the first loose component, or the first such panel
    ''' if there are no loose components.
    ''' </summary>
    Private Sub CreateSwitchingPower(ByRef parentId As Guid, projectService As CYSADEX.Core.Services.IProjectService, dataService As CYSADEX.Core.Services.UI.IDataService, ordercodeService As CYSADEX.Core.Service.IOCService)
        Dim clControl As ClassificationItem = Nothing
        Dim ocSPS As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        Dim cPanel As IList(Of ControlPanelData) = GetData(Of ControlPanelData)()
        Dim cList As IEnumerable(Of ControlPanelData) = From data As ControlPanelData In cPanel
                                                        Where Not (data.IsInControlBox)

        Dim lData As IList(Of LooseComponentData) = GetData(Of LooseComponentData)()
        Dim lList As IEnumerable(Of LooseComponentData) = From data As LooseComponentData In lData
                                                          Where Not (data.ControllerNumber = ControllerNumber.None)

        If ((lList.Count > 0) OrElse (cList.Count > 0)) Then
            If (parentId.Equals(Guid.Empty)) Then
                clControl = projectService.CreateClassificationItem(Me.Id, STR_StandardschaltkaestenUndKomponenten)
                parentId = clControl.Id
            End If

            ocSPS = ordercodeService.GetOrdercode("ELNOLOR-SPS", True)
            Dim aD As AbstractFentarioNetData
            If (lList.Count > 0) Then
                aD = lList(0)
            Else
                aD = cList(0)
            End If

            ' Loose components add their Quantity, but each outside panel adds 1 whatever its
            ' Quantity: loose quantities 2 and 3 with two panels give 7.
            AddFentarioNetSubItem(projectService, dataService, ocSPS, aD.SwitchingPowerOC, parentId, lList.Sum(Function(sc) sc.Quantity) + cList.Count)

        End If
    End Sub

    ''' <summary>
    ''' Orders connectors for loose components with a controller and a non-empty ProfibusStecker,
    ''' and for panels outside a box. As for the switching power, loose components add Quantity and
    ''' each panel adds 1.
    ''' </summary>
    Private Sub CreateProfiBusStecker(ByRef parentId As Guid, projectService As CYSADEX.Core.Services.IProjectService, dataService As CYSADEX.Core.Services.UI.IDataService, ordercodeService As CYSADEX.Core.Service.IOCService)
        Dim clControl As ClassificationItem = Nothing
        Dim ocST As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        Dim cPanel As IList(Of ControlPanelData) = GetData(Of ControlPanelData)()
        Dim cList As IEnumerable(Of ControlPanelData) = From data As ControlPanelData In cPanel
                                                        Where Not (data.IsInControlBox)

        Dim lData As IList(Of LooseComponentData) = GetData(Of LooseComponentData)()
        Dim lList As IEnumerable(Of LooseComponentData) = From data As LooseComponentData In lData
                                                          Where data.ControllerNumber <> ControllerNumber.None _
                                                            AndAlso Not (String.IsNullOrEmpty(data.ProfibusStecker))

        If (lList.Count > 0 OrElse cList.Count > 0) Then
            If (parentId.Equals(Guid.Empty)) Then
                clControl = projectService.CreateClassificationItem(Me.Id, STR_StandardschaltkaestenUndKomponenten)
                parentId = clControl.Id
            End If

            ocST = ordercodeService.GetOrdercode("ELNOLOR-AS-INST", True)
            Dim aD As AbstractFentarioNetData
            If (lList.Count > 0) Then
                aD = lList(0)
            Else
                aD = cList(0)
            End If

            AddFentarioNetSubItem(projectService, dataService, ocST, aD.ProfiBusSteckerOC, parentId, lList.Where(Function(stecker) Not (String.IsNullOrEmpty(stecker.ProfibusStecker))).Sum(Function(ps) ps.Quantity) + cList.Count)
        End If
    End Sub

    ''' <summary>
    ''' Orders modules for the loose components without a controller, using the first one's order
    ''' code for all of them and the sum of their quantities.
    ''' </summary>
    Private Sub CreateRelayModule(ByRef parentId As Guid, projectService As CYSADEX.Core.Services.IProjectService, dataService As CYSADEX.Core.Services.UI.IDataService, ordercodeService As CYSADEX.Core.Service.IOCService)
        Dim clControl As ClassificationItem = Nothing
        Dim ocMOD As CYSADEX.Core.Model.IOC.IOrderCode = Nothing
        Dim lData As IList(Of LooseComponentData) = GetData(Of LooseComponentData)()
        Dim lList As IEnumerable(Of LooseComponentData) = From data As LooseComponentData In lData
                                                          Where data.ControllerNumber = ControllerNumber.None

        If lList.Count > 0 Then
            If parentId.Equals(Guid.Empty) Then
                clControl = projectService.CreateClassificationItem(Me.Id, STR_StandardschaltkaestenUndKomponenten)
                parentId = clControl.Id
            End If

            ocMOD = ordercodeService.GetOrdercode("ELNOLOR-AS-MOD", True)
            Dim rml As LooseComponentData = lList(0)

            AddFentarioNetSubItem(projectService, dataService, ocMOD, rml.CurrentOrdercode, parentId, lList.Sum(Function(rm) rm.Quantity))
        End If
    End Sub

    ''' <summary>
    ''' Creates the shared group only when panels exist. Each panel gets its own line from the
    ''' series that matches its placement.
    ''' </summary>
    Private Sub CreateControlPanel(ByRef parentId As Guid, projectService As CYSADEX.Core.Services.IProjectService, dataService As CYSADEX.Core.Services.UI.IDataService, ordercodeService As CYSADEX.Core.Service.IOCService)
        Dim clControl As ClassificationItem = Nothing
        Dim ocMD As CYSADEX.Core.Model.IOC.IOrderCode = Nothing

        Dim cPanel As IList(Of ControlPanelData) = GetData(Of ControlPanelData)()

        If cPanel.Count > 0 AndAlso parentId.Equals(Guid.Empty) Then
            clControl = projectService.CreateClassificationItem(Me.Id, STR_StandardschaltkaestenUndKomponenten)
            parentId = clControl.Id
        End If

        For Each cp As ControlPanelData In cPanel
            If (cp.IsInControlBox = True) Then
                ' Panels in a control box come from ELNOLOR-SVD, all others from TP-M-D.
                ocMD = ordercodeService.GetOrdercode("ELNOLOR-SVD", True)
            Else
                ocMD = ordercodeService.GetOrdercode("TP-M-D", True)
            End If

            AddFentarioNetSubItem(projectService, dataService, ocMD, cp.CurrentOrdercode, parentId, cp.Quantity)
        Next

    End Sub

    ''' <summary>
    ''' Orders all repeaters as one line under the shared group. The series comes from
    ''' GetRepeaterSerie and the repeater code from the rule below, both following InControlBox.
    ''' </summary>
    Private Sub CreateRepeater(ByRef parentId As Guid, projectService As CYSADEX.Core.Services.IProjectService, dataService As CYSADEX.Core.Services.UI.IDataService, ordercodeService As CYSADEX.Core.Service.IOCService)
        If CountRepeater > 0 Then
            Dim clControl As ClassificationItem = Nothing

            If parentId.Equals(Guid.Empty) Then
                clControl = projectService.CreateClassificationItem(Me.Id, STR_StandardschaltkaestenUndKomponenten)
                parentId = clControl.Id
            End If

            Dim ocSV As CYSADEX.Core.Model.IOC.IOrderCode = ordercodeService.GetOrdercode(GetRepeaterSerie, True)
            Dim repeater As String
            ' In a control box, any AS-EM module gives ELNOLOR-SVR02 and none gives ELNOLOR-SVR01. Outside
            ' a box, ControlBoxDataGenerator picks the type. GetRepeaterSerie follows the same
            ' flag for the series.
            If InControlBox() Then
                If CountASEMModules() > 0 Then
                    repeater = "ELNOLOR-SVR02"
                Else
                    repeater = "ELNOLOR-SVR01"
                End If
            Else
                repeater = ControlBoxDataGenerator.GetRepeaterType()
            End If

            AddFentarioNetSubItem(projectService, dataService, ocSV, repeater, parentId, CountRepeater)
        End If
    End Sub

#End Region

#Region "AddFentarioNetSubItem"
    ''' <summary>
    ''' Creates a product line from a series template: the template is cloned, option 01 of part 01
    ''' is set to the signature key, and the "Subproduct" rule set is applied when offered. Product
    ''' data is then fetched from the "LabControlAccessories" source, and the line is created under
    ''' parentId with the key as its text.
    ''' </summary>
    Private Sub AddFentarioNetSubItem(ByVal projectService As CYSADEX.Core.Services.IProjectService, ByVal dataService As CYSADEX.Core.Services.UI.IDataService, ByVal defaultOC As CYSADEX.Core.Model.IOC.IOrderCode, ByVal sigKey As String, ByVal parentId As Guid, ByVal quantity As Integer)
        Dim tmpOrderCode As CYSADEX.Core.Model.IOC.IOrderCode = DirectCast(defaultOC.Clone(), CYSADEX.Core.Model.IOC.IOrderCode)
        tmpOrderCode.GetPart("01").GetOption("01").SetCurrent(sigKey)
        SetRuleSet(tmpOrderCode, "Subproduct")

        ''Set Suplier und Preis
        Dim prductData As CYSADEX.Core.Model.Positions.IProductData = dataService.GetDataByOrderCode(Of CYSADEX.Core.Model.Positions.IProductData)(New CYSADEX.Core.ProductData.OrderCodeWrapper(tmpOrderCode), "LabControlAccessories")


        Dim item As ProductItem = projectService.CreateProductItem(parentId, sigKey, quantity, prductData, Nothing)
        ' The quantity is passed at creation and set again through UpdateQuantity, so the stored
        ' item ends with the requested quantity.
        projectService.UpdateQuantity(item.Id, quantity) 'item.Quantity = quantity
    End Sub

    ''' <summary>
    ''' Same as AddFentarioNetSubItem, but also records a parent order code and the parent series
    ''' "FK-EU" on the cloned order code before the product data is fetched.
    ''' </summary>
    Private Sub AddFentarioNetSubItemWithParentOrderCode(ByVal projectService As CYSADEX.Core.Services.IProjectService, ByVal dataService As CYSADEX.Core.Services.UI.IDataService, ByVal defaultOC As CYSADEX.Core.Model.IOC.IOrderCode, ByVal sigKey As String, ByVal parentId As Guid, ByVal quantity As Integer, parentordercode As String)
        Dim tmpOrderCode As CYSADEX.Core.Model.IOC.IOrderCode = DirectCast(defaultOC.Clone(), CYSADEX.Core.Model.IOC.IOrderCode)
        tmpOrderCode.GetPart("01").GetOption("01").SetCurrent(sigKey)
        tmpOrderCode.ParentOrdercode = parentordercode
        tmpOrderCode.ParentSeries = "FK-EU"

        SetRuleSet(tmpOrderCode, "Subproduct")
        ''Set Suplier und Preis
        Dim prductData As CYSADEX.Core.Model.Positions.IProductData = dataService.GetDataByOrderCode(Of CYSADEX.Core.Model.Positions.IProductData)(New CYSADEX.Core.ProductData.OrderCodeWrapper(tmpOrderCode), "LabControlAccessories")


        ' The line text shows the parent code, for example "AS-EM (ZA11)" for smoke detectors.
        Dim item As ProductItem = projectService.CreateProductItem(parentId, String.Format("{0} ({1})", sigKey, tmpOrderCode.ParentOrdercode), quantity, prductData, Nothing)
        projectService.UpdateQuantity(item.Id, quantity) 'item.Quantity = quantity
    End Sub

    ''' <summary>
    ''' Same as the first overload, but it replaces the product data's Title with _title, so the
    ''' line shows that text while its name stays the signature key.
    ''' </summary>
    Private Sub AddFentarioNetSubItem(ByVal projectService As CYSADEX.Core.Services.IProjectService, ByVal dataService As CYSADEX.Core.Services.UI.IDataService, ByVal defaultOC As CYSADEX.Core.Model.IOC.IOrderCode, _title As String, ByVal sigKey As String, ByVal parentId As Guid, ByVal quantity As Integer)

        Dim tmpOrderCode As CYSADEX.Core.Model.IOC.IOrderCode = DirectCast(defaultOC.Clone(), CYSADEX.Core.Model.IOC.IOrderCode)
        tmpOrderCode.GetPart("01").GetOption("01").SetCurrent(sigKey)
        SetRuleSet(tmpOrderCode, "Subproduct")
        ''Set Suplier und Preis
        Dim prductData As CYSADEX.Core.Model.Positions.IProductData = dataService.GetDataByOrderCode(Of CYSADEX.Core.Model.Positions.IProductData)(New CYSADEX.Core.ProductData.OrderCodeWrapper(tmpOrderCode), "LabControlAccessories")
        prductData.Title = _title ' Text welcher als Positionsbenennungangetzeigt werden soll.

        Dim item As ProductItem = projectService.CreateProductItem(parentId, sigKey, quantity, prductData, Nothing)
        projectService.UpdateQuantity(item.Id, quantity) 'item.Quantity = quantity
    End Sub

    ''' <summary>
    ''' Returns the cached price for the given order code text, or 0 when no entry exists.
    ''' </summary>
    Private Function DetermineELNOLORProductPrice(ByVal _OrderCode As String) As Double
        Dim price As Double = 0
        If (ProductPriceDictionary.ContainsKey(_OrderCode) = True) Then
            price = ProductPriceDictionary(_OrderCode)
        End If
        Return price
    End Function
#End Region

    ''' <summary>
    ''' Savability and validity share one rule: the name must contain at least one non-whitespace
    ''' character.
    ''' </summary>
    Public Overrides Function IsSavable() As Boolean
        Return Not String.IsNullOrWhiteSpace(_Name)
    End Function

    Public Overrides Function IsValid() As Boolean
        Return Not String.IsNullOrWhiteSpace(_Name)
    End Function


    Public Overrides Sub ResetIsDirtyToProject()
        _IsDirtyToProject = False
    End Sub

#Region "Artikel für ELNOLOR"

    ''' <summary>
    ''' Plain property bag for one service price. ELNOLORServicePrices holds a list of these, filled
    ''' by GetELNOLORAdditionalPrices.
    ''' </summary>
    Friend Class ELNOLORServicePrice

        Property Type As String

        Property ServiceName As String

        Property ServiceDescription As String

        Property ServiceFactor As Double

        Property ServicePrice As Double

        Property Quantity As Double

        ''Nur Texte
        Property Offset As Double

    End Class

    ''' <summary>
    ''' Plain property bag describing a free line. The AddFentarioNetSub helpers copy its fields
    ''' into FreeProductData, using KnoteText as the title and Price × factor as the price.
    ''' </summary>
    Friend Class ELNOLORService

        Property KnoteText As String

        Property Description As String

        Property Ordercode As String

        Property Price As Double

        Property PriceGroupName As String

        Property Quantity As Integer

        Property Factor As Double

    End Class

#End Region

    'All ELNOLORService procedures here

#Region "AddFentarioNetSubItemService"
    Private Sub AddFentarioNetSubItemService(ByVal projectService As CYSADEX.Core.Services.IProjectService, ByVal dataService As CYSADEX.Core.Services.UI.IDataService, ByVal parentId As Guid, ByVal service As ELNOLORService, ByVal _dbfactor As Double)
        ' The price group is the translated "ELNOLORPriceListGroup" text with the factor formatted
        ' in, while the Price object carries service.PriceGroupName. Both the price and the
        ' currency "EUR" are fixed at creation, with the price multiplied by the factor.
        Dim _FreeProductData As New CYSADEX.Core.ProductData.FreeProductData("Free") With {.Title = service.KnoteText, .OrderCode = service.Ordercode, .Quantity = service.Quantity, .Description = service.Description, .PriceGroup = String.Format(Translate("ELNOLORPriceListGroup"), _dbfactor), .Price = New Price(String.Empty, String.Empty, String.Empty, String.Empty, "EUR", DateTime.Now, .OrderCode, service.Price * _dbfactor, 0, 0, 0, 0, 0, False, String.Empty, String.Empty, service.PriceGroupName, String.Empty, String.Empty)}
        Dim item As CYSADEX.Core.Model.Projects.ProductItem = projectService.CreateProductItem(parentId, _FreeProductData.OrderCode, _FreeProductData.Quantity, _FreeProductData, Nothing)
        projectService.UpdateQuantity(item.Id, service.Quantity) 'item.Quantity = quantity

    End Sub
#End Region

#Region "AddFentarioNetSubItemSpecialBox"
    ''' <summary>
    ''' Like the service variant, but it takes the price group directly from the service and keeps
    ''' its description. The line is named after the order code.
    ''' </summary>
    Private Sub AddFentarioNetSubItemSpecialBoxes(ByVal projectService As CYSADEX.Core.Services.IProjectService, ByVal dataService As CYSADEX.Core.Services.UI.IDataService, ByVal parentId As Guid, ByVal service As ELNOLORService, ByVal _dbfactor As Double)
        Dim _FreeProductData As New CYSADEX.Core.ProductData.FreeProductData("Free") With {.Title = service.KnoteText, .Description = service.Description, .OrderCode = service.Ordercode, .Quantity = service.Quantity, .PriceGroup = service.PriceGroupName, .Price = New Price(String.Empty, String.Empty, String.Empty, String.Empty, "EUR", DateTime.Now, .OrderCode, service.Price * _dbfactor, 0, 0, 0, 0, 0, False, String.Empty, String.Empty, service.PriceGroupName, String.Empty, String.Empty)}
        Dim item As CYSADEX.Core.Model.Projects.ProductItem = projectService.CreateProductItem(parentId, _FreeProductData.OrderCode, _FreeProductData.Quantity, _FreeProductData, Nothing)
        projectService.UpdateQuantity(item.Id, service.Quantity) 'item.Quantity = quantity

    End Sub
#End Region

#Region "AddFentarioNetSubControlBoxItem"
    Private Sub AddFentarioNetSubControlBoxItem(ByVal projectService As CYSADEX.Core.Services.IProjectService, ByVal dataService As CYSADEX.Core.Services.UI.IDataService, ByVal parentId As Guid, ByVal service As ELNOLORService, ByVal _dbfactor As Double)
        Dim _FreeProductData As New CYSADEX.Core.ProductData.FreeProductData("Free") With {.Title = service.KnoteText, .OrderCode = service.Ordercode, .Quantity = service.Quantity, .PriceGroup = service.PriceGroupName, .Price = New Price(String.Empty, String.Empty, String.Empty, String.Empty, "EUR", DateTime.Now, .OrderCode, service.Price * _dbfactor, 0, 0, 0, 0, 0, False, String.Empty, String.Empty, service.PriceGroupName, String.Empty, String.Empty)}
        ' The line is named after KnoteText rather than the order code. For easycontrol fallbacks
        ' both hold the same code, and the description is left unset.
        Dim item As CYSADEX.Core.Model.Projects.ProductItem = projectService.CreateProductItem(parentId, service.KnoteText, _FreeProductData.Quantity, _FreeProductData, Nothing) 'service.KnoteText ist die aus der Bezeichnung Tabelle kommende Übersetzung
        projectService.UpdateQuantity(item.Id, service.Quantity) 'item.Quantity = quantity

    End Sub
#End Region

#Region "AddFentarioNetSubItemWarning"
    Private Sub AddFentarioNetSubItemWarning(ByVal projectService As CYSADEX.Core.Services.IProjectService, ByVal dataService As CYSADEX.Core.Services.UI.IDataService, ByVal parentId As Guid, ByVal service As ELNOLORService, ByVal _dbfactor As Double)
        ' Warning lines get an empty description and are named after the order code, which holds
        ' the warning message.
        Dim _FreeProductData As New CYSADEX.Core.ProductData.FreeProductData("Free") With {.Title = service.KnoteText, .Description = String.Empty, .OrderCode = service.Ordercode, .Quantity = service.Quantity, .PriceGroup = service.PriceGroupName, .Price = New Price(String.Empty, String.Empty, String.Empty, String.Empty, "EUR", DateTime.Now, .OrderCode, service.Price * _dbfactor, 0, 0, 0, 0, 0, False, String.Empty, String.Empty, service.PriceGroupName, String.Empty, String.Empty)}
        Dim item As CYSADEX.Core.Model.Projects.ProductItem = projectService.CreateProductItem(parentId, _FreeProductData.OrderCode, _FreeProductData.Quantity, _FreeProductData, Nothing)
        projectService.UpdateQuantity(item.Id, service.Quantity) 'item.Quantity = quantity

    End Sub
#End Region

    ''' <summary>
    ''' Marks the data dirty only when the value changes. For strings, VB treats Nothing and "" as
    ''' equal, so changing one into the other leaves the flag as it was.
    ''' </summary>
    Private Sub SetDirty(ByVal oldValue As Integer, ByVal newValue As Integer)
        If Not oldValue = newValue Then
            _IsDirty = True
        End If
    End Sub

    Private Sub SetDirty(ByVal oldValue As Double, ByVal newValue As Double)
        If Not oldValue = newValue Then
            _IsDirty = True
        End If
    End Sub

    Private Sub SetDirty(ByVal oldValue As String, ByVal newValue As String)
        If Not oldValue = newValue Then
            _IsDirty = True
        End If
    End Sub

    Private Sub SetDirty(ByVal oldValue As Boolean, ByVal newValue As Boolean)
        If Not oldValue = newValue Then
            _IsDirty = True
        End If
    End Sub

    Private Sub SavabilityChanged()
        ' Publishes whether the data can be saved, together with this instance; ValidityChanged
        ' below publishes only the Boolean.
        ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(New SavabilityChangedMessage(IsSavable(), Me))
    End Sub

    Private Sub ValidityChanged()
        ServiceLocator.Current.GetInstance(Of INotificationService)().Publish(New ValidityChangedMessage(IsValid()))
    End Sub

    ''' <summary>
    ''' Applies ruleSetName only if the order code lists it among its rule sets. When it is not
    ''' listed, the order code keeps its current rule set.
    ''' </summary>
    Private Sub SetRuleSet(oc As CYSADEX.Core.Model.IOC.IOrderCode, ruleSetName As String)
        For Each item As String In CYSADEX.Core.Service.OCService.GetInstance.GetAllRuleSetNames(oc)
            If item = ruleSetName Then
                oc.SetRuleSetName(item)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Inside a box, repeaters come from ELNOLOR-SV; otherwise from ELNOLOR-C-R.
    ''' </summary>
    Private Function GetRepeaterSerie() As String
        Dim repSerie As String = String.Empty
        If InControlBox = True Then
            repSerie = "ELNOLOR-SV"
        Else
            repSerie = "ELNOLOR-C-R"
        End If

        Return repSerie
    End Function

    ''' <summary>
    ''' Returns a new list of the components of type T, so adding to or removing from the result
    ''' does not change _MainComponents.
    ''' </summary>
    Private Function GetData(Of T As IFentarioNetData)() As IList(Of T)
        Return _MainComponents.OfType(Of T).ToList()
    End Function

    Private Function GetSingleController() As Integer
        ' Sums Quantity over all components marked Single, whatever their concrete type.
        Dim count As Integer = Aggregate data As IFentarioNetData In _MainComponents
                               Where data.ControllerNumber = ControllerNumber.Single
                               Select data.Quantity Into Sum()

        Return count
    End Function

    Private Function GetDoubleController() As Integer
        ' Each double unit counts twice, so Quantity 3 adds 6. CountAbsolutController halves this
        ' again.
        Dim count As Integer = Aggregate data As IFentarioNetData In _MainComponents
                               Where data.ControllerNumber = ControllerNumber.Double
                               Select 2 * data.Quantity Into Sum()

        Return count
    End Function

    ''' <summary>
    ''' Sums Quantity of sgcontroller items across all special boxes.
    ''' </summary>
    Private Function GetSingleControllerInSpecialBoxes() As Integer
        Dim count As Integer = 0

        For Each spbox As SpecialControlBox(Of SpecialControlBoxItem) In _SpecialControlBoxCollection
            For Each spItem As SpecialControlBoxItem In spbox
                If spItem.ItemType = SpecialControlBoxItem.eItemType.sgcontroller Then
                    count += spItem.Quantity
                End If
            Next
        Next

        Return count
    End Function

    Private Function GetDoubleControllerInSpecialBoxes() As Integer
        Dim count As Integer = 0

        For Each spbox As SpecialControlBox(Of SpecialControlBoxItem) In _SpecialControlBoxCollection
            For Each spItem As SpecialControlBoxItem In spbox
                If spItem.ItemType = SpecialControlBoxItem.eItemType.dbcontroller Then
                    count += spItem.Quantity
                End If
            Next
        Next

        ' Doubled like GetDoubleController: two dbcontroller items of Quantity 1 give 4.
        Return count * 2
    End Function

    ''' <summary>
    ''' Pushes the selected supply to every component that accepts ASi power updates, then writes
    ''' the selected code into every powersupply item of every special box. Setters call it after
    ''' changing the selection or the AS-EM counts.
    ''' </summary>
    Public Sub UpdateASiPowerSupplies()

        For Each model As IFentarioNetData In _MainComponents
            If (TypeOf (model) Is IASiPowerUpdatetable) Then
                ' Only "ELNOLOR-A1258" passes true; any other value, including Nothing, passes false.
                If (_SelectedASIPower = "ELNOLOR-A1258") Then
                    CType(model, IASiPowerUpdatetable).UpdateAsiPower(True)
                Else
                    CType(model, IASiPowerUpdatetable).UpdateAsiPower(False)
                End If

            End If
        Next
        For Each scb As SpecialControlBox(Of SpecialControlBoxItem) In SpecialControlBoxes
            For Each si As SpecialControlBoxItem In scb
                If (si.ItemType = SpecialControlBoxItem.eItemType.powersupply) Then
                    ' The item receives the raw selection, so a Nothing selection also clears the
                    ' item's order code.
                    si.OrderCode = _SelectedASIPower
                End If
            Next
        Next

    End Sub

    ''' <summary>
    ''' Sets field to 0 when all given values sum to 0. The values are read when the call is made,
    ''' after the caller has stored its new value, so that value is already counted.
    ''' </summary>
    Private Sub ResetFieldOnZero(ByRef field As Integer, ParamArray values() As Integer)
        If values.Sum = 0 Then
            field = 0
        End If
    End Sub

    Public ReadOnly Property CountSelectedController As Integer
        Get
            ' Unlike CountAbsolutController, double units count twice here, so 3 single and 2
            ' double units give 7. This is the value written to the commissioning XML as
            ' ELNOLORController.
            Return GetSingleController() + GetDoubleController() + GetSingleControllerInSpecialBoxes() + GetDoubleControllerInSpecialBoxes()
        End Get
    End Property


    Public Sub GetELNOLORServicePrices()

    End Sub

End Class
