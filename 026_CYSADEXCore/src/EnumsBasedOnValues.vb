' Declares the selectable product options as enums. Each enum is tagged with one or more OrderCode
' category texts, and its members carry OrderCodeOption text pairs and Description display texts,
' or Undefined:=True for the unset value. A member may have several OrderCodeOption attributes,
' and some members have none. GlobalSettingsColumns is a plain numbered list whose names match the
' option enums here.
Imports CYSADEX.Core.Attributes
Imports System.ComponentModel

''' <summary>
''' Fume cupboard controller
''' </summary>
''' <remarks></remarks>
<OrderCode("Fume cupboard controller")>
Public Enum FumeCupboardController
    ''' <summary>
    ''' None = 0 is the default value of the enum, so an uninitialised field reads as None.
    ''' </summary>
    <OrderCodeOption("", "")> None = 0
    <OrderCodeOption("FH", "FH")> FH = 1
    <OrderCodeOption("FH-VS", "FH-VS")> FHVS = 2
    <OrderCodeOption("FH-DS", "FH-DS")> FHDS = 3
    <OrderCodeOption("FH-DV", "FH-DV")> FHDV = 4
    <OrderCodeOption("FH-VD", "FH-VD")> FHVD = 5
    <OrderCodeOption("FH-2P", "FH-2P")> FH2P = 6
    <OrderCodeOption("FH-3P", "FH-3P")> FH3P = 7
    <OrderCodeOption("FH-F", "FH-F")> FHF = 8
End Enum

''' <summary>
''' Communication Interface
''' </summary>
''' <remarks></remarks>
<OrderCode("Communication Interface")>
Public Enum CommunicationInterfaceOptions
    ''' <summary>
    ''' NotSet = 0 is the value marked Undefined and is also the default of a new field. The members
    ''' after it count up from 1: None = 1 through EMIPRTC = 6, and AMLAN = 7.
    ''' </summary>
    <OrderCodeOption(Undefined:=True), Description("Not Set")> NotSet = 0
    <OrderCodeOption("-", "-"), Description("None")> None
    <OrderCodeOption("L", "L"), Description("with EM-LON expansion module")> EMLON
    <OrderCodeOption("B", "B"), Description("with EM-BAC-MOD-01 expansion module Option BACNer MSTP")> EMBACMST
    <OrderCodeOption("M", "M"), Description("with EM-BAC-MOD-01 expansion module Option Modbus RTU MSTP")> EMBACRTU
    <OrderCodeOption("I", "I"), Description("EM-IP for BACnet-, Modbus-IP or Web server")> EMIP
    <OrderCodeOption("R", "R"), Description("EM-IP with Real Time Clock")> EMIPRTC
    ''' <summary>
    ''' AMLAN carries no OrderCodeOption or Description attribute.
    ''' </summary>
    AMLAN
End Enum

''' <summary>
''' Actuator
''' </summary>
''' <remarks></remarks>
<OrderCode("Actuator")>
Public Enum Actuator
    ''' <summary>
    ''' Here NotSet is 2, not 0. S = 0 is the default, so an uninitialised Actuator reads as S
    ''' rather than NotSet.
    ''' </summary>
    <OrderCodeOption("S", "S"), Description("Fast-running actuator 3sec.")> S
    <OrderCodeOption("SD", "SD"), Description("Fast-running actuator 3sec. with a digital interface")> SD
    <OrderCodeOption(Undefined:=True), Description("Not Set")> NotSet
    Fixed
End Enum

''' <summary>
''' Cladding
''' </summary>
<OrderCode("Cladding")>
Public Enum CladdingOptions
    ''' <summary>
    ''' The yes/no enums Cladding, AutoZero, LightSwitch and Flange share one layout: FalseValue =
    ''' 0, TrueValue = 1, NotSet = 2. A default-initialised field therefore reads as FalseValue, not
    ''' NotSet.
    ''' </summary>
    <OrderCodeOption(Undefined:=True)> NotSet = 2
    <OrderCodeOption("D", "D"), Description("Yes")> TrueValue = 1
    ''' <summary>
    ''' FalseValue has three OrderCodeOption attributes, so several code text pairs are attached to
    ''' the same value.
    ''' </summary>
    <OrderCodeOption("none", ""), OrderCodeOption("none", "none"), OrderCodeOption("None", "None"), Description("No")> FalseValue = 0
End Enum

