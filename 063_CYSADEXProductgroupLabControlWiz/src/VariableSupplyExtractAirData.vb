' Holds the settings of a room controller that runs either as a standard controller or as a lab
' controller, with variable supply or extract airflow. ControllerType is chosen in the constructor
' from the room's system and the supply/extract type, and it decides almost every override. For
' standard controllers, the flow mode comes from VolumeflowType, and SyncOrdercode writes the
' control component and flow mode into the order code. Lab controllers defer to the base class.
' recalculate builds a list of series names from the controller type, system, shut-off flag and
' device function, then passes it to recalculateResultgrid.
Imports CYSADEX.Core
Imports CYSADEX.Core.Converter.CYSADEXString
Imports CYSADEX.Core.Math
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.UI
Imports CYSADEX.Core.Model.IOC
Imports System.Linq
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Core.Services
Imports CommonServiceLocator
Imports CYSADEX.Core.Extensions
Imports NLog

''' <summary>
''' This class defines the functionality of a Standard-ED- or Lab-ED-Controller in case of a variable airflow control including a space pressure control
''' </summary>
<Serializable()>
<DataContract()>
Public Class VariableSupplyExtractAirData
    Inherits AbstractDeviceFunctionData

    ''' <summary>
    ''' Guards Dispose so that its cleanup runs at most once. It is set only when disposing is True.
    ''' </summary>
    Private myRessourcesDisposed As Boolean = False

    ''' <summary>
    ''' Used only inside Dispose, to record exceptions that are swallowed there.
    ''' </summary>
    Private Shared ReadOnly Log As ILogger = NLog.LogManager.GetLogger(GetType(VariableSupplyExtractAirData).FullName)
    Private Shared ReadOnly LogType As String = "VariableSupplyExtractAirData"

    ''' <summary>
    ''' The defaults are set after MyBase.New, so the SupplyExtractAirType left by the base
    ''' constructor decides the default controller type. Because they go through the property
    ''' setters, each non-null default triggers SetDirty.
    ''' </summary>
    Sub New(room As RoomData, pressureControllerExists As Boolean)
        MyBase.New(room, NamedBaseData.Context.VariableSupplyExtractAir, pressureControllerExists)
        ControllerType = ControllerTypeData.DefaultValue(room.System, SupplyExtractAirType)
        VolumeflowType = VolumeflowTypeData.DefaultValue
        ControlComponentType = ControlComponentData.DefaultValue(room.System)
    End Sub

#Region "Properties"

    <DataMember()>
    Private _ControllerType As ControllerTypeData = Nothing
    Public Property ControllerType As ControllerTypeData
        Get
            Return _ControllerType
        End Get
        Set(value As ControllerTypeData)
            ' Assignment and SetDirty happen only on a real change, as decided by value.Equals.
            ' Nothing to Nothing is ignored, and Nothing replacing a value counts as a change.
            ' Setting the same controller type twice marks the object dirty only once.
            If ((value Is Nothing AndAlso Not _ControllerType Is Nothing) OrElse (Not value Is Nothing AndAlso Not value.Equals(_ControllerType))) Then
                _ControllerType = value
                SetDirty("ControllerType")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Serialized through DataMember. Dispose resets it to Nothing, and the same holds for the
    ''' other two backing fields.
    ''' </summary>
    <DataMember()>
    Private _VolumeflowType As VolumeflowTypeData = Nothing
    Public Property VolumeflowType As VolumeflowTypeData
        Get
            Return _VolumeflowType
        End Get
        Set(value As VolumeflowTypeData)
            ' Uses the same change rule as ControllerType, so SetDirty only fires when the flow
            ' type really differs.
            If ((value Is Nothing AndAlso Not _VolumeflowType Is Nothing) OrElse (Not value Is Nothing AndAlso Not value.Equals(_VolumeflowType))) Then
                _VolumeflowType = value
                SetDirty("VolumeflowType")
            End If
        End Set
    End Property

    <DataMember()>
    Private _ControlComponentType As ControlComponentData = Nothing
    Public Property ControlComponentType As ControlComponentData
        Get
            Return _ControlComponentType
        End Get
        Set(value As ControlComponentData)
            ' Uses the same change rule. SyncOrdercode also reads this value's SignatureKey when
            ' syncing part 04 option 01.
            If ((value Is Nothing AndAlso Not _ControlComponentType Is Nothing) OrElse (Not value Is Nothing AndAlso Not value.Equals(_ControlComponentType))) Then
                _ControlComponentType = value
                SetDirty("ControlComponentType")
            End If
        End Set
    End Property

