Imports System.Collections.Generic
Imports System.Linq
Imports CYSADEX.Core.Extensions
Imports NLog

Namespace RoomBalance

    ''' <summary>
    ''' An helper caching all interesting informations of the raumbilanzierung.
    ''' </summary>
    Public Class RoomBalanceHelper
        Implements IDisposable
        ''' <summary>
        ''' Logging
        ''' </summary>
        Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(RoomBalanceHelper).FullName)

        Private Shared ReadOnly LogType As String = "RoomBalanceHelper"

        Private _RoomData As RoomData
        Private _ConstantSupplyExtractAirDevices As IEnumerable(Of ConstantSupplyExtractAirData)
        Private _VariableSupplyExtractAirDevices As IEnumerable(Of VariableSupplyExtractAirData)
        Private _AdditionalSupplyExtractAirDevices As IEnumerable(Of AdditionalSupplyExtractAirData)
        Private _FumeCupboards As IEnumerable(Of FumeCupboardData)
        Private _SupplyAirDevices As New List(Of AbstractSupplyExtractAirData)()
        Private _ExtractAirDevices As New List(Of AbstractSupplyExtractAirData)()
        Private _OutputDevices As IEnumerable(Of RoomControlOutputData)
        Private _InputDevices As IEnumerable(Of RoomControlInputData)
        Private myRessourcesDisposed As Boolean = False

        ''' <summary>
        ''' Inits a new instance of a <see cref="RoomBalanceHelper" />.
        ''' </summary>
        ''' <param name="roomData">Information of the room.</param>
        ''' <param name="fumeCupboards">Fume cupboards of the room.</param>
        ''' <param name="constantSupplyExtractAirDevices">Constant supplier and extract air devices of the room.</param>
        ''' <param name="variableSupplyExtractAirDevices">Variable supplier and extract air devices of the room.</param>
        ''' <param name="additionalSupplyExtractAirDevices">Additional user defined supplier and extract air
        ''' devices of the room.</param>
        ''' <param name="outputDevices">room control output devices of the room.</param>
        ''' <param name="inputDevices">room control input devices of the room.</param>
        Public Sub New(roomData As RoomData, fumeCupboards As IEnumerable(Of FumeCupboardData), constantSupplyExtractAirDevices As IEnumerable(Of ConstantSupplyExtractAirData), variableSupplyExtractAirDevices As IEnumerable(Of VariableSupplyExtractAirData), additionalSupplyExtractAirDevices As IEnumerable(Of AdditionalSupplyExtractAirData), outputDevices As IEnumerable(Of RoomControlOutputData), inputDevices As IEnumerable(Of RoomControlInputData))
            _RoomData = roomData
            _FumeCupboards = fumeCupboards
            _ConstantSupplyExtractAirDevices = constantSupplyExtractAirDevices
            _VariableSupplyExtractAirDevices = variableSupplyExtractAirDevices
            _AdditionalSupplyExtractAirDevices = additionalSupplyExtractAirDevices
            ' Fume cupboards always count as extract devices, whatever their air type, and never
            ' pass through CollectDevices. AddRange throws on a null fumeCupboards, so the
            ' constructor needs it non-null.
            _ExtractAirDevices.AddRange(_FumeCupboards)
            ' CollectDevices enumerates each sequence once, here. _SupplyAirDevices and
            ' _ExtractAirDevices keep the result of that pass, but the typed fields are enumerated
            ' again on every call. If a lazy sequence changes later, the two views disagree. A
            ' null sequence fails in the For Each.
            CollectDevices(Of ConstantSupplyExtractAirData)(_ConstantSupplyExtractAirDevices)
            CollectDevices(Of VariableSupplyExtractAirData)(_VariableSupplyExtractAirDevices)
            CollectDevices(Of AdditionalSupplyExtractAirData)(_AdditionalSupplyExtractAirDevices)
            _OutputDevices = outputDevices
            _InputDevices = inputDevices
        End Sub

        ''' <summary>
        ''' The control type.
        ''' </summary>
        Public ReadOnly Property ControlTyp() As ControlTypeData
            Get
                ' The constructor accepts a null roomData, but then every room property throws
                ' when read.
                Return _RoomData.ControlType
            End Get
        End Property

        ''' <summary>
        ''' Calculates the value of din-exhaust.
        ''' </summary>
        Public ReadOnly Property DinExhaust() As Double
            Get
                ' Example: RoomSize 36 gives 36 * 25 / 3.6 = 250.
                Return _RoomData.RoomSize * 25 / 3.6
            End Get
        End Property

        ''' <summary>
        ''' Gets all devices with active room control out function
        ''' </summary>
        Public ReadOnly Property OutputDevices() As IEnumerable(Of RoomControlOutputData)
            Get
                Return _OutputDevices

            End Get
        End Property

        ''' <summary>
        ''' Gets all devices with active room control in function
        ''' </summary>
        Public ReadOnly Property InputDevices() As IEnumerable(Of RoomControlInputData)
            Get
                Return _InputDevices
            End Get
        End Property

        ''' <summary>
        ''' Gets the volume of the room (=room size * room height).
        ''' </summary>
        Public ReadOnly Property RoomVolume() As Double
            Get
                ' Example: a room size of 40 and a height of 3 give 120.
                Return _RoomData.RoomSize * _RoomData.RoomHeight
            End Get
        End Property

        ''' <summary>
        ''' Gets the difference between planned exhaust and min exhaust.
        ''' If &lt; 0 reduce continuous exhaust devices
        ''' </summary>
        Public ReadOnly Property DiffPlannedExhaustMinExhaust() As Double
            Get
                ' Uses PlannedRoomExhaust, so a NaN planned exhaust falls back to DinExhaust.
                ' Example: planned 300 and minimum 350 give -50.
                Return PlannedRoomExhaust - _RoomData.MinimumRoomExhaust
            End Get
        End Property

        ''' <summary>
        ''' Gets the min room exhaust air.
        ''' </summary>
        Public ReadOnly Property MinRoomExhaust() As Double
            Get
                Return _RoomData.MinimumRoomExhaust
            End Get
        End Property

        ''' <summary>
        ''' Gets the planned room exhaust air.
        ''' </summary>
        Public ReadOnly Property PlannedRoomExhaust() As Double
            Get
                ' Only a NaN planned exhaust falls back to DinExhaust. Any other value, including
                ' 0 or a negative one, is returned as is.
                Return If(Double.IsNaN(_RoomData.PlannedExhaust), DinExhaust, _RoomData.PlannedExhaust)
            End Get
        End Property

        ''' <summary>
        ''' Gets the planned room supply air.
        ''' </summary>
        Public ReadOnly Property PlannedRoomSupply() As Double
            Get
                Return _RoomData.PlannedSupply
            End Get
        End Property

        ''' <summary>
        ''' Gets the reduced room exhaust air.
        ''' </summary>
        Public ReadOnly Property ReducedExhaust() As Double
            Get
                Return _RoomData.StandbyExhaust
            End Get
        End Property

        ''' <summary>
        ''' Gets the reduced room supply air.
        ''' </summary>
        Public ReadOnly Property ReducedSupply() As Double
            Get
                Return _RoomData.StandbySupply
            End Get
        End Property

        ''' <summary>
        ''' Gets the room exhaust balance optimization state.
        ''' </summary>
        Public ReadOnly Property ExhaustBalanceOptimization() As Boolean
            Get
                Return _RoomData.ExhaustBalanceOptimization
            End Get
        End Property

        ''' <summary>
        ''' Gets the additional room exhaust air.
        ''' </summary>
        Public ReadOnly Property IncreastExhaust() As Double
            Get
                Return _RoomData.EmergeExhaust
            End Get
        End Property

        ''' <summary>
        ''' Gets the additional room supply air.
        ''' </summary>
        Public ReadOnly Property IncreastSupply() As Double
            Get
                Return _RoomData.EmergeSupply
            End Get
        End Property

        ''' <summary>
        ''' Gets the overflow from higher to current room.
        ''' </summary>
        Public ReadOnly Property Overflow() As Double
            Get
                Return _RoomData.Overflow
            End Get
        End Property

        ''' <summary>
        ''' Gets the volumeflow shear.
        ''' </summary>
        Public ReadOnly Property VolumeflowShear() As Double
            Get
                Return _RoomData.VolumeFlowShear
            End Get
        End Property

        ''' <summary>
        ''' Gets the required exhaust air of the room by the fume cupboards (= Sum($Fume cupboards $per fume cupboard * $Fume cupboard quantity)).
        ''' </summary>
        Public ReadOnly Property VincreasedFumeCupboards() As Double
            Get
                ' Every cupboard counts here, including completely shut-off ones. Each always uses
                ' its emergency flow, regardless of VIncPossible.
                Return _FumeCupboards.Sum(Function(fume) fume.VolumeflowEmerge * fume.Quantity)
            End Get
        End Property

        ''' <summary>
        ''' Gets the required minimum exhaust air of the room by the fume cupboards. Only fume cupboards can be completely shut off (=!$Room$Fume cupboard complete shut off).
        ''' </summary>
        Public ReadOnly Property VminFumeCupboards() As Double
            Get
                ' Completely shut-off cupboards add nothing to the minimum. IIf evaluates both
                ' branches, so VolumeflowStandby and ContextualVolumeFlowMin are read for every
                ' cupboard. CDbl converts the Object that IIf returns.
                Return _FumeCupboards.Where(Function(fume) (Not fume.CompleteShutOff)).Sum(Function(fume) CDbl(IIf(fume.VRedPossible, fume.VolumeflowStandby, fume.ContextualVolumeFlowMin)) * fume.Quantity)
            End Get
        End Property

        ''' <summary>
        ''' Gets the maximum exhaust air of the room according to the factor and the simultaneousness control.
        ''' </summary>
        Public ReadOnly Property VmaxFumeCupboardsWithSimultaneousness() As Double
            Get
                ' IIf evaluates both arguments, so Factor is read even when simultaneousness
                ' control is off.
                Dim factor As Double = CDbl(IIf(_RoomData.SimultaneousnessControl, _RoomData.Factor, 1))
                ' The factor applies only when the room has SimultaneousnessControl and the
                ' cupboard has DiversityControl; otherwise it is 1. Example: two cupboards of
                ' quantity 1 at 500 each, factor 0.7, both with diversity control, give 700 here
                ' against 1000 without simultaneousness. Cupboards with VIncPossible use their
                ' emergency flow as their maximum.
                Return _FumeCupboards.Sum(Function(s) CDbl(IIf(s.VIncPossible, s.VolumeflowEmerge, s.ContextualVolumeFlowMax)) * s.Quantity * CDbl(IIf(s.DiversityControl, factor, 1)))
            End Get
        End Property

        ''' <summary>
        ''' Gets the maximum exhaust air of the room without the simultaneousness factor.
        ''' </summary>
        Public ReadOnly Property VmaxFumeCupboardsWithoutSimultaneousness() As Double
            Get
                Return _FumeCupboards.Sum(Function(s) CDbl(IIf(s.VIncPossible, s.VolumeflowEmerge, s.ContextualVolumeFlowMax)) * s.Quantity)
            End Get
        End Property
        ''' <summary>
        ''' Gets the reduced required exhaust air of the room by the fume cupboards (= Sum($Fume cupboards $per fume cupboard * $Fume cupboard quantity)).
        ''' </summary>
        Public ReadOnly Property VreducedFumeCupboards() As Double
            Get
                ' Unlike VminFumeCupboards, VRedPossible is ignored here. Every cupboard that is
                ' not shut off contributes its standby flow.
                Return _FumeCupboards.Where(Function(fume) (Not fume.CompleteShutOff)).Sum(Function(fume) fume.VolumeflowStandby * fume.Quantity)
            End Get
        End Property

        ''' <summary>
        ''' Gets the sum of minimum volune flow of room control input devices relating to the room
        ''' (= Sum($Input devices$Supplier and exhaust air part > 0) * Min(Max(Device volumeflow(min), volumeflow(min)), Device volumeflow (max))) * Quantity).
        ''' </summary>
        Public Function VminInputDevices() As Double
            ' Clamps VolumeflowMin to the device limits. With limits 100 and 400, a value of 50
            ' gives 100, 250 stays 250 and 500 gives 400. If the device min exceeds the device
            ' max, the max wins. A part of 0 multiplies by 0 and drops the device; any other part
            ' counts the full flow, not a share of it. An empty sequence gives 0.
            Return _InputDevices.Sum(Function(ByVal out) ((New Double() {(New Double() {out.DeviceVolumeflowMin, out.VolumeflowMin}).Max(), out.DeviceVolumeflowMax}).Min() * out.Quantity * (If(out.AirSupplyExtractPart = 0, 0, 1))))
        End Function

        ''' <summary>
        ''' Gets the sum of minimum volume flow of room control out devices relating to the room.
        ''' (= Sum($Output devices$Supplier and exhaust air part > 0)) * Min(Max(Device volumeflow(min), volumeflow(min)), Device volumeflow (max))) * Quantity).
        ''' </summary>
        Public Function VminOutputDevices() As Double
            ' Same clamp and part filter as VminInputDevices, applied to the output devices.
            Return _OutputDevices.Sum(Function(ByVal out) ((New Double() {(New Double() {out.DeviceVolumeflowMin, out.VolumeflowMin}).Max(), out.DeviceVolumeflowMax}).Min() * out.Quantity * (If(out.AirSupplyExtractPart = 0, 0, 1))))
        End Function

        ''' <summary>
        ''' Gets the sum of minimum volume flow of room control out, which are switched off to group sizes > 0.
        ''' (= Sum($Output devices$Supplier and exhaust air part = 0)) * Min(Max(Device volumeflow(min), volumeflow(min)), Device volumeflow (max))) * Quantity).
        ''' </summary>
        Public Function VminSwitchedOutputDevices() As Double
            ' Unlike the other output sums, only devices with an AirSupplyExtractPart of 0 count.
            ' The smaller of VolumeflowMin and VolumeflowMax is raised to DeviceVolumeflowMin and
            ' capped at DeviceVolumeflowMax. Example: device min 100, min 80 and max 300 give 100
            ' per unit.
            Return _OutputDevices.Sum(Function(ByVal out) ((New Double() {(New Double() {out.DeviceVolumeflowMin, (New Double() {out.VolumeflowMin, out.VolumeflowMax}).Min()}).Max(), out.DeviceVolumeflowMax}).Min() * out.Quantity * (If(out.AirSupplyExtractPart = 0, 1, 0))))
        End Function

        ''' <summary>
        ''' Gets the sum of minimum proportional volume flows (= Sum($Proportional supplier and exhaust air devices$Type (Value/ Reference) > 0$Controller type = LABCONTROLLER (Value/ Reference) * $Proportional supplier and exhaust air devices$Volumeflow(min)) + (Sum($Proportional supplier and exhaust air devices$Type (Value/ Reference) > 0$Controller type = STANDARD TECHNOLOGY) * $Proportional supplier and exhaust air devices$Volumeflow(min) * $Proportional supplier and exhaust air devices$Quantity).
        ''' </summary>
        Public Function VminVariableSupplyExtractAirDevices(seAirType As SupplyExtractAirTypeData) As Double
            ' Both IIf branches yield ContextualVolumeFlowMin, so the controller type does not
            ' change the result. Devices are matched by air type Name. A null seAirType throws
            ' once a device is tested, while an empty sequence returns 0 without touching it.
            Return _VariableSupplyExtractAirDevices.Where(Function(s) s.SupplyExtractAirType.Name = seAirType.Name AndAlso (Not s.CompleteShutOff)).Sum(Function(var) (CDbl(IIf(var.ControllerType.Equals(ControllerTypeData.LABCONTROLLER), var.ContextualVolumeFlowMin, var.ContextualVolumeFlowMin)) * var.Quantity))
        End Function

        ''' <summary>
        ''' Gets the sum of minimum constant volume flows (= Sum($Constant supplier and exhaust air devices$Type (Value/ Reference) > 0) * (Constant supplier and exhaust air devices*Quantity))
        ''' </summary>
        Public Function VminConstantSupplyExtractAirDevices(seAirType As SupplyExtractAirTypeData) As Double
            ' Constant devices have a single Volumeflow, so the min, max, reduced and increased
            ' sums are identical. CompleteShutOff is not consulted.
            Return _ConstantSupplyExtractAirDevices.Where(Function(s) s.SupplyExtractAirType.Name = seAirType.Name).Sum(Function(con) (con.Volumeflow * con.Quantity))
        End Function

        ''' <summary>
        ''' Gets the sum of additional user defined volume flows (Sum($Supplier and exhaust air devices$Type (Value/ Reference) > 0$Supplier and exhaust air part > 0) AND $Additional supplier and exhaust air devices$Type (Value/ Reference) > 0) * $Additional supplier and exhaust air devices$Volumeflow(min) * Additional supplier and exhaust air devices$Quantity).
        ''' </summary>
        Public Function VminAdditionalSupplyExtractAirDevices(seAirType As SupplyExtractAirTypeData) As Double
            Return _AdditionalSupplyExtractAirDevices.Where(Function(s) s.SupplyExtractAirType.Name = seAirType.Name AndAlso (Not s.CompleteShutOff)).Sum(Function(add) (add.ContextualVolumeFlowMin * add.Quantity))
        End Function

        ''' <summary>
        ''' Gets the room required minimum air temperature flow
        ''' (= Sum($Room control $supplier and exhaust air devices$Supplier and exhaust air type $Type (Value/Reference) > 0 complete shut off = false) * $Supplier or exhaust air$Volumeflow(min) * $Supplier and exhaust air devices$Quantity).
        ''' </summary>
        Public Function VminRoomControlInputDevices() As Double
            ' Reads the non-extract devices sorted out in the constructor from the constant,
            ' variable and additional sequences, not _InputDevices.
            Return _SupplyAirDevices.Where(Function(inp) (Not inp.CompleteShutOff)).Sum(Function(inp) (inp.ContextualVolumeFlowMin * inp.Quantity))
        End Function

        ''' <summary>
        ''' Gets the sum of maximum volume flow of room control input devices relating to the room.
        ''' (= Sum($Input devices$Supplier and exhaust air part > 0) * Min(Max(Device volumeflow(min), volumeflow(max)), Device volumeflow (max))) * Quantity).
        ''' </summary>
        Public Function VmaxInputDevices() As Double
            ' Same clamp as the minimum sums, with VolumeflowMax as the value clamped.
            Return _InputDevices.Sum(Function(ByVal out) ((New Double() {(New Double() {out.DeviceVolumeflowMin, out.VolumeflowMax}).Max(), out.DeviceVolumeflowMax}).Min() * out.Quantity * (If(out.AirSupplyExtractPart = 0, 0, 1))))
        End Function

        ''' <summary>
        ''' Gets the sum of maximum volume flow of room control output devices relating to the room.
        ''' (= Sum($Output devices$Supplier and exhaust air part > 0) * Min(Max(Device volumeflow(min), volumeflow(max)), Device volumeflow (max))) * Quantity).
        ''' </summary>
        Public Function VmaxOutputDevices() As Double
            Return _OutputDevices.Sum(Function(ByVal out) ((New Double() {(New Double() {out.DeviceVolumeflowMin, out.VolumeflowMax}).Max(), out.DeviceVolumeflowMax}).Min() * out.Quantity * (If(out.AirSupplyExtractPart = 0, 0, 1))))
        End Function

        ''' <summary>
        ''' Gets sum of maximum proportional or variable volume flows (= Sum($Proportional supplier and exhaust air devices$Type (Value/ Reference) > 0$Controller type = LABCONTROLLER (Value/ Reference) * $Proportional supplier and exhaust air devices$Volumeflow(max)) + (Sum($Proportional supplier and exhaust air devices$Type (Value/ Reference) > 0$Controller type = STANDARD TECHNOLOGY) * $Proportional supplier and exhaust air devices$Volumeflow(max) * $Proportional supplier and exhaust air devices$Quantity).
        ''' </summary>
        Public Function VmaxVariableSupplyExtractAirDevices(seAirType As SupplyExtractAirTypeData) As Double
            ' Both branches yield ContextualVolumeFlowMax. Shut-off devices are included in the
            ' maximum, unlike the minimum.
            Return _VariableSupplyExtractAirDevices.Where(Function(s) s.SupplyExtractAirType.Name = seAirType.Name).Sum(Function(var) (CDbl(IIf(var.ControllerType.Equals(ControllerTypeData.LABCONTROLLER), var.ContextualVolumeFlowMax, var.ContextualVolumeFlowMax)) * var.Quantity))
        End Function

        ''' <summary>
        ''' Gets the sum of maximum constant volume flows.
        ''' </summary>
        Public Function VmaxConstantSupplyExtractAirDevices(seAirType As SupplyExtractAirTypeData) As Double
            Return _ConstantSupplyExtractAirDevices.Where(Function(s) s.SupplyExtractAirType.Name = seAirType.Name).Sum(Function(con) (con.Volumeflow * con.Quantity))
        End Function

        ''' <summary>
        ''' Gets the sum of additional user defined volume flows (Sum($Supplier and exhaust air devices$Type (Value/ Reference) > 0$Supplier and exhaust air part > 0) AND $Additional supplier and exhaust air devices$Type (Value/ Reference) > 0) * $Additional supplier and exhaust air devices$Volumeflow(max) * Additional supplier and exhaust air devices$Quantity).
        ''' </summary>
        Public Function VmaxAdditionalSupplyExtractAirDevices(seAirType As SupplyExtractAirTypeData) As Double
            Return _AdditionalSupplyExtractAirDevices.Where(Function(s) s.SupplyExtractAirType.Name = seAirType.Name).Sum(Function(add) (add.ContextualVolumeFlowMax * add.Quantity))
        End Function

        ''' <summary>
        ''' Gets the sum of differnt supplier and exhaust volume flows (= Sum($Supplier and exhaust air devices$Type (Value/ Reference) > 0$Supplier and exhaust air part > 0) * $Supplier and exhaust air devices$Volumeflow(max) * $Supplier and exhaust air$Quantity).
        ''' </summary>
        Public Function VmaxRoomControlInputDevices() As Double
            ' Includes shut-off devices, unlike VminRoomControlInputDevices.
            Return _SupplyAirDevices.Sum(Function(add) (add.ContextualVolumeFlowMax * add.Quantity))
        End Function

        ''' <summary>
        ''' Gets the sum of room control input reduced devices (= Sum($Input devices$Supplier and exhaust air part (reduced) > 0) * Min(Max(Device volumeflow(min, reduced), volumeflow(standby)), Device volumeflow (max))) * Quantity).
        ''' </summary>
        Public Function VredInputDevices() As Double
            ' Filters on AirSupplyExtractPartVRed, not AirSupplyExtractPart, so a device can be in
            ' the reduced sum but not in the minimum sum, or the other way round.
            Return _InputDevices.Sum(Function(inp) ((New Double() {(New Double() {inp.DeviceVolumeflowMin, inp.VolumeflowStandby}).Max(), inp.DeviceVolumeflowMax}).Min() * inp.Quantity * (If(inp.AirSupplyExtractPartVRed = 0, 0, 1))))
        End Function

        ''' <summary>
        ''' Gets the sum of room control output reduced devices (= Sum($Input devices$Supplier and exhaust air part (reduced) > 0) * Min(Max(Device volumeflow(min, reduced), volumeflow(standby)), Device volumeflow (max))) * Quantity).
        ''' </summary>
        Public Function VredOutputDevices() As Double
            Return _OutputDevices.Sum(Function(ByVal out) ((New Double() {(New Double() {out.DeviceVolumeflowMin, out.VolumeflowStandby}).Max(), out.DeviceVolumeflowMax}).Min() * out.Quantity * (If(out.AirSupplyExtractPartVRed = 0, 0, 1))))
        End Function

        ''' <summary>
        ''' Gets the sum of reduced proportional volume flows (= Sum($Proportional supplier and exhaust air devices$Type (Value/ Reference) > 0$Controller type = STANDARD TECHNOLOGY) * $Proportional supplier and exhaust air devices$Volumeflow(min) * $Proportional supplier and exhaust air devices$Quantity) +( Sum($Proportional supplier and exhaust air devices$Type (Value/ Reference) > 0$Controller type = LABCONTROLLER (Value/ Reference) * $Proportional supplier and exhaust air devices$Volumeflow(standby)).
        ''' </summary>
        Public Function VreducedVariableSupplyExtractAirDevices(seAirType As SupplyExtractAirTypeData) As Double
            ' Only STANDARDCONTROLLER devices fall back to their minimum; LABCONTROLLER and any
            ' other controller type use VolumeflowStandby.
            Return _VariableSupplyExtractAirDevices.Where(Function(s) s.SupplyExtractAirType.Name = seAirType.Name AndAlso (Not s.CompleteShutOff)).Sum(Function(var) (CDbl(IIf(var.ControllerType.Equals(ControllerTypeData.STANDARDCONTROLLER), var.ContextualVolumeFlowMin, var.VolumeflowStandby)) * var.Quantity))
        End Function

        ''' <summary>
        ''' Gets the sum of reduced constant volume flows (= Sum($Constant supplier and exhaust air devices$Type (Value/ Reference) > 0) * (Constant supplier and exhaust air devices*Quantity))
        ''' </summary>
        Public Function VreducedConstantSupplyExtractAirDevices(seAirType As SupplyExtractAirTypeData) As Double
            Return _ConstantSupplyExtractAirDevices.Where(Function(s) s.SupplyExtractAirType.Name = seAirType.Name).Sum(Function(con) (con.Volumeflow * con.Quantity))
        End Function

        ''' <summary>
        ''' Gets the sum of reduced user defined volume flows (Sum($Supplier and exhaust air devices$Type (Value/ Reference) > 0$Supplier and exhaust air part (reduced) > 0) AND $Additional supplier and exhaust air devices$Type (Value/ Reference) > 0) * $Additional supplier and exhaust air devices$Volumeflow(standby) * Additional supplier and exhaust air devices$Quantity).
        ''' </summary>
        Public Function VreducedAdditionalSupplyExtractAirDevices(seAirType As SupplyExtractAirTypeData) As Double
            ' Shut-off additional devices are excluded from the reduced and minimum sums but
            ' included in the maximum and increased ones.
            Return _AdditionalSupplyExtractAirDevices.Where(Function(s) s.SupplyExtractAirType.Name = seAirType.Name AndAlso (Not s.CompleteShutOff)).Sum(Function(add) (add.VolumeflowStandby * add.Quantity))
        End Function

        ''' <summary>
        ''' Gets the sum of increased volume flow of room control input devices (= Sum($Input devices$Supplier and exhaust air part (emerge) > 0) * Min(Max(Device volumeflow(min), volumeflow(emerge)), Device volumeflow (max))) * Quantity).
        ''' </summary>
        Public Function VincInputDevices() As Double
            ' Filters on AirSupplyExtractPartVInc, independently of the minimum and reduced parts.
            Return _InputDevices.Sum(Function(ByVal out) ((New Double() {(New Double() {out.DeviceVolumeflowMin, out.VolumeflowEmerge}).Max(), out.DeviceVolumeflowMax}).Min() * out.Quantity * (If(out.AirSupplyExtractPartVInc = 0, 0, 1))))
        End Function

        ''' <summary>
        ''' Gets the sum of increased volume flow of room control output devices (= Sum($Output devices$Supplier and exhaust air part (emerge) > 0) * Min(Max(Device volumeflow(min), volumeflow(emerge)), Device volumeflow (max))) * Quantity).
        ''' </summary>
        Public Function VincOutputDevices() As Double
            Return _OutputDevices.Sum(Function(ByVal out) ((New Double() {(New Double() {out.DeviceVolumeflowMin, out.VolumeflowEmerge}).Max(), out.DeviceVolumeflowMax}).Min() * out.Quantity * (If(out.AirSupplyExtractPartVInc = 0, 0, 1))))
        End Function

        ''' <summary>
        ''' Gets the sum of proportional volume flows (=sum($Proportional supplier and exhaust air devices$Type (Value/ Reference) > 0$Controller type = LABCONTROLLER (Value/ Reference) * $Proportional supplier and exhaust air devices$Volumeflow(emerge)) + (Sum($Proportional supplier and exhaust air devices$Type (Value/ Reference) > 0$Controller type = STANDARD TECHNOLOGY) * $Proportional supplier and exhaust air devices$Volumeflow(max) * $Proportional supplier and exhaust air devices$Quantity).
        ''' </summary>
        Public Function VincreasedVariableSupplyExtractAirDevices(seAirType As SupplyExtractAirTypeData) As Double
            ' Only STANDARDCONTROLLER devices use their maximum; every other controller type uses
            ' VolumeflowEmerge. Shut-off devices are included.
            Return _VariableSupplyExtractAirDevices.Where(Function(s) s.SupplyExtractAirType.Name = seAirType.Name).Sum(Function(var) (CDbl(IIf(var.ControllerType.Equals(ControllerTypeData.STANDARDCONTROLLER), var.ContextualVolumeFlowMax, var.VolumeflowEmerge)) * var.Quantity))
        End Function

        ''' <summary>
        ''' Gets the sum of emerge user defined volume flows (Sum($Supplier and exhaust air devices$Type (Value/ Reference) > 0$Supplier and exhaust air part > 0) AND $Additional supplier and exhaust air devices$Type (Value/ Reference) > 0) * $Additional supplier and exhaust air devices$Volumeflow (emerge) * $Additional supplier and exhaust air$Quantity).
        ''' </summary>
        Public Function VincreasedAdditionalSupplyExtractAirDevices(seAirType As SupplyExtractAirTypeData) As Double
            Return _AdditionalSupplyExtractAirDevices.Where(Function(s) s.SupplyExtractAirType.Name = seAirType.Name).Sum(Function(add) (add.VolumeflowEmerge * add.Quantity))
        End Function

        ''' <summary>
        ''' Gets the sum of emerge volume flows.
        ''' </summary>
        Public Function VincreasedConstantSupplyExtractAirDevices(seAirType As SupplyExtractAirTypeData) As Double
            Return _ConstantSupplyExtractAirDevices.Where(Function(s) s.SupplyExtractAirType.Name = seAirType.Name).Sum(Function(add) (add.Volumeflow * add.Quantity))
        End Function

        Private Sub CollectDevices(Of T As AbstractSupplyExtractAirData)(devices As IEnumerable(Of T))
            Dim device As T
            For Each device In devices
                ' Only the EXTRACT type goes to the extract list; every other type counts as
                ' supply. This match uses Equals, while the filtering methods compare
                ' SupplyExtractAirType.Name.
                If SupplyExtractAirTypeData.EXTRACT.Equals(device.SupplyExtractAirType) Then
                    _ExtractAirDevices.Add(device)
                Else
                    _SupplyAirDevices.Add(device)
                End If
            Next
        End Sub

        Private Function GetSum(Of T As AbstractSupplyExtractAirData)(l As System.Collections.Generic.IEnumerable(Of T), whereParam As Func(Of T, Boolean), sumParam As Func(Of T, Double)) As Double
            Return l.Where(whereParam).Sum(sumParam)
        End Function

        Private Function GetReducedRequiredRoomExtractAir(requiredRoomExtractAir As Double, outDevice As RoomControlOutputData) As Double
            Return ((requiredRoomExtractAir * outDevice.AirSupplyExtractPart / 100) / outDevice.Quantity)
        End Function

        ''' <summary>
        ''' Disposes the ressources used by this instance of <see cref="RoomBalanceHelper" />.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Me.Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

        ''' <summary>
        ''' Disposes the ressources of this instance of <see cref="RoomBalanceHelper" />.
        ''' </summary>
        ''' <param name="disposing">Disposes the manage ressources too if <c>true</c></param>
        Protected Sub Dispose(disposing As Boolean)
            Try
                If Not myRessourcesDisposed Then
                    ' With disposing False nothing is released, but the instance is still marked
                    ' disposed below.
                    If disposing Then
                        If _RoomData IsNot Nothing Then
                            ' The helper owns everything it was given. Room data and every device
                            ' sequence are disposed here, so callers must not use them afterwards.
                            _RoomData.Dispose()
                        End If
                        If _ConstantSupplyExtractAirDevices IsNot Nothing Then
                            For Each constantSupplyExtractAirDevice As ConstantSupplyExtractAirData In _ConstantSupplyExtractAirDevices
                                constantSupplyExtractAirDevice.Dispose()
                            Next
                        End If
                        If _VariableSupplyExtractAirDevices IsNot Nothing Then
                            For Each variableSupplyExtractAirDevice As VariableSupplyExtractAirData In _VariableSupplyExtractAirDevices
                                variableSupplyExtractAirDevice.Dispose()
                            Next
                        End If
                        If _AdditionalSupplyExtractAirDevices IsNot Nothing Then
                            For Each additionalSupplyExtractAirDevice As AdditionalSupplyExtractAirData In _AdditionalSupplyExtractAirDevices
                                additionalSupplyExtractAirDevice.Dispose()
                            Next
                        End If
                        If _FumeCupboards IsNot Nothing Then
                            For Each fumeCupboard As FumeCupboardData In _FumeCupboards
                                fumeCupboard.Dispose()
                            Next
                        End If

                        If _SupplyAirDevices IsNot Nothing Then
                            ' The devices in these two lists came from the sequences disposed
                            ' above, so each of them is disposed a second time here. Their Dispose
                            ' must tolerate repeat calls.
                            For Each supplyAirDevice As AbstractSupplyExtractAirData In _SupplyAirDevices
                                supplyAirDevice.Dispose()
                            Next
                            _SupplyAirDevices.Clear()
                        End If
                        If _ExtractAirDevices IsNot Nothing Then
                            For Each extractAirDevice As AbstractSupplyExtractAirData In _ExtractAirDevices
                                extractAirDevice.Dispose()
                            Next
                            _ExtractAirDevices.Clear()
                        End If
                        If _OutputDevices IsNot Nothing Then
                            For Each output As RoomControlOutputData In _OutputDevices
                                output.Dispose()
                            Next
                        End If
                        If _InputDevices IsNot Nothing Then
                            For Each input As RoomControlInputData In _InputDevices
                                input.Dispose()
                            Next
                        End If
                        ' _RoomData is disposed but not cleared, so the room properties still read
                        ' the disposed object. Every collection-based method fails on a null
                        ' source from here on.
                        _ConstantSupplyExtractAirDevices = Nothing
                        _VariableSupplyExtractAirDevices = Nothing
                        _AdditionalSupplyExtractAirDevices = Nothing
                        _FumeCupboards = Nothing
                        _SupplyAirDevices = Nothing
                        _ExtractAirDevices = Nothing
                        _OutputDevices = Nothing
                        _InputDevices = Nothing
                    End If
                End If
                ' This line is reached only if no Dispose above threw. After an exception the flag
                ' stays False, and a later call repeats the whole pass, disposing again the
                ' devices already handled.
                myRessourcesDisposed = True
            Catch ex As Exception
                ' Exceptions are logged and swallowed, so Dispose never throws to the caller.
                Log.[Error](ex)
            End Try
        End Sub

    End Class
End Namespace
