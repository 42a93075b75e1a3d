' Declares the contract for a silencer calculation service. It has an initializer that takes a
' resource folder path, then calculations of pressure drop, air velocity, volume flow, insertion
' loss, sound power level, weight and slot width, then order-code and splitter selection lookups.
' Most calculations come as a Calculate-style function plus a read-only parameterized property
' with identical parameters and result. Array results are tagged for COM marshalling as SAFEARRAYs
' of doubles, and the "2" variants return List(Of Double) instead.
Imports System.Runtime.InteropServices

''' <summary>
''' Implementers must provide both the function and the property of each pair. Nothing here ties
''' their results together, so keep both in step when changing one.
''' </summary>
Public Interface ISilencersService

    ''' <summary>
    ''' Init is the only member taking a folder path. The interface itself does not enforce calling
    ''' it before the other members.
    ''' </summary>
    Sub Init(ByVal fentarioResourceFolder As String)

    ''' <summary>
    ''' Unlike the velocity and volume-flow members, this uses splitter thickness and length but not
    ''' a splitter count. It also has no matching property.
    ''' </summary>
    Function CalculateAirPressureDrop(ByVal sSerie As String, ByVal dVolumeflow As Double, ByVal dSplThickness As Double, ByVal dSlotWidth As Double,
                                      ByVal dWidth As Double, ByVal dHeight As Double, ByVal dLength As Double) As Double

    Function CalulateAirVelocity(ByVal sSerie As String, ByVal dVolumeflow As Double, ByVal dSlotWidth As Double, ByVal nSplitters As Integer,
                                 ByVal dWidth As Double, ByVal dHeight As Double) As Double

    ''' <summary>
    ''' A VB parameterized property, so callers index it like AirVelocity(serie, flow, slot, n, w,
    ''' h) and get the same Double as CalulateAirVelocity.
    ''' </summary>
    ReadOnly Property AirVelocity(ByVal sSerie As String, ByVal dVolumeflow As Double, ByVal dSlotWidth As Double, ByVal nSplitters As Integer,
                                  ByVal dWidth As Double, ByVal dHeight As Double) As Double

    Function CalulateAirVolumeFlow(ByVal sSerie As String, ByVal dVelSlot As Double, ByVal dSlotWidth As Double, ByVal nSplitters As Integer,
                                   ByVal dWidth As Double, ByVal dHeight As Double) As Double

    ReadOnly Property AirVolumeFlow(ByVal sSerie As String, ByVal dVelSlot As Double, ByVal dSlotWidth As Double, ByVal nSplitters As Integer,
                                    ByVal dWidth As Double, ByVal dHeight As Double) As Double

    ''' <summary>
    ''' Thickness and slot width are Integer here but Double in the other calculations, so callers
    ''' must round before calling. The MarshalAs hint makes COM clients receive a SAFEARRAY of
    ''' VT_R8, which is 8-byte reals.
    ''' </summary>
    Function CalulateInsertionLoss(ByVal sProductType As String, ByVal nSplThickness As Integer, ByVal nSlotWidth As Integer,
                                   ByVal dLength As Double) As <MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_R8)> Double()

    ReadOnly Property InsertionLoss(ByVal sProductType As String, ByVal nSplThickness As Integer, ByVal nSlotWidth As Integer,
                                    ByVal dLength As Double) As <MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_R8)> Double()

    ''' <summary>
    ''' Same inputs as CalulateInsertionLoss, but it returns List(Of Double) with no marshalling
    ''' hint, which suits .NET callers.
    ''' </summary>
    Function CalulateInsertionLoss2(ByVal sProductType As String, ByVal nSplThickness As Integer, ByVal nSlotWidth As Integer,
                                    ByVal dLength As Double) As List(Of Double)

    ReadOnly Property InsertionLoss2(ByVal sProductType As String, ByVal nSplThickness As Integer, ByVal nSlotWidth As Integer,
                                     ByVal dLength As Double) As List(Of Double)

    ''' <summary>
    ''' Takes a velocity and a pressure drop directly rather than deriving them from a volume flow.
    ''' The result is marshalled like the insertion loss array.
    ''' </summary>
    Function CalulateSoundPowerLevel(ByVal sSerie As String, ByVal dVelocity As Double, ByVal dDeltaP As Double, ByVal dSplThickness As Double,
                                     ByVal dSlotWidth As Double, ByVal dWidth As Double, ByVal dHeight As Double) As <MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_R8)> Double()

    ReadOnly Property SoundPowerLevel(ByVal sSerie As String, ByVal dVelocity As Double, ByVal dDeltaP As Double, ByVal dSplThickness As Double,
                                      ByVal dSlotWidth As Double, ByVal dWidth As Double, ByVal dHeight As Double) As <MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_R8)> Double()

    Function CalculateSoundPowerLevel2(ByVal sSerie As String, ByVal dVelocity As Double, ByVal dDeltaP As Double, ByVal dSplThickness As Double,
                                       ByVal dSlotWidth As Double, ByVal dWidth As Double, ByVal dHeight As Double) As List(Of Double)

    ReadOnly Property SoundPowerLevel2(ByVal sSerie As String, ByVal dVelocity As Double, ByVal dDeltaP As Double, ByVal dSplThickness As Double,
                                       ByVal dSlotWidth As Double, ByVal dWidth As Double, ByVal dHeight As Double) As List(Of Double)

    ''' <summary>
    ''' The three Boolean flags are the only inputs that select optional parts. Every other input is
    ''' a dimension or a count.
    ''' </summary>
    Function CalculateWeight(ByVal sProductType As String, ByVal dSplThickness As Double, ByVal dSlotWidth As Double, ByVal nSplitters As Integer,
                             ByVal dWidth As Double, ByVal dHeight As Double, ByVal dLength As Double, ByVal bHasPerfPlate As Boolean,
                             ByVal bHasCounterFrame As Boolean, ByVal bHasFlange As Boolean) As Double

    ReadOnly Property Weight(ByVal sProductType As String, ByVal dSplThickness As Double, ByVal dSlotWidth As Double, ByVal nSplitters As Integer,
                             ByVal dWidth As Double, ByVal dHeight As Double, ByVal dLength As Double, ByVal bHasPerfPlate As Boolean,
                             ByVal bHasCounterFrame As Boolean, ByVal bHasFlange As Boolean) As Double

    ''' <summary>
    ''' All inputs and the result are Integer, so any fractional slot width cannot be represented.
    ''' </summary>
    Function CaluclateSlotWidth(ByVal nThickness As Integer, ByVal nSplitters As Integer, ByVal nWidth As Integer) As Integer

    ''' <summary>
    ''' The Obsolete attribute warns callers at build time and points them to CaluclateSlotWidth,
    ''' which has the same parameters.
    ''' </summary>
    <Obsolete("Please use function 'CaluclateSlotWidth'.")>
    Function SlotWidth(ByVal nThickness As Integer, ByVal nSplitters As Integer, ByVal nWidth As Integer) As Integer

    ''' <summary>
    ''' Returns a Double array and also reports through the ByRef errorMessage, so callers should
    ''' inspect both.
    ''' </summary>
    Function GetSpecificSilencerByOrderCode(ByVal orderCode As String, ByVal splitters As Double, ByVal width As Double, ByVal airVolumeFlow As Double, ByRef errorMessage As String) As Double()

    ''' <summary>
    ''' Overloads are chosen by argument count, 9 here and 14 below. In both, the SortedList holds
    ''' each key once and enumerates entries in key order.
    ''' </summary>
    Function GetSplittersSortedList(ByVal aSplitterType As String(), ByVal dWidth As Double, ByVal dHeight As Double, ByVal dLength As Double, ByVal bIsLengthFix As Boolean,
                                    ByVal dVolumeFlow As Double, ByVal dMaxPressureDrop As Double, ByVal aInsertionLoss As Double(), ByVal bSpecifyWholeOctaveBand As Boolean) As SortedList(Of String, String())

    ''' <summary>
    ''' Adds fixed-width and fixed-height flags, a perforated-plate flag, and maximum air velocity
    ''' and sound power limits to the first overload's inputs.
    ''' </summary>
    Function GetSplittersSortedList(ByVal aSplitterType As String(), ByVal dWidth As Double, ByVal bIsWidthFix As Boolean, ByVal dHeight As Double, ByVal bIsHeightFix As Boolean, ByVal dLength As Double, ByVal bIsLengthFix As Boolean, ByVal bWithPerfPlate As Boolean,
                                    ByVal dVolumeFlow As Double, ByVal dMaxAirVelocity As Double, ByVal dMaxSoundPowerLevel As Double, ByVal dMaxPressureDrop As Double, ByVal aInsertionLoss As Double(), ByVal bSpecifyWholeOctaveBand As Boolean) As SortedList(Of String, String())

    ''' <summary>
    ''' Returns its results through four ByRef arrays and a Boolean.
    ''' </summary>
    <Obsolete("Not used.")>
    Function TryGetSplitOrdercodes(ByVal orderCode As String, ByVal splitters As Double, ByVal width As Double, ByRef orderCodes As String(), ByRef orderCodeAmounts As Integer(), ByRef accessories As String(), ByRef accessoriesAmounts As Integer()) As Boolean

    ''' <summary>
    ''' Takes arrays of order codes, splitters and widths and returns a SortedList, with no ByRef
    ''' outputs.
    ''' </summary>
    Function TryGetSplitArrayOfOrdercodes(ByVal orderCodes As String(), ByVal splitters As Double(), ByVal widths As Double()) As SortedList(Of String, String())

End Interface
