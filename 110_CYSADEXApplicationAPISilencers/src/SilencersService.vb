' Exposes silencer calculations and order-code handling through the ISilencersService interface,
' forwarding each request to SilencersCalculation, SilencersOrderCode or
' SilencersWizardCalculations. Parameterized read-only properties call the matching
' Calculate/Calulate functions, which call the library directly; array results are marshaled as
' COM SAFEARRAYs of doubles, and the "2" variants return List(Of Double). Init fixes the thread
' culture, moves the process current directory to the assembly folder and runs the bootstrapper;
' no other member calls it. GetSpecificSilencerByOrderCode parses an order code and chains the
' calculations, feeding the pressure drop and velocity into the sound power level. The split
' methods turn one order code into part order codes and accessories with their amounts.
Imports CYSADEX.Core.Boostrapper
Imports CYSADEX.Productgroup.Silencers
Imports CYSADEX.Productgroup.Silencers.[Lib]
Imports CYSADEX.Productgroup.Silencers.Data
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode
Imports System.IO
Imports System.Globalization
Imports System.Reflection
Imports System.Runtime.InteropServices

Public Class SilencersService
    Implements ISilencersService

#Region "Properties"

    ''' <summary>
    ''' Forwards to CalculateAirPressureDrop; GetSpecificSilencerByOrderCode reads it to obtain the
    ''' pressure drop that it later passes on to SoundPowerLevel.
    ''' </summary>
    ReadOnly Property AirPressureDrop(sSerie As String, dVolumeflow As Double, dSplThickness As Double, dSlotWidth As Double, dWidth As Double, dHeight As Double, dLength As Double) As Double
        Get
            Return CalculateAirPressureDrop(sSerie, dVolumeflow, dSplThickness, dSlotWidth, dWidth, dHeight, dLength)
        End Get
    End Property
    ReadOnly Property AirVelocity(sSerie As String, dVolumeflow As Double, dSlotWidth As Double, nSplitters As Integer, dWidth As Double, dHeight As Double) As Double Implements ISilencersService.AirVelocity
        Get
            Return CalulateAirVelocity(sSerie, dVolumeflow, dSlotWidth, nSplitters, dWidth, dHeight)
        End Get
    End Property
    ReadOnly Property AirVolumeFlow(sSerie As String, dVelSlot As Double, dSlotWidth As Double, nSplitters As Integer, dWidth As Double, dHeight As Double) As Double Implements ISilencersService.AirVolumeFlow
        Get
            Return CalulateAirVolumeFlow(sSerie, dVelSlot, dSlotWidth, nSplitters, dWidth, dHeight)
        End Get
    End Property
    ''' <summary>
    ''' The MarshalAs on the return type makes COM clients receive a SAFEARRAY of VT_R8 doubles
    ''' rather than a managed array.
    ''' </summary>
    ReadOnly Property InsertionLoss(sProductType As String, nSplThickness As Integer, nSlotWidth As Integer, dLength As Double) As <MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_R8)> Double() Implements ISilencersService.InsertionLoss
        Get
            Return CalulateInsertionLoss(sProductType, nSplThickness, nSlotWidth, dLength)
        End Get
    End Property
    ''' <summary>
    ''' Returns the same values as InsertionLoss, but as a List for .NET callers that do not need
    ''' the COM array form.
    ''' </summary>
    ReadOnly Property InsertionLoss2(sProductType As String, nSplThickness As Integer, nSlotWidth As Integer, dLength As Double) As List(Of Double) Implements ISilencersService.InsertionLoss2
        Get
            Return CalulateInsertionLoss2(sProductType, nSplThickness, nSlotWidth, dLength)
        End Get
    End Property
    ReadOnly Property SoundPowerLevel(sSerie As String, dVelocity As Double, dDeltaP As Double, dSplThickness As Double, dSlotWidth As Double, dWidth As Double, dHeight As Double) As <MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_R8)> Double() Implements ISilencersService.SoundPowerLevel
        Get
            Return CalulateSoundPowerLevel(sSerie, dVelocity, dDeltaP, dSplThickness, dSlotWidth, dWidth, dHeight)
        End Get
    End Property
    ReadOnly Property SoundPowerLevel2(sSerie As String, dVelocity As Double, dDeltaP As Double, dSplThickness As Double, dSlotWidth As Double, dWidth As Double, dHeight As Double) As List(Of Double) Implements ISilencersService.SoundPowerLevel2
        Get
            Return CalculateSoundPowerLevel2(sSerie, dVelocity, dDeltaP, dSplThickness, dSlotWidth, dWidth, dHeight)
        End Get
    End Property
    ReadOnly Property Weight(sProductType As String, dSplThickness As Double, dSlotWidth As Double, nSplitters As Integer, dWidth As Double, dHeight As Double, dLength As Double, bHasPerfPlate As Boolean, bHasCounterFrame As Boolean, bHasFlange As Boolean) As Double Implements ISilencersService.Weight
        Get
            Return CalculateWeight(sProductType, dSplThickness, dSlotWidth, nSplitters, dWidth, dHeight, dLength, bHasPerfPlate, bHasCounterFrame, bHasFlange)
        End Get
    End Property

    ''' <summary>
    ''' Kept to satisfy the interface's SlotWidth member; the result is identical to
    ''' CaluclateSlotWidth, which it simply calls.
    ''' </summary>
    <Obsolete("Please use function 'CalculateSlotWidth'.")>
    Function SlotWidth(nThickness As Integer, nSplitters As Integer, nWidth As Integer) As Integer Implements ISilencersService.SlotWidth
        Return CaluclateSlotWidth(nThickness, nSplitters, nWidth)
    End Function

