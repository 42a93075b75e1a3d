' Holds the volume-flow settings of a room-control input/output function and keeps an order code's
' options in step with them. Property setters store values and mark them dirty. For the reduced
' and increased supply/extract shares, they also schedule a debounced recalculation that runs the
' subclass's DoCalculate one second after the last change. For EASYLAB rooms, SyncOrdercode reads
' the subclass's option getters, writes room and controller figures into the order code and locks
' the options, then raises at most one OrderCode change at the end. A validation checks that the
' configured volume flows fit the device's range, and the controller collections passed to the
' constructor feed the supply and extract sums.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Enumeration
Imports Tools.Interchange
Imports CYSADEX.Core.Math
Imports CYSADEX.Productgroup.LabControl.Accessories
Imports CYSADEX.Core
Imports CYSADEX.Core.Converter
Imports NLog
Imports CYSADEX.Core.Validation
Imports System.Linq
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CommonServiceLocator
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports System.Runtime.Serialization

<DataContract()>
<Serializable()> _
Public MustInherit Class AbstractRoomControlInputOutputData
    Inherits AbstractAdditionalFunctionData

    Private Shared ReadOnly Log As ILogger = LogManager.GetLogger(GetType(AbstractRoomControlInputOutputData).FullName)
    Private Shared ReadOnly LogTypeName As String = "AbstractRoomControlInputOutputData"
    Public Property VolumeFlowChanged As Boolean

    ''' <summary>
    ''' Marked NonSerialized and not a data member, so it is left out of both binary and
    ''' data-contract serialization.
    ''' </summary>
    <NonSerialized()>
    Private _Validations As ValidationCollection

    ''' <summary>
    ''' Min and max must always be numbers. The standby value is required only when the room
    ''' displays standby, and the emergency value only when it displays emergency. With
    ''' DisplayStandby False, a NaN standby value still leaves the flows valid.
    ''' </summary>
    Public Overrides ReadOnly Property AreVolumeFlowsValid As Boolean
        Get
            Return _
                Not Double.IsNaN(VolumeflowMin) AndAlso _
                Not Double.IsNaN(VolumeflowMax) AndAlso _
                (Not _Room.DisplayStandby OrElse _
                 Not Double.IsNaN(VolumeflowStandby)) AndAlso _
                (Not _Room.DisplayEmerge OrElse _
                 Not Double.IsNaN(VolumeflowEmerge))
        End Get
    End Property

#Region "Properties"

    ''' <summary>
    ''' When True, the smallest configured volume flow must also lie within the device range, not
    ''' only the largest; IsControllerMatchingRequirements reads this.
    ''' </summary>
    Protected MustOverride ReadOnly Property IsMinMaxRequired As Boolean

    ''' <summary>
    ''' Passed as the argument of the ControllerDoesNotMatchRequirements validation message.
    ''' </summary>
    Protected MustOverride ReadOnly Property ControllerName As String

    ''' <summary>
    ''' The subclass supplies the order-code options that SyncOrdercode fills; each is looked up on
    ''' the order code passed in.
    ''' </summary>
    Protected MustOverride Function getVolumeflow4Option(ByVal ordercode As IOrderCode) As IOrderCodeOption
    Protected MustOverride Function getVolumeflow5Option(ByVal ordercode As IOrderCode) As IOrderCodeOption
    Protected MustOverride Function getVolumeflow6Option(ByVal ordercode As IOrderCode) As IOrderCodeOption
    Protected MustOverride Function getVolumeflow7Option(ByVal ordercode As IOrderCode) As IOrderCodeOption
    Protected MustOverride Function getVolumeflow11Option(ByVal ordercode As IOrderCode) As IOrderCodeOption
    Protected MustOverride Function getRoomPressureOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
    Protected MustOverride Function getShowOperatingValuesOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
    Protected MustOverride Function getVolumeflowStandardModeOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
    Protected MustOverride Function getVolumeflowStandbyModeOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
    Protected MustOverride Function getVolumeflowEmergeModeOption(ByVal ordercode As IOrderCode) As IOrderCodeOption

    ''' <summary>
    ''' Runs when the recalculation timer elapses, one second after the last recalculate call.
    ''' </summary>
    Protected MustOverride Sub DoCalculate()

#Region "SupplyExtract"

    ''' <summary>
    ''' Changing this share only marks it dirty; unlike the reduced and increased shares it does not
    ''' schedule a recalculation. SyncOrdercode lists AirSupplyExtractPart among the property names
    ''' that rewrite the volume-flow options.
    ''' </summary>
    Property AirSupplyExtractPart() As Double
        Get
            Return _AirSupplyExtractPart
        End Get
        Set(ByVal Value As Double)
            If _AirSupplyExtractPart <> Value Then
                _AirSupplyExtractPart = Value
                SetDirty("AirSupplyExtractPart")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Changing the reduced share marks it dirty and restarts the one-second recalculation timer,
    ''' so several quick edits lead to a single DoCalculate.
    ''' </summary>
    Property AirSupplyExtractPartVRed() As Double
        Get
            Return _AirSupplyExtractPartVred
        End Get
        Set(ByVal Value As Double)
            If _AirSupplyExtractPartVred <> Value Then
                _AirSupplyExtractPartVred = Value
                SetDirty("AirSupplyExtractPartVRed")
                recalculate()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Same as the reduced share: dirty flag plus a debounced recalculation.
    ''' </summary>
    Property AirSupplyExtractPartVInc() As Double
        Get
            Return _AirSupplyExtractPartVInc
        End Get
        Set(ByVal Value As Double)
            If _AirSupplyExtractPartVInc <> Value Then
                _AirSupplyExtractPartVInc = Value
                SetDirty("AirSupplyExtractPartVInc")
                recalculate()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Formats the stored share as a percentage, e.g. 30 gives "30%"; the default -1 gives "-1%".
    ''' </summary>
    Public Overrides ReadOnly Property AirSupplyExtractPartVRedWithUnit As String
        Get
            Return String.Format("{0}%", _AirSupplyExtractPartVred)
        End Get
    End Property
    Public Overrides ReadOnly Property AirSupplyExtractPartVIncWithUnit As String
        Get
            Return String.Format("{0}%", _AirSupplyExtractPartVInc)
        End Get
    End Property
    Public Overrides ReadOnly Property AirSupplyExtractPartWithUnit As String
        Get
            Return String.Format("{0}%", _AirSupplyExtractPart)
        End Get
    End Property

    ''' <summary>
    ''' The three shares start at -1 until a value is assigned and are serialized as data members.
    ''' </summary>
    <DataMember()>
    Private _AirSupplyExtractPart As Double = -1
    <DataMember()>
    Private _AirSupplyExtractPartVred As Double = -1
    <DataMember()>
    Private _AirSupplyExtractPartVInc As Double = -1

    ''' <summary>
    ''' Controller collections set by the constructor: calculateSum reads them, Clone hands them on
    ''' and Dispose sets them to Nothing.
    ''' </summary>
    <DataMember()>
    Private _ConstantSupplyExtractAirControllers As SupplyExtractAirDataCollection(Of ConstantSupplyExtractAirData)
    <DataMember()>
    Private _AdditionalSupplyExtractAirControllers As SupplyExtractAirDataCollection(Of AdditionalSupplyExtractAirData)

#End Region

    ''' <summary>
    ''' Double.Equals treats NaN as equal to NaN, so assigning NaN to a value that is already NaN
    ''' does not mark it dirty.
    ''' </summary>
    Public Overrides Property VolumeflowMin() As Double
        Get
            Return _VolumeflowMin
        End Get
        Set(ByVal Value As Double)
            If Not Value.Equals(_VolumeflowMin) Then
                _VolumeflowMin = Value
                SetDirty("VolumeflowMin")
            End If
        End Set
    End Property
    Public Overrides Property VolumeflowMax() As Double
        Get
            Return _VolumeflowMax
        End Get
        Set(ByVal Value As Double)
            If Not Value.Equals(_VolumeflowMax) Then
                _VolumeflowMax = Value
                SetDirty("VolumeflowMax")
            End If
        End Set
    End Property
    Public Overrides Property Volumeflow() As Double
        Get
            Return _Volumeflow
        End Get
        Set(ByVal Value As Double)
            If Not Value.Equals(_Volumeflow) Then
                _Volumeflow = Value
                SetDirty("Volumeflow")
            End If
        End Set
    End Property

    ''' <summary>
    ''' The first volume flow lives in a different field depending on the flow mode: VolumeflowMin
    ''' for variable flow, Volumeflow for constant flow, otherwise its own field.
    ''' </summary>
    Public Overrides Property Volumeflow1() As Double
        Get
            If HasVariableVolumeFlow Then
                Return _VolumeflowMin
            ElseIf HasConstantVolumeFlow Then
                Return _Volumeflow
            Else
                Return _Volumeflow1
            End If
        End Get
        Set(ByVal Value As Double)
            ' Compares with the mapped getter value, so the dirty flag is set only when the
            ' visible value changes.
            If Not Value.Equals(Volumeflow1) Then
                SetVolumeFlow1Quiet(Value)
                SetDirty("Volumeflow1")
            End If
        End Set
    End Property
    ''' <summary>
    ''' With no synchronizing object set, System.Timers.Timer raises Elapsed on a thread-pool
    ''' thread, so DoCalculate runs off the caller's thread. Stopping first keeps the auto-resetting
    ''' timer from firing again.
    ''' </summary>
    Protected Sub aTimer_Tick(sender As Object, e As EventArgs) Handles aTimer.Elapsed
        aTimer.Stop()
        Log.Debug("Timer elapsed, do calculate")
        DoCalculate()
    End Sub

    ''' <summary>
    ''' Debounces recalculation. The first call creates and starts a one-second timer, and each
    ''' later call stops and restarts it, so DoCalculate runs once, one second after the last call.
    ''' </summary>
    Public Overrides Sub recalculate()

        If aTimer Is Nothing Then
            aTimer = New System.Timers.Timer(1000)
            aTimer.Start()
        Else
            aTimer.Stop()
            aTimer.Start()
        End If
    End Sub

    ''' <summary>
    ''' Adds one error validation to the base set. The lambda is passed so that
    ''' IsControllerMatchingRequirements is read when validation runs, not when the collection is
    ''' built.
    ''' </summary>
    Protected Overrides Function CreateValidations() As ValidationCollection
        Return New ValidationCollection(MyBase.CreateValidations().Validations.Union(New Validation() _
                                                                                {
                                                                                    New Validation(Validation.ValidationType.Error,
                                                                                                   {"ControllerDoesNotMatchRequirements", ControllerName},
                                                                                                   Function() IsControllerMatchingRequirements,
                                                                                                   False)
                                                                                }))
    End Function
    ''' <summary>
    ''' Calls the base with suppressEvent True, so any change event is raised at most once, at the
    ''' end of this method.
    ''' </summary>
    Protected Overrides Function SyncOrdercode(ByVal propertyName As String, localOrderCode As IOrderCode, Optional ByVal suppressEvent As Boolean = False) As Boolean


        Dim retVal As Boolean = MyBase.SyncOrdercode(propertyName, localOrderCode, True)
        Dim myUnit As New clsUnits(GetCurrentMetric)
        If localOrderCode IsNot Nothing Then
            ' Only a full sync (Nothing) or a change of one of these properties rewrites the
            ' volume-flow options.
            If propertyName Is Nothing OrElse
                propertyName = "OrderCode" OrElse
                propertyName = "AdditionalFunction" OrElse
                propertyName = "Quantity" OrElse
                propertyName = "AirSupplyExtractPart" OrElse
                propertyName = "DeviceFunction" Then

                Dim VolF1 As IOrderCodeOption = getVolumeflow1Option(localOrderCode)
                Dim VolF2 As IOrderCodeOption = getVolumeflow2Option(localOrderCode)
                Dim VolF3 As IOrderCodeOption = getVolumeflow3Option(localOrderCode)
                Dim VolF4 As IOrderCodeOption = getVolumeflow4Option(localOrderCode)
                Dim VolF5 As IOrderCodeOption = getVolumeflow5Option(localOrderCode)
                Dim VolF6 As IOrderCodeOption = getVolumeflow6Option(localOrderCode)
                Dim VolF7 As IOrderCodeOption = getVolumeflow7Option(localOrderCode)
                Dim RoomP As IOrderCodeOption = getRoomPressureOption(localOrderCode)
                Dim VolF11 As IOrderCodeOption = getVolumeflow11Option(localOrderCode)

                Dim ShowOpValues As IOrderCodeOption = getShowOperatingValuesOption(localOrderCode)
                Dim VolFStMo As IOrderCodeOption = getVolumeflowStandardModeOption(localOrderCode)
                Dim VolFSbMo As IOrderCodeOption = getVolumeflowStandbyModeOption(localOrderCode)
                Dim VolFEmMo As IOrderCodeOption = getVolumeflowEmergeModeOption(localOrderCode)

                ' Option writing needs the first six volume-flow options, the room-pressure and
                ' show-values options, and an EASYLAB room; otherwise retVal stays as the base
                ' returned it.
                If VolF1 IsNot Nothing AndAlso VolF2 IsNot Nothing AndAlso VolF3 IsNot Nothing AndAlso
                   VolF4 IsNot Nothing AndAlso VolF5 IsNot Nothing AndAlso VolF6 IsNot Nothing AndAlso
                   RoomP IsNot Nothing AndAlso ShowOpValues IsNot Nothing AndAlso
                   SystemData.EASYLAB.Equals(_Room.System) Then
                    ' LAB_RMF and CLR_RMF get display texts with units. Every other function takes
                    ' the Else branch, including TAM_LAB and TAM_CLR before the TAM block below.
                    If (New AdditionalFunctionData() {AdditionalFunctionData.LAB_RMF,
                                                      AdditionalFunctionData.CLR_RMF}).Contains(AdditionalFunction) Then
                        ShowOpValues.SetCurrent("no")
                        'clear current value in combo box
                        ShowOpValues.SetCurrent("yes")

                        ' LAB_RMF uses exhaust figures and CLR_RMF supply figures for the
                        ' standard, standby and emergency mode texts. The standard value falls
                        ' back to a room-size estimate when no planned value is set.
                        If AdditionalFunctionData.LAB_RMF.Equals(AdditionalFunction) Then
                            Dim PlExhManTxt As String = myUnit.DisplayValue(GetCalculatedPlannedExhaust, clsUnits.eUnit.WithUnit)
                            Dim StdbyExhManTxt As String = myUnit.DisplayValue(_Room.StandbyExhaust, clsUnits.eUnit.WithUnit)
                            Dim EmgExhManTxt As String = myUnit.DisplayValue(_Room.EmergeExhaust, clsUnits.eUnit.WithUnit)

                            VolFStMo.SetCurrentSignatureValue(PlExhManTxt, True)
                            VolFSbMo.SetCurrentSignatureValue(StdbyExhManTxt, True)
                            VolFEmMo.SetCurrentSignatureValue(EmgExhManTxt, True)
                        ElseIf AdditionalFunctionData.CLR_RMF.Equals(AdditionalFunction) Then
                            Dim PlSupManTxt As String = myUnit.DisplayValue(GetCalculatedPlannedSupply, clsUnits.eUnit.WithUnit)
                            Dim StdbySupManTxt As String = myUnit.DisplayValue(_Room.StandbySupply, clsUnits.eUnit.WithUnit)
                            Dim EmgSupManTxt As String = myUnit.DisplayValue(_Room.EmergeSupply, clsUnits.eUnit.WithUnit)

                            VolFStMo.SetCurrentSignatureValue(PlSupManTxt, True)
                            VolFSbMo.SetCurrentSignatureValue(StdbySupManTxt, True)
                            VolFEmMo.SetCurrentSignatureValue(EmgSupManTxt, True)
                        End If

                        ' Sums the constant-flow controllers of each type. Overflow is negated, so
                        ' a room overflow of 50 is written as -50.
                        Dim SupSumTxt As String = myUnit.DisplayValue(calculateSum(SupplyExtractAirTypeData.SUPPLY), clsUnits.eUnit.WithUnit)
                        Dim ExtSumTxt As String = myUnit.DisplayValue(calculateSum(SupplyExtractAirTypeData.EXTRACT), clsUnits.eUnit.WithUnit)
                        Dim oveflwTxt As String = myUnit.DisplayValue(-1 * _Room.Overflow, clsUnits.eUnit.WithUnit)
                        VolF4.SetCurrentSignatureValue(SupSumTxt, True)
                        VolF5.SetCurrentSignatureValue(ExtSumTxt, True)
                        VolF6.SetCurrentSignatureValue(oveflwTxt, True)

                        'overflow set readonly state
                        VolF6.SetState(AccessState.ReadOnly)
                        ' Option 16 of part 08 is locked together with the overflow option.
                        localOrderCode.GetPart("08").GetOption("16").SetState(AccessState.ReadOnly)

                        ' Room pressure is written only for pressure-control devices.
                        If DeviceFunctionData.PC.Equals(DeviceFunction) Then
                            RoomP.SetCurrentSignatureValue(_Room.RoomPressure, True)
                        Else

                        End If

                        ' Toggled off and on again after the values are written, as at the start
                        ' of the branch.
                        ShowOpValues.SetCurrent("no")
                        ShowOpValues.SetCurrent("yes")
                        retVal = True
                    Else
                        ' Ends on "no", so operating values are not shown, and hides the VolF7 and
                        ' VolF11 options.
                        ShowOpValues.SetCurrent("yes")
                        ShowOpValues.SetCurrent("no")
                        ShowOpValues.SetCurrent("yes")
                        ShowOpValues.SetCurrent("no")

                        VolF11.SetState(AccessState.Hidden)
                        VolF7.SetState(AccessState.Hidden)

                        retVal = True
                    End If

                    ' TAM_LAB and TAM_CLR write plain numbers instead of unit texts, then disable
                    ' part 08 and each option. These calls come after the Else branch above, so
                    ' they are the last states set on VolF7, and on VolF11 for pressure-control
                    ' devices.
                    If (New AdditionalFunctionData() {AdditionalFunctionData.TAM_LAB,
                                                        AdditionalFunctionData.TAM_CLR}).Contains(AdditionalFunction) Then
                        ShowOpValues.SetCurrent("no")
                        ShowOpValues.SetCurrent("yes")
                        'var ist hier schon richtig
                        If AdditionalFunctionData.TAM_LAB.Equals(AdditionalFunction) Then
                            ' Same source choice as the RMF branch: exhaust for TAM_LAB, supply
                            ' for TAM_CLR.
                            VolF1.SetCurrentSignatureValue(GetCalculatedPlannedExhaust, True)
                            VolF2.SetCurrentSignatureValue(_Room.StandbyExhaust, True)
                            VolF3.SetCurrentSignatureValue(_Room.EmergeExhaust, True)
                        ElseIf AdditionalFunctionData.TAM_CLR.Equals(AdditionalFunction) Then
                            VolF1.SetCurrentSignatureValue(GetCalculatedPlannedSupply, True)
                            VolF2.SetCurrentSignatureValue(_Room.StandbySupply, True)
                            VolF3.SetCurrentSignatureValue(_Room.EmergeSupply, True)
                        End If

                        VolF4.SetCurrentSignatureValue(calculateSum(SupplyExtractAirTypeData.SUPPLY), True)
                        VolF5.SetCurrentSignatureValue(calculateSum(SupplyExtractAirTypeData.EXTRACT), True)
                        VolF6.SetCurrentSignatureValue(-1 * _Room.Overflow, True)

                        If DeviceFunctionData.PC.Equals(DeviceFunction) Then
                            VolF11.SetState(AccessState.Disabled)
                            RoomP.SetState(AccessState.Disabled)
                            RoomP.SetCurrentSignatureValue(_Room.RoomPressure, True)
                        Else

                        End If

                        ShowOpValues.SetCurrent("no")
                        ShowOpValues.SetCurrent("yes")

                        localOrderCode.GetPart("08").SetState(AccessState.Disabled)
                        VolF1.SetState(AccessState.Disabled)
                        VolF2.SetState(AccessState.Disabled)
                        VolF3.SetState(AccessState.Disabled)
                        VolF4.SetState(AccessState.Disabled)
                        VolF5.SetState(AccessState.Disabled)
                        VolF6.SetState(AccessState.Disabled)
                        VolF7.SetState(AccessState.Disabled)
                        RoomP.SetState(AccessState.Disabled)
                        retVal = True
                    End If
                End If
            End If
        End If

        ' This runs on every sync with an order code, whichever property triggered it.
        If localOrderCode IsNot Nothing Then
            ' DirectCast throws InvalidCastException if this option does not implement
            ' ISegmentView; a missing option is skipped.
            Dim EAV_raum As IOrderCodeOption = localOrderCode.GetPart("02").GetOption("02")
            If EAV_raum IsNot Nothing Then
                DirectCast(EAV_raum, ISegmentView).ForceRules(True)
            End If
        End If


        ' The OrderCode event is raised only when something was written, a property name was given
        ' and that name is not OrderCode itself; a full sync with Nothing raises nothing here.
        If Not suppressEvent Then
            If retVal AndAlso propertyName IsNot Nothing AndAlso propertyName <> "OrderCode" Then
                RaisePropertyChangedEvent("OrderCode")
            End If
        End If
        Return retVal
    End Function

    ''' <summary>
    ''' Adds Volumeflow × Quantity over the controllers in both collections that have constant flow
    ''' of the requested type. Example: supply controllers of 100 × 2 and 50 × 1 give 250, while
    ''' controllers of the other type or without constant flow add 0. Both collections must be set,
    ''' which no longer holds after Dispose.
    ''' </summary>
    Private Function calculateSum(ByVal seaType As SupplyExtractAirTypeData) As Double
        Dim constantSum As Double = _ConstantSupplyExtractAirControllers _
            .Where(Function(c) c.HasConstantVolumeFlow And seaType.Equals(c.SupplyExtractAirType)) _
            .Sum(Function(c) c.Volumeflow * c.Quantity)
        Dim additionalSum As Double = _AdditionalSupplyExtractAirControllers _
            .Where(Function(c) c.HasConstantVolumeFlow And seaType.Equals(c.SupplyExtractAirType)) _
            .Sum(Function(c) c.Volumeflow * c.Quantity)
        Return constantSum + additionalSum
    End Function

    ''' <summary>
    ''' Falls back to RoomSize × 25 / 3.6 when no planned exhaust is set; a room size of 36 gives 36
    ''' × 25 / 3.6 = 250.
    ''' </summary>
    Private Function GetCalculatedPlannedExhaust() As Double
        Return If(Double.IsNaN(_Room.PlannedExhaust), _Room.RoomSize * 25 / 3.6, _Room.PlannedExhaust)
    End Function

    ''' <summary>
    ''' Same fallback as for the planned exhaust, applied to the planned supply.
    ''' </summary>
    Private Function GetCalculatedPlannedSupply() As Double
        Return If(Double.IsNaN(_Room.PlannedSupply), _Room.RoomSize * 25 / 3.6, _Room.PlannedSupply)
    End Function

    ''' <summary>
    ''' After the base clone, the copy receives the same controller collection instances as this
    ''' object.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim copy As AbstractRoomControlInputOutputData = CType(MyBase.Clone(), AbstractRoomControlInputOutputData)
        copy._ConstantSupplyExtractAirControllers = _ConstantSupplyExtractAirControllers
        copy._AdditionalSupplyExtractAirControllers = _AdditionalSupplyExtractAirControllers
        Return copy
    End Function

    ''' <summary>
    ''' MaxVolumeflow ends as the smallest value, starting from standby with 0 treated as unset, and
    ''' MinVolumeflow as the largest. The largest must lie within DeviceVolumeflowMin to
    ''' DeviceVolumeflowMax, and the smallest only when IsMinMaxRequired. Example: standby 150,
    ''' Volumeflow1 200, Volumeflow2 400 and the rest NaN give smallest 150 and largest 400. If
    ''' every listed value is NaN, the largest stays NaN and the result is False.
    ''' </summary>
    Public ReadOnly Property IsControllerMatchingRequirements As Boolean
        Get
            Dim MaxVolumeflow As Double = ((Function()
                                                If _
                                                    VolumeflowStandby = 0 Then
                                                    Return Double.NaN
                                                Else
                                                    Return VolumeflowStandby
                                                End If
                                            End Function)())
            Dim MinVolumeflow As Double = Double.NaN
            Dim curVal As Double
            For Each curVal In New Double() _
                                {Volumeflow, Volumeflow1, Volumeflow2, Volumeflow3, VolumeflowMin, VolumeflowMax, VolumeflowEmerge}
                If Not Double.IsNaN(curVal) Then
                    If Double.IsNaN(MaxVolumeflow) OrElse MaxVolumeflow > curVal Then
                        MaxVolumeflow = curVal
                    End If
                    If Double.IsNaN(MinVolumeflow) OrElse MinVolumeflow < curVal Then
                        MinVolumeflow = curVal
                    End If
                End If
            Next
            Return MinVolumeflow <= DeviceVolumeflowMax AndAlso MinVolumeflow >= DeviceVolumeflowMin AndAlso _
                (Not IsMinMaxRequired OrElse (MaxVolumeflow <= DeviceVolumeflowMax AndAlso _
                                              MaxVolumeflow >= DeviceVolumeflowMin))
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Stores the first volume flow in the field its flow mode uses, without marking it dirty. If
    ''' standby is still NaN and flow is not constant, standby is seeded with the same value through
    ''' its property.
    ''' </summary>
    Public Sub SetVolumeFlow1Quiet(ByVal VolumeFlow1 As Double)
        If HasVariableVolumeFlow Then
            _VolumeflowMin = VolumeFlow1
        ElseIf HasConstantVolumeFlow Then
            _Volumeflow = VolumeFlow1
        Else
            _Volumeflow1 = VolumeFlow1
        End If
        If double.IsNaN(VolumeflowStandby)
            If Not HasConstantVolumeFlow Then
                VolumeflowStandby = VolumeFlow1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Variable flow keeps the second value in VolumeflowMax; other modes keep it in its own field.
    ''' </summary>
    Public Overrides Property Volumeflow2() As Double
        Get
            If HasVariableVolumeFlow Then
                Return _VolumeflowMax
            Else
                Return _Volumeflow2
            End If
        End Get
        Set(ByVal Value As Double)
            If Not Value.Equals(Volumeflow2) Then
                SetVolumeFlow2Quiet(Value)
                SetDirty("Volumeflow2")
            End If
        End Set
    End Property
    ''' <summary>
    ''' Like SetVolumeFlow1Quiet, this sets no dirty flag. It seeds an unset emergency value with
    ''' this value for two-point control or variable flow.
    ''' </summary>
    Public Sub SetVolumeFlow2Quiet(ByVal VolumeFlow2 As Double)
        If HasVariableVolumeFlow Then
            _VolumeflowMax = VolumeFlow2
        Else
            _Volumeflow2 = VolumeFlow2
        End If

        If double.IsNaN(VolumeflowEmerge)
            If IsTwoPointControl OrElse HasVariableVolumeFlow Then VolumeflowEmerge = VolumeFlow2
        End If
    End Sub

    ''' <summary>
    ''' A new third value also seeds an unset emergency value, but only for three-point control.
    ''' </summary>
    Public Overrides Property Volumeflow3() As Double
        Get
            Return _Volumeflow3
        End Get
        Set(ByVal Value As Double)
            If Not Value.Equals(Volumeflow3) Then
                _Volumeflow3 = Value
                If double.IsNaN(VolumeflowEmerge)
                    If IsThreePointControl Then
                        VolumeflowEmerge = Value
                    End If
                End If

                SetDirty("Volumeflow3")
            End If
        End Set
    End Property

    ''' <summary>
    ''' All volume flows start as NaN, meaning unset; the Quiet setters and AreVolumeFlowsValid test
    ''' for NaN.
    ''' </summary>
    <DataMember()>
    Private _VolumeflowMin As Double = Double.NaN
    <DataMember()>
    Private _VolumeflowMax As Double = Double.NaN
    <DataMember()>
    Private _Volumeflow As Double = Double.NaN
    <DataMember()>
    Private _Volumeflow1 As Double = Double.NaN
    <DataMember()>
    Private _Volumeflow2 As Double = Double.NaN
    <DataMember()>
    Private _Volumeflow3 As Double = Double.NaN

    ''' <summary>
    ''' True only for pressure-control devices in EASYLAB rooms.
    ''' </summary>
    Public ReadOnly Property isPressureControlDevice() As Boolean
        Get
            Return SystemData.EASYLAB.Equals(_Room.System) AndAlso
                DeviceFunctionData.PC.Equals(DeviceFunction)
        End Get
    End Property

