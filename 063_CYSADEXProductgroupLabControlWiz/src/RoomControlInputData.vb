' Defines the data objects behind two room control components, one for supply air
' (RoomControlInputData) and one for extract air (RoomControlOutputData), plus two small value
' classes they rely on. Both components derive from AbstractRoomControlInputOutputData and fill in
' the hooks it calls: which order-code part and option carries each setting, which product series
' to calculate, and how to build the volume-flow range passed to the calculator. Many option
' lookups switch to other option numbers when the order code's PlugInName is GENERIC_ADAPTER.
' ConnectionTypeData and ControllerTypeData hold fixed shared instances and forward each
' instance's DescriptionChanged through one shared AnyDescriptionChanged event.
Imports System.Runtime.Serialization
Imports System.ComponentModel
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Converter
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Data
Imports CommonServiceLocator

#Region " class RoomControlOutputData "

''' <summary>
''' Data class for a RoomControlOutput component
''' </summary>
<Serializable(), DataContract()> _
Public Class RoomControlOutputData
    Inherits AbstractRoomControlInputOutputData

#Region "Contructor"

    ''' <summary>
    ''' Builds an extract-air component for the given room, handing the constant and additional
    ''' supply/extract controllers and the three existence flags straight to the base class.
    ''' </summary>
    Public Sub New(ByVal room As RoomData, ByVal constantSupplyExtractAirControllers As SupplyExtractAirDataCollection(Of ConstantSupplyExtractAirData), _
                   ByVal additionalSupplyExtractAirControllers As SupplyExtractAirDataCollection(Of AdditionalSupplyExtractAirData), _
                   ByVal pressureControllerExists As Boolean, ByVal rmfExists As Boolean, ByVal fhExists As Boolean)

        ' The RoomControlOutput context is passed twice, filling both context arguments of the
        ' base constructor with the same value.
        MyBase.New(room, constantSupplyExtractAirControllers, additionalSupplyExtractAirControllers, NamedBaseData.Context.RoomControlOutput, NamedBaseData.Context.RoomControlOutput, pressureControllerExists, rmfExists, fhExists)

    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Min/max values are needed here only when the room is controlled on the input side;
    ''' RoomControlInputData uses the mirror rule, so at most one of the two components in a room
    ''' requires them.
    ''' </summary>
    Protected Overrides ReadOnly Property IsMinMaxRequired() As Boolean
        Get
            Return ControlTypeData.INPUT.Equals(MyBase._Room.ControlType)
        End Get
    End Property

    ''' <summary>
    ''' Pinned to EXTRACT: the getter ignores any stored value and the setter discards what it is
    ''' given, so callers cannot switch this component to supply air.
    ''' </summary>
    Public Overrides Property SupplyExtractAirType() As SupplyExtractAirTypeData
        Get
            Return SupplyExtractAirTypeData.EXTRACT
        End Get
        Set(ByVal value As SupplyExtractAirTypeData)
            ' do nothing
        End Set
    End Property

    ''' <summary>
    ''' Fixed controller name given to the abstract base; RoomControlInputData returns
    ''' "InputController" instead.
    ''' </summary>
    Protected Overrides ReadOnly Property ControllerName() As String
        Get
            Return "OutputController"
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes the base class field directly, so this override adds no behaviour of its
    ''' own.
    ''' </summary>
    Public Overrides Property Background_Worker() As System.ComponentModel.BackgroundWorker
        Get
            Return MyBase._backgroundWorker
        End Get
        Set(ByVal value As System.ComponentModel.BackgroundWorker)
            MyBase._backgroundWorker = value
        End Set
    End Property

#End Region