#End Region

#Region "Methods"

    Sub Init(fentarioDataResourceFile As String) Implements ISilencersService.Init
        ' CurrentCulture is per thread, so only the calling thread gets invariant number
        ' formatting ('.' as decimal separator); GetSplittersSortedList sets it again for this
        ' reason.
        Dim currentCulture As CultureInfo = CultureInfo.InvariantCulture
        Threading.Thread.CurrentThread.CurrentCulture = currentCulture


        ' Changing the current directory affects the whole process, so any relative path opened
        ' afterwards, by this class or elsewhere, resolves against the folder containing this
        ' assembly.
        Dim strCurrentFilePath As String = Path.GetDirectoryName(Assembly.GetExecutingAssembly().Location)
        My.Computer.FileSystem.CurrentDirectory = strCurrentFilePath

        ' Runs after the culture and directory are set, so whatever the bootstrapper loads through
        ' relative paths or culture-sensitive parsing sees those settings.
        CYSADEX.Core.Boostrapper.Bootstrap.Bootstrapper.Run()
    End Sub


    Function CalculateAirPressureDrop(sSerie As String, dVolumeflow As Double, dSplThickness As Double, dSlotWidth As Double, dWidth As Double, dHeight As Double, dLength As Double) As Double Implements ISilencersService.CalculateAirPressureDrop
        Return SilencersCalculation.AirPressureDrop(sSerie, dVolumeflow, dSplThickness, dSlotWidth, dWidth, dHeight, dLength)
    End Function

    Function CalulateAirVelocity(sSerie As String, dVolumeflow As Double, dSlotWidth As Double, nSplitters As Integer, dWidth As Double, dHeight As Double) As Double Implements ISilencersService.CalulateAirVelocity
        Return SilencersCalculation.AirVelocity(sSerie, dVolumeflow, dSlotWidth, nSplitters, dWidth, dHeight)
    End Function

    Function CalulateAirVolumeFlow(sSerie As String, dVelSlot As Double, dSlotWidth As Double, nSplitters As Integer, dWidth As Double, dHeight As Double) As Double Implements ISilencersService.CalulateAirVolumeFlow
        Return SilencersCalculation.AirVolumeFlow(sSerie, dVelSlot, dSlotWidth, nSplitters, dWidth, dHeight)
    End Function

    Function CalulateInsertionLoss(sProductType As String, nSplThickness As Integer, nSlotWidth As Integer, dLength As Double) As <MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_R8)> Double() Implements ISilencersService.CalulateInsertionLoss
        Return SilencersCalculation.InsertionLoss(sProductType, nSplThickness, nSlotWidth, dLength)
    End Function

    Function CalulateInsertionLoss2(sProductType As String, nSplThickness As Integer, nSlotWidth As Integer, dLength As Double) As List(Of Double) Implements ISilencersService.CalulateInsertionLoss2
        ' ToList copies the array returned by SilencersCalculation.InsertionLoss into a new List.
        Return SilencersCalculation.InsertionLoss(sProductType, nSplThickness, nSlotWidth, dLength).ToList
    End Function

    Function CalulateSoundPowerLevel(sSerie As String, dVelocity As Double, dDeltaP As Double, dSplThickness As Double, dSlotWidth As Double, dWidth As Double, dHeight As Double) As <MarshalAs(UnmanagedType.SafeArray, SafeArraySubType:=VarEnum.VT_R8)> Double() Implements ISilencersService.CalulateSoundPowerLevel
        Return SilencersCalculation.SoundPowerLevel(sSerie, dVelocity, dDeltaP, dSplThickness, dSlotWidth, dWidth, dHeight)
    End Function

    Function CalculateSoundPowerLevel2(sSerie As String, dVelocity As Double, dDeltaP As Double, dSplThickness As Double, dSlotWidth As Double, dWidth As Double, dHeight As Double) As List(Of Double) Implements ISilencersService.CalculateSoundPowerLevel2
        ' Same computation as CalulateSoundPowerLevel, copied into a List instead of being
        ' returned as an array.
        Return SilencersCalculation.SoundPowerLevel(sSerie, dVelocity, dDeltaP, dSplThickness, dSlotWidth, dWidth, dHeight).ToList
    End Function

    Function CalculateWeight(sProductType As String, dSplThickness As Double, dSlotWidth As Double, nSplitters As Integer, dWidth As Double, dHeight As Double, dLength As Double, bHasPerfPlate As Boolean, bHasCounterFrame As Boolean, bHasFlange As Boolean) As Double Implements ISilencersService.CalculateWeight
        Return SilencersCalculation.Weight(sProductType, dSplThickness, dSlotWidth, nSplitters, dWidth, dHeight, dLength, bHasPerfPlate, bHasCounterFrame, bHasFlange)
    End Function

    Public Function CaluclateSlotWidth(nThickness As Integer, nSplitters As Integer, nWidth As Integer) As Integer Implements ISilencersService.CaluclateSlotWidth
        Return SilencersCalculation.SlotWidth(nThickness, nSplitters, nWidth)
    End Function

    ''' <summary>
    ''' Returns a flat array: pressure drop at index 0, air velocity at 1, then all insertion loss
    ''' values, then all sound power values, and the weight last. If both band arrays held 8 values,
    ''' the array would have 1 + 1 + 8 + 8 + 1 = 19 entries and the weight would be at index 18.
    ''' Values are appended only after every calculation has run, so a failure while parsing or
    ''' calculating returns an empty array with errorMessage set.
    ''' </summary>
    Function GetSpecificSilencerByOrderCode(OrderCode As String, splitters As Double, width As Double, airVolumeFlow As Double, ByRef errorMessage As String) As Double() Implements ISilencersService.GetSpecificSilencerByOrderCode
        Dim silencerTechData As New List(Of Double)

        ' Reset up front so that a caller can treat an empty errorMessage as success.
        errorMessage = String.Empty

        Dim orderKey As SilencersOrderCode
        Try
            orderKey = New SilencersOrderCode(OrderCode)

            ' The serie text from Part(eOrderCodePart.Serie) is passed to InsertionLoss and
            ' Weight, while the other calculations receive orderKey.Serie.
            Dim sSerie As String = orderKey.Part(eOrderCodePart.Serie)

            Dim airPresureDrop As Double = AirPressureDrop(orderKey.Serie, airVolumeFlow, orderKey.SplitterThickness, orderKey.SlotWidth, orderKey.Width, orderKey.Height, orderKey.Length)
            Dim dAirVelocity As Double = AirVelocity(orderKey.Serie, airVolumeFlow, orderKey.SlotWidth, orderKey.SplitterAmount, orderKey.Width, orderKey.Height)
            Dim aInsertionLoss As Double() = InsertionLoss(sSerie, orderKey.SplitterThickness, orderKey.SlotWidth, orderKey.Length)
            Dim dSplThickness As Double = CDbl(orderKey.SplitterThickness)
            Dim dSlotWidth As Double = CDbl(orderKey.SlotWidth)
            Dim dWidth As Double = orderKey.Width
            Dim dHeight As Double = orderKey.Height
            ' Must follow the pressure drop and velocity calculations, because it consumes both
            ' results.
            Dim aSoundPowerLevel As Double() = SoundPowerLevel(orderKey.Serie, dAirVelocity, airPresureDrop, dSplThickness, dSlotWidth, dWidth, dHeight)

            Dim nSplitters As Integer = orderKey.SplitterAmount
            Dim dLength As Double = orderKey.Length
            Dim bHasPerfPlate As Boolean = orderKey.HasPerfPlate
            ' Counter frame and flange are always False here, so the weight never includes them,
            ' whatever the order code contains.
            Dim bHasCounterFrame As Boolean = False
            Dim bHasFlange As Boolean = False

            Dim weightInKg As Double = Weight(sSerie, dSplThickness, dSlotWidth, nSplitters, dWidth, dHeight, dLength, bHasPerfPlate, bHasCounterFrame, bHasFlange)

            silencerTechData.Add(airPresureDrop)
            silencerTechData.Add(dAirVelocity)
            ' AddRange keeps the band order produced by the calculations, so callers locate each
            ' band by its offset after index 1.
            silencerTechData.AddRange(aInsertionLoss)
            silencerTechData.AddRange(aSoundPowerLevel)
            silencerTechData.Add(weightInKg)
        Catch ex As Exception
            ' Only the message is kept; the exception itself is not rethrown.
            errorMessage = ex.Message
        End Try

        Return silencerTechData.ToArray()
    End Function

    ''' <summary>
    ''' Short overload: width and height are fixed, there is no perforated plate, and NaN is passed
    ''' for maximum air velocity and maximum sound power level so those limits stay unset.
    ''' </summary>
    Function GetSplittersSortedList(aSplitterType As String(), dWidth As Double, dHeight As Double, dLength As Double,
                                    bIsLengthFix As Boolean, dVolumeFlow As Double, dMaxPressureDrop As Double, aInsertionLoss As Double(),
                                    bSpecifyWholeOctaveBand As Boolean) As SortedList(Of String, System.String()) Implements ISilencersService.GetSplittersSortedList
        Return GetSplittersSortedList(aSplitterType, dWidth, True, dHeight, True, dLength, bIsLengthFix, False, dVolumeFlow, Double.NaN, Double.NaN, dMaxPressureDrop, aInsertionLoss, bSpecifyWholeOctaveBand)
    End Function

    ''' <summary>
    ''' Builds a selection request for a square, single-stack attenuator and returns the list that
    ''' SilencersWizardCalculations fills. aInsertionLoss is indexed by octave band: 0 = 63 Hz, 1 =
    ''' 125 Hz, 2 = 250 Hz, 3 = 500 Hz, up to 7 = 8 kHz. It needs at least 3 entries, and 8 when
    ''' bSpecifyWholeOctaveBand is True.
    ''' </summary>
    Function GetSplittersSortedList(aSplitterType As String(), dWidth As Double, bIsWidthFix As Boolean, dHeight As Double, bIsHeightFix As Boolean, dLength As Double,
                                    bIsLengthFix As Boolean, bWithPerfPlate As Boolean, dVolumeFlow As Double, dMaxAirVelocity As Double, dMaxSoundPowerLevel As Double,
                                    dMaxPressureDrop As Double, aInsertionLoss As Double(), bSpecifyWholeOctaveBand As Boolean) As SortedList(Of String, System.String()) Implements ISilencersService.GetSplittersSortedList
        ' Set here as well, because this call may run on a thread other than the one that called
        ' Init.
        Dim currentCulture As CultureInfo = CultureInfo.InvariantCulture
        Threading.Thread.CurrentThread.CurrentCulture = currentCulture
        Dim htmlSpecific As New SortedList(Of String, System.String())
        Dim htmlSpecificSubSilencer As New SortedList(Of String, System.String())

        Dim silencerSelectionData As New SilencersSelectionData(aSplitterType)
        With silencerSelectionData.ProductSelectionData
            .Category = [Lib].AttenuatorCategory.Square
            .Type = [Lib].AttenuatorType.Stack_Single

            .FixedWidthIsChecked = bIsWidthFix
            ' Each dimension is passed as a maximum; its Fixed...IsChecked flag determines whether
            ' that value is a fixed size.
            .WidthMax.Value = dWidth

            .FixedHeightIsChecked = bIsHeightFix
            .HeightMax.Value = dHeight

            .FixedLengthIsChecked = bIsLengthFix
            .LengthMax.Value = dLength

            .WithPerfPlate = bWithPerfPlate
            .AirVolumeFlow.Value = dVolumeFlow
            .AirPressureDrop.Value = dMaxPressureDrop

            ' NaN means "no limit given": the corresponding field is left at its default, not set
            ' to NaN.
            If Not Double.IsNaN(dMaxAirVelocity) Then .AirVelocity.Value = dMaxAirVelocity
            If Not Double.IsNaN(dMaxSoundPowerLevel) Then .SoundPowerLevel.Value = dMaxSoundPowerLevel

            .SpecifyWholeOctaveBand = bSpecifyWholeOctaveBand
            ' The 250 Hz attenuation is always required. The other seven bands are read only when
            ' the whole octave band is specified, so a 3-element array is enough otherwise.
            .AttenuationAt250Hz.Value = aInsertionLoss(2)
            If bSpecifyWholeOctaveBand = True Then
                .AttenuationAt63Hz.Value = aInsertionLoss(0)
                .AttenuationAt125Hz.Value = aInsertionLoss(1)
                .AttenuationAt500Hz.Value = aInsertionLoss(3)
                .AttenuationAt1kHz.Value = aInsertionLoss(4)
                .AttenuationAt2kHz.Value = aInsertionLoss(5)
                .AttenuationAt4kHz.Value = aInsertionLoss(6)
                .AttenuationAt8kHz.Value = aInsertionLoss(7)
            End If
        End With

        ' Fills both lists; only htmlSpecific is returned to the caller.
        SilencersWizardCalculations.FillSplittersListFixedWidth(silencerSelectionData, htmlSpecific, htmlSpecificSubSilencer, Nothing)

        Return htmlSpecific
    End Function

    ''' <summary>
    ''' Returns False with four empty arrays only when the order code cannot be parsed. Otherwise it
    ''' returns True, even if the split produces no part codes or accessories.
    ''' </summary>
    Function TryGetSplitOrdercodes(orderCode As String, splitters As Double, width As Double, ByRef orderCodes() As String, ByRef orderCodeAmounts() As Integer, ByRef accessories() As String, ByRef accessoriesAmounts() As Integer) As Boolean Implements ISilencersService.TryGetSplitOrdercodes
        Dim sixOrdercodeAmounts As Dictionary(Of IOrdercodeBase, Integer)
        Dim accessoriesWithAmount As Dictionary(Of String, Integer)
        Dim sixOrderCode As SilencersOrderCode

        Try
            sixOrderCode = New SilencersOrderCode(orderCode)
        Catch ex As Exception
            sixOrderCode = Nothing
            ' Every ByRef array is assigned before returning, so callers never receive Nothing
            ' from a parse failure.
            orderCodes = New String() {}
            orderCodeAmounts = New Integer() {}
            accessories = New String() {}
            accessoriesAmounts = New Integer() {}
            Return False
        End Try


        sixOrdercodeAmounts = New Dictionary(Of IOrdercodeBase, Integer)()
        accessoriesWithAmount = New Dictionary(Of String, Integer)()

        ' Fills the two dictionaries passed in; this method reads only their contents afterwards.
        sixOrderCode.TryGetSplitOrdercodes(sixOrdercodeAmounts, accessoriesWithAmount)

        ' orderCodes and orderCodeAmounts are parallel: index i of each describes the same part
        ' code, in dictionary enumeration order.
        If sixOrdercodeAmounts.Count > 0 Then
            ReDim orderCodes(sixOrdercodeAmounts.Count - 1)
            ReDim orderCodeAmounts(sixOrdercodeAmounts.Count - 1)

            Dim i As Integer = 0
            For Each kvpSilencer As KeyValuePair(Of IOrdercodeBase, Integer) In sixOrdercodeAmounts
                ' Each part's text comes from the key's ToString.
                orderCodes(i) = kvpSilencer.Key.ToString()
                orderCodeAmounts(i) = kvpSilencer.Value
                i += 1
            Next
        Else
            orderCodes = New String() {}
            orderCodeAmounts = New Integer() {}
        End If


        ' A Dictionary enumerates Keys and Values in the same order, so accessories(i) pairs with
        ' accessoriesAmounts(i).
        accessories = accessoriesWithAmount.Keys.ToArray()
        accessoriesAmounts = accessoriesWithAmount.Values.ToArray()
        Return True
    End Function

    ''' <summary>
    ''' Maps each parsable input order code to a flat string array: the number of part codes, then
    ''' (amount, code) pairs for the parts, then (amount, name) pairs for the accessories. For
    ''' example, parts A×2 and B×1 plus accessory X×4 give {"2", "2", "A", "1", "B", "4", "X"}. The
    ''' accessory count is not stored, so readers derive it as (length − 1 − 2 × partCount) / 2.
    ''' Codes that fail to parse are left out.
    ''' </summary>
    Function TryGetSplitArrayOfOrdercodes(orderCodes As String(), splitters As Double(), widths As Double()) As SortedList(Of String, System.String()) Implements ISilencersService.TryGetSplitArrayOfOrdercodes
        Dim result As New SortedList(Of String, String())
        Dim sixOrderCode As SilencersOrderCode
        Dim list As List(Of String)

        For Each orderCode As String In orderCodes
            ' sixOrderCode is assigned on both paths of this Try, so a failed parse never reuses
            ' the previous iteration's order code.
            Try
                sixOrderCode = New SilencersOrderCode(orderCode)
            Catch ex As Exception
                sixOrderCode = Nothing
            End Try

            ' New dictionaries on every iteration keep one order code's parts from mixing with
            ' another's.
            Dim sixOrdercodeAmounts As New Dictionary(Of IOrdercodeBase, Integer)()
            Dim accessoriesWithAmount As New Dictionary(Of String, Integer)()

            If sixOrderCode IsNot Nothing Then
                list = New List(Of String)
                sixOrderCode.TryGetSplitOrdercodes(sixOrdercodeAmounts, accessoriesWithAmount)
                list.Add(sixOrdercodeAmounts.Count.ToString())

                For Each plateAmount As KeyValuePair(Of IOrdercodeBase, Integer) In sixOrdercodeAmounts
                    ' The amount is written before the code, the reverse of the code/amount order
                    ' used by TryGetSplitOrdercodes.
                    list.Add(plateAmount.Value.ToString())
                    list.Add(plateAmount.Key.ToString())
                Next
                For Each accessoryAmount As KeyValuePair(Of String, Integer) In accessoriesWithAmount
                    list.Add(accessoryAmount.Value.ToString())
                    list.Add(accessoryAmount.Key.ToString())
                Next

                ' SortedList.Add throws on a key already present, so a valid order code repeated
                ' in the input raises an exception from this method.
                result.Add(orderCode, list.ToArray())
            End If
        Next

        Return result
    End Function

#End Region
End Class