<OrderCode("Automatic zero balance")>
Public Enum AutoZeroOptions
    <OrderCodeOption(Undefined:=True)> NotSet = 2
    <OrderCodeOption("Z", "Z"), Description("Yes")> TrueValue = 1
    <OrderCodeOption("-", "-"), Description("No")> FalseValue = 0
End Enum

''' <summary>
''' Lighting control expansion
''' </summary>
''' <remarks></remarks>
<OrderCode("Lighting control expansion")>
Public Enum LightSwitchOptions
    <OrderCodeOption(Undefined:=True)> NotSet = 2
    <OrderCodeOption("S", "S"), Description("Yes")> TrueValue = 1
    <OrderCodeOption("-", "-"), Description("No")> FalseValue = 0
End Enum

''' <summary>
''' Power Supply
''' </summary>
<OrderCode("Power Supply")>
Public Enum PowerSupplyOptions
    <OrderCodeOption(Undefined:=True), Description("Not Set")> NotSet = 0
    <OrderCodeOption("-", "-"), Description("with 24 V AC")> V24
    <OrderCodeOption("U", "U"), Description("with 230 V AC and UPS via expansion module EM-TRF-USV")> V240USV
    <OrderCodeOption("T", "T"), Description("with 230 V AC via EM-TRF expansion module")> V240
    ''' <summary>
    ''' Wall = 4 and RS232 = 5 follow V240 = 3 and carry no attributes.
    ''' </summary>
    Wall
    RS232
End Enum

''' <summary>
''' Flange
''' </summary>
<OrderCode("Form"), OrderCode("Flange"), OrderCode("Construction")>
Public Enum FlangeOptions
    ''' <summary>
    ''' FlangeOptions is tagged with three OrderCode category texts: Form, Flange and Construction.
    ''' </summary>
    <OrderCodeOption(Undefined:=True)> NotSet = 2
    <OrderCodeOption("FL", "FL"), Description("Yes")> TrueValue = 1
    <OrderCodeOption("Bas", "Bas"), OrderCodeOption("none", ""), OrderCodeOption("none", "none"), Description("No")> FalseValue = 0
End Enum

''' <summary>
''' Accessories
''' </summary>
<OrderCode("Accessories"), OrderCode("Accessory")>
Public Enum AccessoiresOptions
    <OrderCodeOption(Undefined:=True), Description("Not Set")> NotSet = 0
    <OrderCodeOption("none", "none"), Description("Without")> Without
    ''' <summary>
    ''' Lipseal and Counterflange each carry two OrderCodeOption pairs, so two distinct code texts
    ''' map to one value.
    ''' </summary>
    <OrderCodeOption("D1", "D1"), OrderCodeOption("D2", "D2"), Description("Lip seal")> Lipseal
    <OrderCodeOption("G2", "G2"), OrderCodeOption("GK", "GK"), Description("Matching flange")> Counterflange
    Containers
    Load
End Enum

''' <summary>
''' The numbering starts at 1, so a default-initialised value (0) matches no member. There are no
''' attributes.
''' </summary>
Public Enum GlobalSettingsColumns
    Cladding = 1
    Material = 2
    Flange = 3
    Accessoires = 4
    Autozero = 5
    LightSwitch = 6
    Powersupply = 7
    CommunicationInterface = 8
    Actuator = 9
End Enum

''' <summary>
''' Material
''' </summary>
<OrderCode("Material")>
Public Enum MaterialOptions
    <OrderCodeOption(Undefined:=True), Description("Not Set")> NotSet = 0
    <OrderCodeOption("A2", "A2"), Description("stainless steel")> Steel
    ''' <summary>
    ''' GalvSteel carries two OrderCodeOption pairs that share the first text VS1.
    ''' </summary>
    <OrderCodeOption("VS1", "VS1"), OrderCodeOption("VS1", ""), Description("Galv. steel")> GalvSteel
    <OrderCodeOption("None", "None"), Description("Galv. steel")> GalvSteelGeneric
    <OrderCodeOption("VS2", "VS2"), Description("do not use")> GalvSteelContaminatedAir
    <OrderCodeOption("P1", "P1"), Description("Powder coated")> PowderCoated
    <OrderCodeOption("PP", "PP"), Description("do not use")> PP
    ''' <summary>
    ''' PP2 through ElabFunctions (values 7 to 11) carry no attributes.
    ''' </summary>
    PP2
    PVC
    Plastic
    Silicon
    ElabFunctions
End Enum