#Region "Constructor"

    ''' <summary>
    ''' The base fields are initialized first; the two controller collections are then kept as
    ''' given.
    ''' </summary>
    Sub New(ByVal room As RoomData,
            ByVal constantSupplyExtractAirControllers As SupplyExtractAirDataCollection(Of ConstantSupplyExtractAirData),
            ByVal additionalSupplyExtractAirControllers As SupplyExtractAirDataCollection(Of AdditionalSupplyExtractAirData),
            ByVal dfContext As NamedBaseData.Context,
            ByVal cpContext As NamedBaseData.Context, ByVal pressureControllerExists As Boolean,
            ByVal rmfExists As Boolean, ByVal fhExists As Boolean)
        MyBase.New(room, dfContext, cpContext, pressureControllerExists, rmfExists, fhExists)
        _ConstantSupplyExtractAirControllers = constantSupplyExtractAirControllers
        _AdditionalSupplyExtractAirControllers = additionalSupplyExtractAirControllers
    End Sub

#End Region

    ''' <summary>
    ''' Builds the calculator call from the unit settings. The culture comes from the language whose
    ''' Presentation equals the configured language; SingleOrDefault yields Nothing when none
    ''' matches and throws when several do.
    ''' </summary>
    Protected Overrides Function CallCalculcator(ByVal calculator As IVFCCalculator,
                                                 ByVal serieses As String()) As DataTable
        Dim result As DataTable

        Dim SettingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim settings As SettingsUnitsData = SettingsService.GetSettings(Of SettingsUnitsData)(Nothing)

        Dim culture As System.Globalization.CultureInfo = CYSADEX.Core.CYSADEXGlobalization.Culture.GetLanguageCultureInfo(SettingsUnitsValues.Languages _
                                                                     .SingleOrDefault(Function(l As Language) _
                                                                                          l.Presentation = _
                                                                                          settings.Language))
        Dim SystOfUnit As New SystemOfUnits() With {
        .CYSADEXSystemOfUnits = settings.SystemOfUnitsEnum
        }

        ' Returns Nothing without calling the calculator when VolumeflowRangeList holds no
        ' non-zero value, including when it is empty.
        If VolumeflowRangeList.Where(Function(item) item <> 0).Count = 0 Then
            Return Nothing
        End If

        Dim rangeMinValue As Double
        Dim rangeMaxValue As Double
        Dim rangeStepValue As Double

        ' The three range locals start at 0 and are handed to GetRangeValues before being used as
        ' bounds and step.
        GetRangeValues(rangeMinValue, rangeMaxValue, rangeStepValue)
        result = calculator.CalculateVFCSet(serieses, rangeMinValue,
                                            rangeMaxValue, rangeStepValue,
                                            PaValue, SystOfUnit, culture, True, -1, True)
        Return result
    End Function

#Region "Resource Management"

    Private myRessourcesDisposed As Boolean = False

    ''' <summary>
    ''' The flag is set before the base is disposed, so a second call does nothing even if the base
    ''' throws. Exceptions are logged and not rethrown, and a call with disposing False releases
    ''' nothing.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If Not myRessourcesDisposed Then

                If disposing Then
                    ' Dispose all ressources here.
                    myRessourcesDisposed = True

                    ' Dispose underlying class
                    MyBase.Dispose(True)

                    _ConstantSupplyExtractAirControllers = Nothing
                    _AdditionalSupplyExtractAirControllers = Nothing
                End If
            End If
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

#End Region

End Class