#End Region

#Region "Methods & Functions"

    ''' <summary>
    ''' Returns a logic value indicating that the AbstractAirflowData has a constant airflow.
    ''' </summary>
    Public Overrides ReadOnly Property HasConstantVolumeFlow() As Boolean
        Get
            ' Standard controllers decide this from VolumeflowType alone, and lab controllers ask
            ' the base class. Any other controller type falls through, so the getter returns
            ' False, the Boolean default. _ControllerType must not be Nothing here, or Equals
            ' throws.
            If _ControllerType.Equals(ControllerTypeData.STANDARDCONTROLLER) Then
                Return _VolumeflowType.Equals(VolumeflowTypeData.CONSTANT)
            ElseIf _ControllerType.Equals(ControllerTypeData.LABCONTROLLER) Then
                Return MyBase.HasConstantVolumeFlow
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns a logic value indicating that the AbstractAirflowData has a variable airflow.
    ''' </summary>
    Public Overrides ReadOnly Property HasVariableVolumeFlow() As Boolean
        Get
            ' Mirrors HasConstantVolumeFlow, answering True for a standard controller only when
            ' VolumeflowType is VARIABLE. Other controller types also get False.
            If _ControllerType.Equals(ControllerTypeData.STANDARDCONTROLLER) Then
                Return _VolumeflowType.Equals(VolumeflowTypeData.VARIABLE)
            ElseIf _ControllerType.Equals(ControllerTypeData.LABCONTROLLER) Then
                Return MyBase.HasVariableVolumeFlow
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns a logic value indicating that the AbstractAirflowData is controled in two steps.
    ''' </summary>
    Public Overrides ReadOnly Property IsTwoPointControl() As Boolean
        Get
            ' Staged control exists only for lab controllers, so a standard controller always
            ' answers False here and in IsThreePointControl.
            Return _ControllerType.Equals(ControllerTypeData.LABCONTROLLER) AndAlso MyBase.IsTwoPointControl
        End Get
    End Property

    ''' <summary>
    ''' Returns a logic value indicating that the AbstractAirflowData is controled in three steps.
    ''' </summary>
    Public Overrides ReadOnly Property IsThreePointControl() As Boolean
        Get
            Return _ControllerType.Equals(ControllerTypeData.LABCONTROLLER) AndAlso MyBase.IsThreePointControl
        End Get
    End Property

    ''' <summary>
    ''' Each clause is an implication: a value is checked for NaN only if the current flow mode
    ''' needs it. Because AndAlso binds tighter than OrElse, the step clauses read as (not two-point
    ''' and not three-point) or value present. For example, a standard controller with VARIABLE flow
    ''' must have numeric VolumeflowMin and VolumeflowMax. Its step values Volumeflow1 to
    ''' Volumeflow3 are never checked, since both staged checks are False for standard controllers.
    ''' </summary>
    Public Overrides ReadOnly Property AreVolumeFlowsValid() As Boolean
        Get
            If _ControllerType.Equals(ControllerTypeData.STANDARDCONTROLLER) Then
                Return (Not Me.HasVariableVolumeFlow OrElse Not Double.IsNaN(Me.VolumeflowMin)) AndAlso _
                   (Not Me.HasVariableVolumeFlow OrElse Not Double.IsNaN(Me.VolumeflowMax)) AndAlso _
                   (Not Me.HasConstantVolumeFlow OrElse Not Double.IsNaN(Me.Volumeflow)) AndAlso _
                   (Not Me.IsTwoPointControl AndAlso Not Me.IsThreePointControl OrElse Not Double.IsNaN(Me.Volumeflow1)) AndAlso _
                   (Not Me.IsTwoPointControl AndAlso Not Me.IsThreePointControl OrElse Not Double.IsNaN(Me.Volumeflow2)) AndAlso _
                   (Not Me.IsThreePointControl OrElse Not Double.IsNaN(Me.Volumeflow3))
            ElseIf _ControllerType.Equals(ControllerTypeData.LABCONTROLLER) Then
                Return MyBase.AreVolumeFlowsValid
            End If
        End Get
    End Property

    ''' <summary>
    ''' Lab controllers add the standby and emergency values to the contextual min/max pair.
    ''' GetRangeValues and CallCalculcator call Min and Max on this array, and those LINQ calls
    ''' throw if it comes back empty.
    ''' </summary>
    Public Overrides ReadOnly Property VolumeflowRangeList() As Double()
        Get
            If ControllerType.Equals(controllertypedata.LABCONTROLLER) Then
                Return removeNaN(New Double() {Me.ContextualVolumeFlowMin, ContextualVolumeFlowMax, volumeflowstandby, volumeflowemerge})
            Else
                Return removeNaN(New Double() {Me.ContextualVolumeFlowMin, ContextualVolumeFlowMax})
            End If
        End Get
    End Property

    ''' <summary>
    ''' Plain pass-through to _backgroundWorker. Unlike the data properties above, it has no change
    ''' check and no SetDirty.
    ''' </summary>
    Public Overrides Property Background_Worker() As System.ComponentModel.BackgroundWorker
        Get
            Return _backgroundWorker
        End Get
        Set(backgroundWorker As System.ComponentModel.BackgroundWorker)
            _backgroundWorker = backgroundWorker
        End Set
    End Property

    ''' <summary>
    ''' Resolves ISettingsService through the common service locator and reads SettingsUnitsData. It
    ''' then maps the stored language presentation string to a culture. SingleOrDefault passes
    ''' Nothing on when no language matches, and throws if more than one does.
    ''' </summary>
    Protected Sub GetDisplayCultureAndSystemOfUnits(ByRef displayCulture As Globalization.CultureInfo, ByRef displaySystemOfUnits As CYSADEXGlobalization.SystemOfUnits)
        Dim settingsServide As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        Dim unitsSettings As SettingsUnitsData = settingsServide.GetSettings(Of SettingsUnitsData)(Nothing)
        displayCulture = CYSADEXGlobalization.Culture.GetLanguageCultureInfo(SettingsUnitsValues.Languages().SingleOrDefault(Function(l) l.Presentation = unitsSettings.Language))
        displaySystemOfUnits = New CYSADEXGlobalization.SystemOfUnits() With {.CYSADEXSystemOfUnits = unitsSettings.SystemOfUnitsEnum}
    End Sub

    ''' <summary>
    ''' The base sync runs with its event suppressed, so this override raises at most one OrderCode
    ''' change event. A propertyName of Nothing means a full sync and takes every branch below.
    ''' </summary>
    Protected Overrides Function SyncOrdercode(ByVal propertyName As String, ByVal localOrderCode As IOrderCode, Optional ByVal suppressEvent As Boolean = False) As Boolean
        Dim bRet As Boolean = MyBase.SyncOrdercode(propertyName, localOrderCode, True)
        If localOrderCode IsNot Nothing Then
            If ControllerType.Equals(ControllerTypeData.STANDARDCONTROLLER) Then
                ' The control component signature is applied only if part 04 option 01 offers a
                ' matching key. Even so, bRet becomes True whenever this branch is entered.
                If {Nothing, "OrderCode", "ControlComponent", "ControlComponentType"}.Contains(propertyName) Then
                    Dim sigs As ISignatureSet = localOrderCode.GetPart("04").GetOption("01").GetSignatures()
                    If (From sig In sigs Select sig Where sig.SignaturKey = ControlComponentType.SignatureKey).Count() > 0 Then
                        localOrderCode.GetPart("04").GetOption("01").SetCurrent(ControlComponentType.SignatureKey)
                    End If
                    bRet = True
                End If
                If {Nothing, "OrderCode", "ControlComponent", "ControlComponentType", "VolumeflowType"}.Contains(propertyName) Then
                    Dim tmpPart As IOrderCodePart = localOrderCode.GetPart("10")
                    If Not tmpPart Is Nothing AndAlso Not tmpPart.GetOption("02") Is Nothing Then
                        ' Part 10 option 02 is set twice in a row, ending on "c" for constant flow
                        ' or "v" for variable flow. If neither flow check is True, the option and
                        ' bRet stay unchanged.
                        If HasConstantVolumeFlow Then
                            tmpPart.GetOption("02").SetCurrent("v")
                            tmpPart.GetOption("02").SetCurrent("c")
                            bRet = True
                        ElseIf HasVariableVolumeFlow Then
                            tmpPart.GetOption("02").SetCurrent("c")
                            tmpPart.GetOption("02").SetCurrent("v")
                            bRet = True
                        End If
                    End If
                    If Not localOrderCode.GetPart("05") Is Nothing AndAlso Not localOrderCode.GetPart("05").GetOption("01") Is Nothing Then
                        ' Only the first character of the current signature key is replaced, and
                        ' the rest is kept. For example, key "E123" becomes "F123" under constant
                        ' flow, and "F123" goes back to "E123" otherwise. This step does not set
                        ' bRet.
                        Dim ControlTypePrefix As Char = If(HasConstantVolumeFlow, "F", "E")
                        With localOrderCode.GetPart("05").GetOption("01")
                            .SetCurrent(ControlTypePrefix & CStr(.CurrentSignature.SignaturKey).Substring(1))
                        End With
                    End If
                End If
            End If

        End If

        ' The event is skipped for full syncs and for OrderCode changes, since those callers
        ' already deal with the whole order code. It fires only when something here or in the base
        ' reported a change.
        If Not suppressEvent AndAlso bRet AndAlso Not {Nothing, "OrderCode"}.Contains(propertyName) Then
            RaisePropertyChangedEvent("OrderCode")
        End If

        Return bRet
    End Function

    Protected Function getShowOperatingValuesOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("10").GetOption("01")
    End Function

    ''' <summary>
    ''' Standard controllers have no device function option. Lab controllers on EASYLAB use part 05
    ''' option 01, which SyncOrdercode rewrites for standard controllers, and other systems use
    ''' option 05.
    ''' </summary>
    Protected Overrides Function getDeviceFunctionOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        If (_ControllerType.Equals(ControllerTypeData.STANDARDCONTROLLER)) Then
            Return Nothing
        Else
            If _Room.System.Equals(SystemData.EASYLAB) Then
                Return ordercode.GetPart("05").GetOption("01")
            Else
                Return ordercode.GetPart("05").GetOption("05")
            End If
        End If
    End Function

    ''' <summary>
    ''' Follows the same split as getDeviceFunctionOption, in part 04. For standard controllers,
    ''' option 01 of that part holds the control component instead.
    ''' </summary>
    Protected Overrides Function getSystemOption(ordercode As IOrderCode) As IOrderCodeOption
        If (_ControllerType.Equals(ControllerTypeData.STANDARDCONTROLLER)) Then
            Return Nothing
        Else
            If _Room.System.Equals(SystemData.EASYLAB) Then
                Return ordercode.GetPart("04").GetOption("01")
            Else
                Return ordercode.GetPart("04").GetOption("02")
            End If
        End If
    End Function

    Protected Overrides Function getDimensionOption(ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("02").GetOption("01")
    End Function

    ''' <summary>
    ''' GENERIC_ADAPTER order codes keep the step flows at options 19, 20 and 21 of part 08. Other
    ''' order codes use options 01 to 03, so step 1 and step 2 share options with VolumeflowMin and
    ''' VolumeflowMax.
    ''' </summary>
    Protected Overrides Function getVolumeflow1Option(ByVal ordercode As IOrderCode) As IOrderCodeOption
        If ordercode.PlugInName.Equals("GENERIC_ADAPTER") Then
            Return ordercode.GetPart("08").GetOption("19")
        End If
        Return ordercode.GetPart("08").GetOption("01")
    End Function

    Protected Overrides Function getVolumeflow2Option(ByVal ordercode As IOrderCode) As IOrderCodeOption
        If ordercode.PlugInName.Equals("GENERIC_ADAPTER") Then
            Return ordercode.GetPart("08").GetOption("20")
        End If
        Return ordercode.GetPart("08").GetOption("02")
    End Function

    Protected Overrides Function getVolumeflow3Option(ByVal ordercode As IOrderCode) As IOrderCodeOption
        If ordercode.PlugInName.Equals("GENERIC_ADAPTER") Then
            Return ordercode.GetPart("08").GetOption("21")
        End If
        Return ordercode.GetPart("08").GetOption("03")
    End Function

    ''' <summary>
    ''' Min and max flow always use part 08 options 01 and 02, with no plug-in switch, unlike the
    ''' step options.
    ''' </summary>
    Protected Overrides Function getVolumeflowMinOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("01")
    End Function
    Protected Overrides Function getVolumeflowMaxOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("02")
    End Function

    ''' <summary>
    ''' The cached grid is looked up by the exact runtime type, because Type equality does not match
    ''' subclasses. Only the standard branch reads the result. When no cached grid exists, it first
    ''' recalculates the combined supply-and-extract series list, then still recalculates the list
    ''' for the actual air type.
    ''' </summary>
    Public Overrides Sub recalculate()
        Dim resultgrid As DataTable = Nothing
        Select Case Me.GetType()
            Case GetType(FumeCupboardData)
                AbstractSupplyExtractAirData._ResultGridAllControllers.TryGetValue("FumeCupboardData", resultgrid)
            Case GetType(VariableSupplyExtractAirData)
                AbstractSupplyExtractAirData._ResultGridAllControllers.TryGetValue("VariableSupplyExtractAirData", resultgrid)
            Case GetType(ConstantSupplyExtractAirData)
                AbstractSupplyExtractAirData._ResultGridAllControllers.TryGetValue("ConstantSupplyExtractAirData", resultgrid)
            Case GetType(AdditionalSupplyExtractAirData)
                AbstractSupplyExtractAirData._ResultGridAllControllers.TryGetValue("AdditionalSupplyExtractAirData", resultgrid)
            Case GetType(RoomControlOutputData)
                AbstractSupplyExtractAirData._ResultGridAllControllers.TryGetValue("RoomControlOutputData", resultgrid)
            Case GetType(RoomControlInputData)
                AbstractSupplyExtractAirData._ResultGridAllControllers.TryGetValue("RoomControlInputData", resultgrid)
        End Select

        If Me.ControllerType.Equals(ControllerTypeData.STANDARDCONTROLLER) Then
            If (resultgrid Is Nothing) Then
                Me.recalculateResultgrid(New String() {"TVR-Vari", "TVJ-Vari", "TVT-Vari", "TVA-Vari", "TVZ-Vari", "TA-Silenzio", "TZ-Silenzio", "LVC-Vari", "TVRK-Vari", "TVLK-Vari", _
                                                       "TVR-Easy", "TVJ-Easy", "TVT-Easy", "TVA-Easy", "TVZ-Easy", "TA-Silenzio-Easy", "TZ-Silenzio-Easy", "VMR-Vari", "VME-Vari", "VMRK-Vari"})
            End If
            If Me.SupplyExtractAirType.Equals(SupplyExtractAirTypeData.EXTRACT) Then
                recalculateResultgrid(New String() {"TVR-Vari", "TVJ-Vari", "TVT-Vari", "TVA-Vari", "TA-Silenzio", "LVC-Vari", "TVRK-Vari", "TVLK-Vari", _
                                                    "TVR-Easy", "TVJ-Easy", "TVT-Easy", "TVA-Easy", "TA-Silenzio-Easy", "VMR-Vari", "VME-Vari", "VMRK-Vari"})
            Else
                recalculateResultgrid(New String() {"TVR-Vari", "TVJ-Vari", "TVT-Vari", "TVZ-Vari", "TZ-Silenzio", "LVC-Vari", _
                                                    "TVR-Easy", "TVJ-Easy", "TVT-Easy", "TVZ-Easy", "TZ-Silenzio-Easy", "VMR-Vari", "VME-Vari"})
            End If
        ElseIf Me.ControllerType.Equals(ControllerTypeData.LABCONTROLLER) Then
            If _Room.System.Equals(SystemData.EASYLAB) Then
                ' Select Case True takes the first case whose condition holds. If the air type is
                ' neither EXTRACT nor SUPPLY, nothing is recalculated, and lab controllers outside
                ' EASYLAB are never recalculated here.
                Select Case True
                    Case CompleteShutOff And Me.SupplyExtractAirType.Equals(SupplyExtractAirTypeData.EXTRACT)
                        recalculateResultgrid(New String() {"TVR-Lab-2014", "TVRK-Lab-2014", "TVLK-Lab-2014", "TVJ-Lab-2014", "TVT-Lab-2014", "TVA-Lab-2014", "TA-Silenzio-Lab-2014"})
                    Case CompleteShutOff And Me.SupplyExtractAirType.Equals(SupplyExtractAirTypeData.SUPPLY)
                        recalculateResultgrid(New String() {"TVR-Lab-2014", "TVJ-Lab-2014", "TVT-Lab-2014", "TVZ-Lab-2014", "TZ-Silenzio-Lab-2014"})
                    Case Not CompleteShutOff And Me.SupplyExtractAirType.Equals(SupplyExtractAirTypeData.EXTRACT)
                        Dim zList = New String() {"TVR-Lab-2014", "TVRK-Lab-2014", "TVLK-Lab-2014", "TVJ-Lab-2014", "TVT-Lab-2014", "TVA-Lab-2014", "TA-Silenzio-Lab-2014", "VMR-Lab-2014", "VME-Lab-2014", "VMRK-Lab-2014", "VMLK-Lab-2014"}
                        ' The EC-2P, EC-3P and EC-F device functions drop the VMR, VME, VMRK and
                        ' VMLK lab series. This leaves the same list as the complete shut-off case
                        ' for extract air.
                        If {"EC-2P", "EC-3P", "EC-F"}.Contains(Me.DeviceFunction.Description) Then
                            zList = New String() {"TVR-Lab-2014", "TVRK-Lab-2014", "TVLK-Lab-2014", "TVJ-Lab-2014", "TVT-Lab-2014", "TVA-Lab-2014", "TA-Silenzio-Lab-2014"}
                        End If
                        recalculateResultgrid(zList)
                    Case Not CompleteShutOff And Me.SupplyExtractAirType.Equals(SupplyExtractAirTypeData.SUPPLY)
                        Dim zList = New String() {"TVR-Lab-2014", "TVJ-Lab-2014", "TVT-Lab-2014", "TVZ-Lab-2014", "TZ-Silenzio-Lab-2014", "VMR-Lab-2014", "VME-Lab-2014"}
                        ' Supply air follows the same rule: these device functions lose
                        ' VMR-Lab-2014 and VME-Lab-2014.
                        If {"EC-2P", "EC-3P", "EC-F"}.Contains(Me.DeviceFunction.Description) Then
                            zList = New String() {"TVR-Lab-2014", "TVJ-Lab-2014", "TVT-Lab-2014", "TVZ-Lab-2014", "TZ-Silenzio-Lab-2014"}
                        End If
                        recalculateResultgrid(zList)
                End Select
            End If

        Else
            'Lab-Einzelanwendung
        End If
    End Sub


    ''' <summary>
    ''' Standard controllers pass the lowest and highest entries of VolumeflowRangeList, plus the
    ''' largest acoustic flow, to CalculateVaryVFCSet. The variable flag comes straight from
    ''' VolumeflowType. The display culture and units come from the user's settings.
    ''' </summary>
    Protected Overrides Function CallCalculcator(ByVal calculator As IVFCCalculator, ByVal serieses As String()) As DataTable
        If ControllerTypeData.STANDARDCONTROLLER.Equals(ControllerType) Then
            Dim displayCulture As Globalization.CultureInfo = Nothing
            Dim displaySystemOfUnits As CYSADEXGlobalization.SystemOfUnits = Nothing
            GetDisplayCultureAndSystemOfUnits(displayCulture, displaySystemOfUnits)
            Return calculator.CalculateVaryVFCSet(serieses, Me.ControlComponentType.Name, Me.VolumeflowType.Equals(VolumeflowTypeData.VARIABLE), VolumeflowRangeList.Min, VolumeflowRangeList.Max, VolumeflowAccousticList.Max, PaValue, displaySystemOfUnits, displayCulture, -1, True)
        Else
            Return MyBase.CallCalculcator(calculator, serieses)
        End If
    End Function

    Protected Overrides Sub GetRangeValues(ByRef volumeFlowMin As Double, ByRef volumeFlowMMax As Double, ByRef volumeflowAccoustic As Double)
        ' Zeros are ignored only for the minimum. A range list of {0, 150, 600} gives min 150 and
        ' max 600, while an all-zero list gives min 0 and max 0.
        Dim lst = Me.VolumeflowRangeList().Where(Function(item As Double) item <> 0.0)
        volumeFlowMin = If(lst.IsEmpty(), 0.0, lst.Min())
        volumeFlowMMax = Me.VolumeflowRangeList().Max

        volumeflowAccoustic = Me.VolumeflowAccousticList().Max

    End Sub


    ''' <summary>
    ''' The flag is set before the base dispose runs, so a re-entrant or repeated call skips the
    ''' cleanup. When disposing is False, nothing happens and the flag stays unset. Once the fields
    ''' are cleared, the flow properties that call Equals on them throw. Exceptions are logged and
    ''' not rethrown.
    ''' </summary>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If (Not myRessourcesDisposed) Then
                If disposing Then
                    myRessourcesDisposed = True

                    MyBase.Dispose(True)

                    _ControllerType = Nothing
                    _VolumeflowType = Nothing
                    _ControlComponentType = Nothing
                End If
            End If
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub


#End Region

End Class