#Region " Methods; "


    ''' <summary>
    ''' Each get...Option override below names the order-code part and option that hold one setting;
    ''' the returned option is whatever GetPart and GetOption return for those keys.
    ''' </summary>
    Protected Overrides Function getShowOperatingValuesOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("10").GetOption("01")
    End Function

    Protected Overrides Function getAdditionalFunctionOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("07").GetOption("01")
    End Function

    ''' <summary>
    ''' With the GENERIC_ADAPTER plug-in the device function sits in part 12, option 01; with any
    ''' other plug-in it sits in part 05, option 05.
    ''' </summary>
    Protected Overrides Function getDeviceFunctionOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        If ordercode.PlugInName = "GENERIC_ADAPTER" Then
            Return ordercode.GetPart("12").GetOption("01")
        Else
            Return ordercode.GetPart("05").GetOption("05")
        End If

    End Function

    ''' <summary>
    ''' EASYLAB rooms use option 01 of part 04; every other system value falls through to option 02.
    ''' </summary>
    Protected Overrides Function getSystemOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        If MyBase._Room.System.Equals(SystemData.EASYLAB) Then
            Return ordercode.GetPart("04").GetOption("01")
        Else
            Return ordercode.GetPart("04").GetOption("02")
        End If
    End Function

    Protected Overrides Function getDimensionOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("02").GetOption("01")
    End Function

    ''' <summary>
    ''' Volume flows 1 to 3 read options 01 to 03 of part 08 with no plug-in switch in this class.
    ''' </summary>
    Protected Overrides Function getVolumeflow1Option(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("01")
    End Function
    Protected Overrides Function getVolumeflow2Option(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("02")
    End Function
    Protected Overrides Function getVolumeflow3Option(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("03")
    End Function
    ''' <summary>
    ''' Under GENERIC_ADAPTER, volume flows 4 and 5 move to options 19 and 20 of part 08; otherwise
    ''' the option number equals the volume-flow number.
    ''' </summary>
    Protected Overrides Function getVolumeflow4Option(ByVal ordercode As IOrderCode) As IOrderCodeOption

        If ordercode.PlugInName.Equals("GENERIC_ADAPTER") Then
            Return ordercode.GetPart("08").GetOption("19")
        Else
            Return ordercode.GetPart("08").GetOption("04")
        End If
    End Function
    Protected Overrides Function getVolumeflow5Option(ByVal ordercode As IOrderCode) As IOrderCodeOption

        If ordercode.PlugInName.Equals("GENERIC_ADAPTER") Then
            Return ordercode.GetPart("08").GetOption("20")
        Else
            Return ordercode.GetPart("08").GetOption("05")
        End If
    End Function
    Protected Overrides Function getVolumeflow6Option(ByVal ordercode As IOrderCode) As IOrderCodeOption

        If ordercode.PlugInName.Equals("GENERIC_ADAPTER") Then
            'There is no option 06 for LAB-OUTPUT as well as for INPUT 
            'in LAB: SE 0440-220 is Not compatible Term control as minimum/maximum control wit Output
            'so we use option 12 as temp solution...
            Return ordercode.GetPart("08").GetOption("12")
        Else
            Return ordercode.GetPart("08").GetOption("06")
        End If
    End Function
    ''' <summary>
    ''' Under GENERIC_ADAPTER, volume flow 7 reads option 11, the same option that
    ''' getVolumeflow11Option uses for other plug-ins.
    ''' </summary>
    Protected Overrides Function getVolumeflow7Option(ByVal ordercode As IOrderCode) As IOrderCodeOption

        If ordercode.PlugInName.Equals("GENERIC_ADAPTER") Then
            Return ordercode.GetPart("08").GetOption("11")
        Else
            Return ordercode.GetPart("08").GetOption("07")
        End If

    End Function

    ''' <summary>
    ''' Room pressure reads option 10 of part 08 regardless of plug-in.
    ''' </summary>
    Protected Overrides Function getRoomPressureOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("10")
    End Function

    ''' <summary>
    ''' Under GENERIC_ADAPTER, volume flow 11 reads option 13; otherwise option 11.
    ''' </summary>
    Protected Overrides Function getVolumeflow11Option(ByVal ordercode As IOrderCode) As IOrderCodeOption

        If ordercode.PlugInName.Equals("GENERIC_ADAPTER") Then
            Return ordercode.GetPart("08").GetOption("13")
        Else
            Return ordercode.GetPart("08").GetOption("11")
        End If

    End Function

    ''' <summary>
    ''' Minimum and maximum share options 01 and 02 of part 08 with volume flows 1 and 2.
    ''' </summary>
    Protected Overrides Function getVolumeflowMinOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("01")
    End Function
    Protected Overrides Function getVolumeflowMaxOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("02")
    End Function
    ''' <summary>
    ''' The standard, standby and emergency mode options are 31, 32 and 33 of part 08.
    ''' </summary>
    Protected Overrides Function getVolumeflowStandardModeOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("31")
    End Function
    Protected Overrides Function getVolumeflowStandbyModeOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("32")
    End Function
    Protected Overrides Function getVolumeflowEmergeModeOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("33")
    End Function

    ''' <summary>
    ''' Builds a filter on the Vmin column from the largest requested volume flow; for example, the
    ''' list {120, 300, 250} gives "[Vmin] &lt; '300'". The list must not be empty, because
    ''' Enumerable.Max throws on an empty sequence.
    ''' </summary>
    Public Overrides Function ResultGridFilterExpression(ByVal volumeflowRangeList() As Double) As String
        Return String.Format("[Vmin] < '{0}'", volumeflowRangeList.Max)
    End Function


    ''' <summary>
    ''' This method is responsible for creating result grids of the wizardpage_7.
    ''' This method should create and present the data to show on result grids.
    ''' </summary>
    Protected Overrides Sub DoCalculate()

        ' Series handed to the base recalculation for the extract side; this set has seven names
        ' and includes TVA, TA-Silenzio and TVRK, none of which appear in the supply-side list.
        Me.recalculateResultgrid(New String() {"TVR-Lab-2014",
                                                "TVJ-Lab-2014",
                                                "TVT-Lab-2014",
                                                "TVA-Lab-2014",
                                                "TA-Silenzio-Lab-2014",
                                                "TVRK-Lab-2014",
                                                "TVLK-Lab-2014"})

    End Sub

    ''' <summary>
    ''' Chooses how the calculator is called: rooms whose control type is OUTPUT take a direct call
    ''' built here, and all other rooms defer to the base implementation.
    ''' </summary>
    Protected Overrides Function CallCalculcator(ByVal calculator As CYSADEX.Core.Math.IVFCCalculator, ByVal serieses As String()) As DataTable

        ' Only OUTPUT rooms take this branch; INPUT rooms and any other control type use
        ' MyBase.CallCalculcator.
        If ControlTypeData.OUTPUT.Equals(_Room.ControlType) Then

            'always calculate volumeflows for input controller in output
            Dim localSettingsService As CYSADEX.Core.Settings.ISettingsService = ServiceLocator.Current.GetInstance(Of CYSADEX.Core.Settings.ISettingsService)()
            ' Units settings are fetched through the service locator on every call, so changes to
            ' language or unit system apply to the next calculation.
            Dim settings As CYSADEX.Core.Settings.Data.SettingsUnitsData = localSettingsService.GetSettings(Of CYSADEX.Core.Settings.Data.SettingsUnitsData)(Nothing)
            ' Picks the language entry whose Presentation equals the configured language;
            ' SingleOrDefault yields Nothing when none match and throws if several do.
            Dim language = CYSADEX.Core.CYSADEXGlobalization.Culture.GetLanguageCultureInfo(CYSADEX.Core.SettingsUnitsValues.Languages.SingleOrDefault(Function(l) l.Presentation = settings.Language))
            ' Wraps the configured unit-system enum in the SystemOfUnits object that the
            ' calculator expects.
            Dim usedsystem = New CYSADEX.Core.CYSADEXGlobalization.SystemOfUnits() With {.CYSADEXSystemOfUnits = settings.SystemOfUnitsEnum}

            Dim minRange As Double
            Dim maxRange As Double
            Dim accousticRange As Double
            ' GetRangeValues fills the three ByRef values; of these, only accousticRange is passed
            ' on below.
            GetRangeValues(minRange, maxRange, accousticRange)

            Dim dt As DataTable = Nothing
            ' The largest requested volume flow goes into both the minimum and the maximum
            ' argument; for example, a range list of {150, 400} sends 400 twice, with the acoustic
            ' maximum and PaValue after it.
            dt = calculator.CalculateVFCSet(serieses, VolumeflowRangeList.Max,
                                            VolumeflowRangeList.Max, accousticRange,
                                            PaValue, usedsystem, language, True, -1, True)
            Return dt
        Else
            ' Non-OUTPUT rooms get the shared base calculation unchanged.
            Return MyBase.CallCalculcator(calculator, serieses)
        End If
    End Function
#End Region

End Class

#End Region

#Region " class RoomControlInputData "

''' <summary>
''' Data class for a RoomControlInput component
''' </summary>
<Serializable(), DataContract()> _
Public Class RoomControlInputData
    Inherits AbstractRoomControlInputOutputData

#Region "Constructor"

    ''' <summary>
    ''' Builds a supply-air component; the base receives the RoomControlInput context in both
    ''' context arguments along with the controller collections and the three existence flags.
    ''' </summary>
    Public Sub New(ByVal room As RoomData, ByVal constantSupplyExtractAirControllers As SupplyExtractAirDataCollection(Of ConstantSupplyExtractAirData), _
                   ByVal additionalSupplyExtractAirControllers As SupplyExtractAirDataCollection(Of AdditionalSupplyExtractAirData), _
                   ByVal pressureControllerExists As Boolean, ByVal rmfExists As Boolean, ByVal fhExists As Boolean, ByVal isFirstOfContext As Boolean)
        MyBase.New(room, constantSupplyExtractAirControllers, additionalSupplyExtractAirControllers, NamedBaseData.Context.RoomControlInput, NamedBaseData.Context.RoomControlInput, pressureControllerExists, rmfExists, fhExists)
    End Sub

#End Region

#Region " Properties "

    ''' <summary>
    ''' Min/max values are required only when the room is controlled on the output side, which
    ''' mirrors the rule in RoomControlOutputData.
    ''' </summary>
    Protected Overrides ReadOnly Property IsMinMaxRequired() As Boolean
        Get
            Return ControlTypeData.OUTPUT.Equals(_Room.ControlType)
        End Get
    End Property

    ''' <summary>
    ''' Pinned to SUPPLY: the getter ignores stored state and the setter discards its value.
    ''' </summary>
    Public Overrides Property SupplyExtractAirType() As SupplyExtractAirTypeData
        Get
            Return SupplyExtractAirTypeData.SUPPLY
        End Get
        Set(ByVal value As SupplyExtractAirTypeData)
            'do nothing
        End Set
    End Property

    ''' <summary>
    ''' Fixed controller name given to the abstract base for the supply side.
    ''' </summary>
    Protected Overrides ReadOnly Property ControllerName() As String
        Get
            Return "InputController"
        End Get
    End Property

    ''' <summary>
    ''' Plain pass-through to the base class's _backgroundWorker field.
    ''' </summary>
    Public Overrides Property Background_Worker() As System.ComponentModel.BackgroundWorker
        Get
            Return MyBase._backgroundWorker
        End Get
        Set(ByVal value As System.ComponentModel.BackgroundWorker)
            MyBase._backgroundWorker = value
        End Set
    End Property

#End Region

#Region " Methods "


    Protected Overrides Function getShowOperatingValuesOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("10").GetOption("01")
    End Function

    Protected Overrides Function getAdditionalFunctionOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("07").GetOption("01")
    End Function

    Protected Overrides Function getDeviceFunctionOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        If ordercode.PlugInName = "GENERIC_ADAPTER" Then
            Return ordercode.GetPart("12").GetOption("01")
        Else
            Return ordercode.GetPart("05").GetOption("05")
        End If

    End Function

    ''' <summary>
    ''' EASYLAB maps to option 01 of part 04 and any other system maps to option 02, the same rule
    ''' the output component uses.
    ''' </summary>
    Protected Overrides Function getSystemOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        If MyBase._Room.System.Equals(SystemData.EASYLAB) Then
            Return ordercode.GetPart("04").GetOption("01")
        Else
            Return ordercode.GetPart("04").GetOption("02")
        End If
    End Function

    Protected Overrides Function getDimensionOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("02").GetOption("01")
    End Function

    Protected Overrides Function getVolumeflow1Option(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("01")
    End Function
    Protected Overrides Function getVolumeflow2Option(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("02")
    End Function
    ''' <summary>
    ''' Under GENERIC_ADAPTER, volume flow 3 reads option 02, the same option as volume flow 2;
    ''' other plug-ins read option 03.
    ''' </summary>
    Protected Overrides Function getVolumeflow3Option(ByVal ordercode As IOrderCode) As IOrderCodeOption
        If ordercode.PlugInName.Equals("GENERIC_ADAPTER") Then
            Return ordercode.GetPart("08").GetOption("02")
        Else
            Return ordercode.GetPart("08").GetOption("03")
        End If
    End Function
    ''' <summary>
    ''' On the supply side, GENERIC_ADAPTER moves volume flows 4 and 5 to options 14 and 15, whereas
    ''' the extract side uses 19 and 20.
    ''' </summary>
    Protected Overrides Function getVolumeflow4Option(ByVal ordercode As IOrderCode) As IOrderCodeOption

        If ordercode.PlugInName.Equals("GENERIC_ADAPTER") Then
            Return ordercode.GetPart("08").GetOption("14")
        Else
            Return ordercode.GetPart("08").GetOption("04")
        End If
    End Function
    Protected Overrides Function getVolumeflow5Option(ByVal ordercode As IOrderCode) As IOrderCodeOption

        If ordercode.PlugInName.Equals("GENERIC_ADAPTER") Then
            Return ordercode.GetPart("08").GetOption("15")
        Else
            Return ordercode.GetPart("08").GetOption("05")
        End If
    End Function
    Protected Overrides Function getVolumeflow6Option(ByVal ordercode As IOrderCode) As IOrderCodeOption

        If ordercode.PlugInName.Equals("GENERIC_ADAPTER") Then
            'There is no option 06 for LAB-OUTPUT as well as for INPUT 
            'in LAB: SE 0440-220 is Not compatible Term control as minimum/maximum control wit Output
            'so we use option 12 as temp solution...
            Return ordercode.GetPart("08").GetOption("12")
        Else
            Return ordercode.GetPart("08").GetOption("06")
        End If
    End Function
    ''' <summary>
    ''' Volume flows 7 and 11 follow the same plug-in switch as in RoomControlOutputData: 11 and 13
    ''' under GENERIC_ADAPTER, and 07 and 11 otherwise.
    ''' </summary>
    Protected Overrides Function getVolumeflow7Option(ByVal ordercode As IOrderCode) As IOrderCodeOption

        If ordercode.PlugInName.Equals("GENERIC_ADAPTER") Then
            Return ordercode.GetPart("08").GetOption("11")
        Else
            Return ordercode.GetPart("08").GetOption("07")
        End If

    End Function

    Protected Overrides Function getRoomPressureOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("10")
    End Function

    Protected Overrides Function getVolumeflow11Option(ByVal ordercode As IOrderCode) As IOrderCodeOption
        If ordercode.PlugInName.Equals("GENERIC_ADAPTER") Then
            Return ordercode.GetPart("08").GetOption("13")
        Else
            Return ordercode.GetPart("08").GetOption("11")
        End If
    End Function

    Protected Overrides Function getVolumeflowMinOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("01")
    End Function
    Protected Overrides Function getVolumeflowMaxOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("02")
    End Function
    Protected Overrides Function getVolumeflowStandardModeOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("31")
    End Function
    Protected Overrides Function getVolumeflowStandbyModeOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("32")
    End Function
    Protected Overrides Function getVolumeflowEmergeModeOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("33")
    End Function

    ''' <summary>
    ''' This method is responsible for creating result grids of the wizardpage_7.
    ''' This method should create and present the data to show on result grids.
    ''' </summary>
    Protected Overrides Sub DoCalculate()

        ' Supply-side series list: six names, with TVZ and TZ-Silenzio where the extract side has
        ' TVA and TA-Silenzio, and without TVRK.
        Me.recalculateResultgrid(New String() {"TVR-Lab-2014",
                                               "TVJ-Lab-2014",
                                               "TVT-Lab-2014",
                                               "TVZ-Lab-2014",
                                               "TZ-Silenzio-Lab-2014",
                                               "TVLK-Lab-2014"})
    End Sub

    ''' <summary>
    ''' Derives the minimum, maximum and acoustic volume flows from the base lists. For example,
    ''' with VolumeflowRangeList {0, 200, 500} and VolumeflowMax not below VolumeflowMin, the
    ''' minimum is 200 when min/max is required and 500 otherwise; the maximum is 500 in both cases.
    ''' </summary>
    Protected Overrides Sub GetRangeValues(ByRef volumeFlowMin As Double,
                                            ByRef volumeFlowMMax As Double,
                                            ByRef volumeflowAccoustic As Double)

        ' Zero entries are dropped so that an unset slot cannot become the minimum.
        Dim vfMinlist = VolumeflowRangeList.Where(Function(item) item <> 0)
        ' If IsEmpty reports the filtered list empty, the minimum is 0. If VolumeflowMax is below
        ' VolumeflowMin, the stored VolumeflowMin is used as it stands; otherwise the smallest
        ' non-zero entry is taken.
        volumeFlowMin = If(vfMinlist.IsEmpty, 0, If(VolumeflowMax < VolumeflowMin, VolumeflowMin, vfMinlist.Min))
        ' Without a min/max requirement (room control type not OUTPUT), the minimum collapses to
        ' the largest range value, so the calculation uses one fixed flow.
        If IsMinMaxRequired = False Then
            volumeFlowMin = VolumeflowRangeList.Max
        End If

        ' Max runs over the unfiltered list, so it needs at least one element, even if that
        ' element is zero.
        volumeFlowMMax = VolumeflowRangeList.Max
        ' The acoustic value is the largest entry of VolumeflowAccousticList, which likewise must
        ' not be empty.
        volumeflowAccoustic = VolumeflowAccousticList.Max
    End Sub



#End Region

End Class
#End Region

#Region "Helper classes"

#Region " Class ConnectionType "

''' <summary>
''' Indicates the connection type
''' </summary>
<Serializable(), DataContract()> _
Public Class ConnectionTypeData
    Inherits NamedBaseData

#Region " Value declarations "

    ''' <summary>
    ''' Each connection type is a single shared instance, so callers compare against these
    ''' properties with Equals.
    ''' </summary>
    Public Shared ReadOnly Property ANALOGUE() As ConnectionTypeData
        Get
            Return _ANALOGUE
        End Get
    End Property
    ''' <summary>
    ''' WithEvents on the shared field lets OnDescriptionChanged below subscribe to this instance's
    ''' DescriptionChanged event.
    ''' </summary>
    Private Shared WithEvents _ANALOGUE As New ConnectionTypeData("ConnectionTypeAnalogue", "ConnectionTypeAnalogue", Nothing, Nothing)

    Public Shared ReadOnly Property DIGITAL() As ConnectionTypeData
        Get
            Return _DIGITAL
        End Get
    End Property
    Private Shared WithEvents _DIGITAL As New ConnectionTypeData("ConnectionTypeDigital", "ConnectionTypeDigital", Nothing, Nothing)

    Public Shared ReadOnly Property LON() As ConnectionTypeData
        Get
            Return _LON
        End Get
    End Property
    Private Shared WithEvents _LON As New ConnectionTypeData("ConnectionTypeLon", "ConnectionTypeLon", Nothing, Nothing)

    ''' <summary>
    ''' EASYLAB offers ANALOGUE and DIGITAL in that order; every other system gets an empty array.
    ''' LON is never part of this list.
    ''' </summary>
    Public Shared ReadOnly Property Values(ByVal system As SystemData) As ConnectionTypeData()
        Get
            If system.Equals(SystemData.EASYLAB) Then
                Return New ConnectionTypeData() {
                                                    ANALOGUE,
                                                    DIGITAL
                                                }
            Else
                ' A new empty array is returned on each call rather than Nothing, so callers can
                ' iterate over it without a null check.
                Return New ConnectionTypeData() {}
            End If
        End Get
    End Property

    ''' <summary>
    ''' The system argument is not consulted: ANALOGUE is returned even for systems whose Values
    ''' list is empty.
    ''' </summary>
    Public Shared ReadOnly Property DefaultValue(ByVal system As SystemData) As ConnectionTypeData
        Get
            Return ConnectionTypeData.ANALOGUE
        End Get
    End Property

#End Region

#Region " Constructors "

    ''' <summary>
    ''' The constructor is private, so new values come only from the shared fields declared above;
    ''' the name and description key use the same string.
    ''' </summary>
    Private Sub New(ByVal name As String, ByVal descriptionKey As String, ByVal longDescriptionKey As String, ByVal signatureKey As String)
        MyBase.New(name, descriptionKey, longDescriptionKey, signatureKey)
    End Sub

#End Region

#Region " Events "

    ''' <summary>
    ''' A single static event that reports a description change on any connection type, with the
    ''' changed instance as sender.
    ''' </summary>
    Public Shared Event AnyDescriptionChanged(ByVal sender As NamedBaseData)

    ''' <summary>
    ''' Handles DescriptionChanged on all three shared instances, including LON, and re-raises it as
    ''' AnyDescriptionChanged.
    ''' </summary>
    Private Shared Sub OnDescriptionChanged(ByVal sender As NamedBaseData) Handles _
        _ANALOGUE.DescriptionChanged, _
        _DIGITAL.DescriptionChanged, _
        _LON.DescriptionChanged
        RaiseEvent AnyDescriptionChanged(sender)
    End Sub

#End Region

End Class

#End Region

#Region " Class ControllerType "

''' <summary>
''' Indicates the controller type
''' </summary>
<Serializable(), DataContract()> _
Public Class ControllerTypeData
    Inherits NamedBaseData

#Region " Value declarations "

    Public Shared ReadOnly Property LABCONTROLLER() As ControllerTypeData
        Get
            Return _LabController
        End Get
    End Property
    ''' <summary>
    ''' Shared instance; its WithEvents declaration hooks it into OnDescriptionChanged below.
    ''' </summary>
    Private Shared WithEvents _LabController As New ControllerTypeData("LabController", "LabController", Nothing, Nothing)

    Public Shared ReadOnly Property STANDARDCONTROLLER() As ControllerTypeData
        Get
            Return _StandardVolumeFlowController
        End Get
    End Property
    Private Shared WithEvents _StandardVolumeFlowController As New ControllerTypeData("StandardVolumeFlowController", "StandardVolumeFlowController", Nothing, Nothing)

    ''' <summary>
    ''' Both branches return LABCONTROLLER followed by STANDARDCONTROLLER, so the arguments do not
    ''' change the result.
    ''' </summary>
    Public Shared ReadOnly Property Values(ByVal system As SystemData, ByVal supplyOrExtract As SupplyExtractAirTypeData) As ControllerTypeData()
        Get
            If system.Equals(SystemData.EASYLAB) AndAlso _
               supplyOrExtract.Equals(SupplyExtractAirTypeData.SUPPLY) Then

                Return New ControllerTypeData() {LABCONTROLLER, STANDARDCONTROLLER}
            Else
                Return New ControllerTypeData() {LABCONTROLLER, STANDARDCONTROLLER}
            End If
        End Get
    End Property

    ''' <summary>
    ''' EASYLAB combined with SUPPLY defaults to STANDARDCONTROLLER; any other pairing defaults to
    ''' LABCONTROLLER. For example, EASYLAB with EXTRACT gives LABCONTROLLER.
    ''' </summary>
    Public Shared ReadOnly Property DefaultValue(ByVal system As SystemData, ByVal supplyOrExtract As SupplyExtractAirTypeData) As ControllerTypeData
        Get
            If system.Equals(SystemData.EASYLAB) AndAlso _
               supplyOrExtract.Equals(SupplyExtractAirTypeData.SUPPLY) Then

                Return ControllerTypeData.STANDARDCONTROLLER

            Else
                Return ControllerTypeData.LABCONTROLLER
            End If
        End Get
    End Property
#End Region

#Region " Constructors "

    ''' <summary>
    ''' Private constructor, as in ConnectionTypeData; the two shared fields are the values this
    ''' class provides.
    ''' </summary>
    Private Sub New(ByVal name As String, ByVal descriptionKey As String, ByVal longDescriptionKey As String, ByVal signatureKey As String)
        MyBase.New(name, descriptionKey, longDescriptionKey, signatureKey)
    End Sub

#End Region

#Region " Events "

    ''' <summary>
    ''' Shared event that lets listeners follow description changes on either controller type
    ''' without subscribing to each instance.
    ''' </summary>
    Public Shared Event AnyDescriptionChanged(ByVal sender As NamedBaseData)

    ''' <summary>
    ''' Forwards DescriptionChanged from both shared controller types to AnyDescriptionChanged,
    ''' passing the originating instance as sender.
    ''' </summary>
    Private Shared Sub OnDescriptionChanged(ByVal sender As NamedBaseData) Handles _
        _LabController.DescriptionChanged, _
        _StandardVolumeFlowController.DescriptionChanged
        RaiseEvent AnyDescriptionChanged(sender)
    End Sub

#End Region

End Class

#End Region

#End Region
