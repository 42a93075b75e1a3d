' Models an additional supply or extract airflow in a room. It holds the volume-flow settings,
' connection, controller and control component, and whether a catalogue item or a free-text
' third-party item is used. Property setters detect real changes and mark the object dirty, which
' also resets its validations; several setters also schedule a recalculation. recalculate only
' restarts a one-second timer, and when it elapses DoCalculate picks product series by airflow
' direction and selection type and rebuilds the result grid. SyncOrdercode and the option getters
' map volume flows, dimension and flow type onto fixed parts and options of the order code.
Imports System.ComponentModel
Imports System.Linq
Imports System.Runtime.Serialization
Imports System.Windows.Forms
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Validation
Imports CYSADEX.Productgroup.LabControl.Common

<Serializable()>
<DataContract()>
Public Class AdditionalSupplyExtractAirData
    Inherits AbstractSystemRelevantData

#Region "Member"

    Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(AdditionalSupplyExtractAirData).FullName)
    Private Shared ReadOnly LogTypeName As String = "AdditionalSupplyExtractAirData"

    <DataMember()> Private _VolumeflowType As VolumeflowTypeData = Nothing
    <DataMember()> Private _ConnectionType As ConnectionTypeData = Nothing

    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Private _ControlComponentType As ControlComponentData = Nothing

    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Private _ControllerType As ControllerTypeData = Nothing

    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Private _ShowExtFentarioItems As Boolean = False
    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Private _ExtItemSelectionType As ExtItemSelectionData = Nothing
    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Private _ThirdPartyItem As String = Nothing
    Private myRessourcesDisposed As Boolean = False

    '''Einblas-/Absaugung Nebenluft 
    Public Overrides Property Volumeflow1 As Double
        Get
            ' Reads are routed by volume-flow type: variable reads VolumeflowMin, constant reads
            ' Volumeflow, and any other type reads the class's own _Volumeflow1.
            If HasVariableVolumeFlow Then
                Return VolumeflowMin
            ElseIf HasConstantVolumeFlow Then
                Return Volumeflow
            Else
                Return _Volumeflow1
            End If
        End Get
        Set(ByVal value As Double)
            ' The value is compared with the routed getter, so the setter writes to the same
            ' storage the getter reads; Double.Equals treats two NaN values as equal, so NaN over
            ' NaN changes nothing.
            If Not value.Equals(Volumeflow1) Then
                If HasVariableVolumeFlow Then
                    VolumeflowMin = value
                ElseIf HasConstantVolumeFlow Then
                    ' In constant mode one value stands for every operating point: setting 250
                    ' makes Volumeflow, Volumeflow2, VolumeflowStandby and VolumeflowEmerge all
                    ' 250.
                    Volumeflow = value
                    'für den TVEM wird eine 2. Volumeflow benötigt
                    Volumeflow2 = value
                    VolumeflowStandby = value
                    VolumeflowEmerge = value
                    SetDirty("Volumeflow2")
                    SetDirty("VolumeflowStandby")
                    SetDirty("VolumeflowEmerge")
                Else
                    _Volumeflow1 = value
                End If

                ' Outside constant mode, a standby flow that is still NaN is seeded with the new
                ' value: in variable mode, setting 180 gives VolumeflowMin 180 and
                ' VolumeflowStandby 180.
                If Double.IsNaN(VolumeflowStandby) AndAlso Not HasConstantVolumeFlow Then
                    VolumeflowStandby = value
                End If
                ' recalculate default products if input change
                recalculate()
                SetDirty("Volumeflow1")
            End If
        End Set
    End Property

    Public Property ControllerType As ControllerTypeData
        Get
            Return _ControllerType
        End Get
        Set(ByVal value As ControllerTypeData)
            ' Same change test as the other reference setters: a switch between Nothing and a
            ' value, or an unequal value.
            If ((value Is Nothing) AndAlso (_ControllerType IsNot Nothing)) OrElse ((value IsNot Nothing) AndAlso Not value.Equals(_ControllerType)) Then
                _ControllerType = value
                SetDirty("ControllerType")
            End If
        End Set
    End Property
    Public Property VolumeflowType As VolumeflowTypeData
        Get
            Return _VolumeflowType
        End Get
        Set(ByVal value As VolumeflowTypeData)
            If ((value Is Nothing) AndAlso (_VolumeflowType IsNot Nothing)) OrElse ((value IsNot Nothing) AndAlso Not value.Equals(_VolumeflowType)) Then
                _VolumeflowType = value
                ' The field is assigned first, so HasConstantVolumeFlow and the Volumeflow1 getter
                ' already follow the new type; switching from variable to constant therefore reads
                ' Volumeflow1 from Volumeflow, not VolumeflowMin, and mirrors that value into the
                ' other flows.
                If HasConstantVolumeFlow Then
                    'für den TVEM wird eine 2. Volumeflow benötigt
                    Volumeflow = Volumeflow1
                    Volumeflow2 = Volumeflow1
                    VolumeflowStandby = Volumeflow1
                    VolumeflowEmerge = Volumeflow1
                    SetDirty("Volumeflow2")
                    SetDirty("VolumeflowStandby")
                    SetDirty("VolumeflowEmerge")
                Else
                    ' For non-constant types, standby follows Volumeflow1 and emergency follows
                    ' Volumeflow2; in variable mode standby therefore takes VolumeflowMin.
                    VolumeflowStandby = Volumeflow1
                    VolumeflowEmerge = Volumeflow2
                    SetDirty("VolumeflowStandby")
                    SetDirty("VolumeflowEmerge")
                End If

                SetDirty("VolumeflowType")
            End If
        End Set
    End Property

    Public Property ControlComponentType As ControlComponentData
        Get
            Return _ControlComponentType
        End Get
        Set(ByVal value As ControlComponentData)
            If value Is Nothing AndAlso _ControlComponentType IsNot Nothing OrElse value IsNot Nothing AndAlso Not value.Equals(_ControlComponentType) Then
                _ControlComponentType = value
                SetDirty("ControlComponentType")
            End If
        End Set
    End Property

    Public Property ConnectionType As ConnectionTypeData
        Get
            Return _ConnectionType
        End Get
        Set(ByVal value As ConnectionTypeData)
            If value Is Nothing AndAlso _ConnectionType IsNot Nothing OrElse value IsNot Nothing AndAlso Not value.Equals(_ConnectionType) Then
                _ConnectionType = value
                SetDirty("ConnectionType")
            End If
        End Set
    End Property

    Property ShowControls As Boolean
        Get
            Return Me._ShowExtFentarioItems
        End Get

        Set
            ' Toggling this flag only reschedules the calculation; unlike the other setters it
            ' does not mark the object dirty.
            If (Me._ShowExtFentarioItems <> value) Then
                Me._ShowExtFentarioItems = value
                Me.recalculate()
            End If
        End Set
    End Property

    Public Property ExtItemSelectionType As ExtItemSelectionData
        Get
            Return Me._ExtItemSelectionType
        End Get

        Set(value As ExtItemSelectionData)
            ' A change needs at least one side to be set and the two to differ, so Nothing over
            ' Nothing is ignored; the dirty mark comes before the recalculation is scheduled.
            If ((value IsNot Nothing) OrElse (Me._ExtItemSelectionType IsNot Nothing)) AndAlso
                 (value Is Nothing OrElse Not value.Equals(Me._ExtItemSelectionType)) Then
                Me._ExtItemSelectionType = value
                Me.SetDirty("ExtItemSelectionType")
                Me.recalculate()
            End If
        End Set
    End Property

    Public Property ThirdPartyItem As String
        Get
            Return Me._ThirdPartyItem
        End Get

        Set(value As String)
            ' String.Equals compares ordinally here, and an empty string counts as a value that
            ' differs from Nothing.
            If (value IsNot Nothing OrElse Me._ThirdPartyItem IsNot Nothing) AndAlso
                (value Is Nothing OrElse Not value.Equals(Me._ThirdPartyItem)) Then
                Me._ThirdPartyItem = value
                Me.SetDirty("ThirdPartyItem")
            End If
        End Set
    End Property
    Public Overrides ReadOnly Property HasConstantVolumeFlow As Boolean
        Get
            ' Both type checks need _VolumeflowType to be set, which the constructor does before
            ' anything reads them.
            Return (Me._VolumeflowType.Equals(VolumeflowTypeData.CONSTANT))
        End Get
    End Property

    Public Overrides ReadOnly Property HasVariableVolumeFlow As Boolean
        Get
            Return (Me._VolumeflowType.Equals(VolumeflowTypeData.VARIABLE))
        End Get
    End Property

    Public Overrides ReadOnly Property IsThreePointControl As Boolean

        Get
            ' This airflow is never treated as two-point or three-point control.
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property IsTwoPointControl As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides Property Background_Worker As BackgroundWorker
        Get
            Return _backgroundWorker
        End Get
        Set(value As BackgroundWorker)
            _backgroundWorker = value
        End Set
    End Property


    Public Sub New(ByVal room As RoomData)
        MyBase.New(room)
        ' The volume-flow type is assigned first because the later setters and the Volumeflow1
        ' getter depend on it; each default goes through its setter and so through change
        ' detection.
        VolumeflowType = VolumeflowTypeData.DefaultValue
        ConnectionType = ConnectionTypeData.DefaultValue(_Room.System)
        ' The controller default also depends on the supply/extract type held by the base class.
        ControllerType = ControllerTypeData.DefaultValue(room.System, SupplyExtractAirType)
        ControlComponentType = ControlComponentData.DefaultValue(room.System)
    End Sub

    Protected Overrides Sub SetDirty(ByVal nameOfChangedProperty As String)
        ' Validations are reset on every change because the set built by CreateValidations depends
        ' on the item selection type.
        ResetValidations()
        MyBase.SetDirty(nameOfChangedProperty)
    End Sub

    Protected Overrides Function CreateValidations() As ValidationCollection
        ' A third-party selection needs a non-empty ThirdPartyItem instead of an order code; every
        ' other selection, including none, raises an error while OrderCode is Nothing.
        If _ExtItemSelectionType IsNot Nothing AndAlso _ExtItemSelectionType.Equals(ExtItemSelectionData.THIRDPARTYITEM) Then
            Return New ValidationCollection(New Validation() {
                New Validation(Validation.ValidationType.Mandatory, {"Name"}, Function() Name <> "", True),
                New Validation(Validation.ValidationType.Mandatory, {"ThirdPartyItem"}, Function() IsThirdPartyItemValid, True),
                New Validation(Validation.ValidationType.Range, {"Volumeflows"}, Function() AreVolumeFlowsValid, True)
            })
        Else
            Return New ValidationCollection(New Validation() {
                New Validation(Validation.ValidationType.Mandatory, {"Name"}, Function() Name <> "", True),
                New Validation(Validation.ValidationType.Range, {"Volumeflows"}, Function() AreVolumeFlowsValid, True),
                New Validation(Validation.ValidationType.Error, {"Product"}, Function() OrderCode IsNot Nothing, True)
            })
        End If
    End Function

    Protected Overrides Function SyncOrdercode(ByVal propertyName As String, ByVal localOrderCode As IOrderCode, Optional ByVal suppressEvent As Boolean = False) As Boolean
        ' The base runs with its event held back, and this override raises none itself.
        Dim result As Boolean = MyBase.SyncOrdercode(propertyName, localOrderCode, True)
        ' additional behaviour
        If {Nothing, "OrderCode", "ControlComponent", "ControlComponentType", "VolumeflowType"}.Contains(propertyName) Then
            If localOrderCode IsNot Nothing Then
                Dim localPart As IOrderCodePart = localOrderCode.GetPart("10")
                ' Option "02" of part "10" follows the volume-flow type: it is set to the opposite
                ' code first and then to the target, ending on "c" for constant and "v" for
                ' variable; other types leave it unchanged.
                If localPart IsNot Nothing AndAlso localPart.GetOption("02") IsNot Nothing Then
                    If HasConstantVolumeFlow Then
                        localPart.GetOption("02").SetCurrent("v")
                        localPart.GetOption("02").SetCurrent("c")
                        result = True
                    ElseIf HasVariableVolumeFlow Then
                        localPart.GetOption("02").SetCurrent("c")
                        localPart.GetOption("02").SetCurrent("v")
                        result = True
                    End If
                End If
            End If
        End If
        Return result
    End Function

    Protected Overrides Function getSystemOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        ' Returns Nothing, so this class supplies no system option.
        Return Nothing
    End Function

    Protected Overrides Function getDimensionOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        ' These getters need the given order code to have the named part; minimum and Volumeflow1
        ' share option "01" of part "08", and maximum and Volumeflow2 share option "02".
        Return ordercode.GetPart("02").GetOption("01")
    End Function
    Protected Overrides Function getVolumeflow1Option(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("01")
    End Function

    Protected Overrides Function getVolumeflow2Option(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("02")
    End Function

    Protected Overrides Function getVolumeflow3Option(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("03")
    End Function

    Protected Overrides Function getVolumeflowMinOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("01")
    End Function

    Protected Overrides Function getVolumeflowMaxOption(ByVal ordercode As IOrderCode) As IOrderCodeOption
        Return ordercode.GetPart("08").GetOption("02")
    End Function

    Protected Sub aTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles aTimer.Elapsed
        ' Stopping first makes each schedule lead to one calculation.
        aTimer.Stop()
        Log.Debug("Timer elapsed, do calculate")
        DoCalculate()
    End Sub

    Public Overrides Sub recalculate()
        ' Each call within the 1000 ms window restarts the interval, so three edits 300 ms apart
        ' lead to one DoCalculate about a second after the last one; the timer is created on first
        ' use.
        If aTimer Is Nothing Then
            aTimer = New System.Timers.Timer(1000)

            aTimer.Start()
            Log.Debug("Timer start")
        Else
            aTimer.Stop()
            aTimer.Start()
            Log.Debug("Timer restart")
        End If
    End Sub

    Private Sub DoCalculate()
        Dim ventilationTypeFentario As String = String.Empty
        Dim ventilationTypeFentario_Easy As String = String.Empty
        Dim ventilationTypeFentario_Vari As String = String.Empty
        Dim splashScreenManager As New DevExpress.XtraSplashScreen.SplashScreenManager(CType(Nothing, Form), GetType(LabControlWizardWaitForm), False, False)
        Dim translationService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim oldCursor = Cursors.WaitCursor
        Dim supplyAir As String = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService).Translate("Supply air")
        ' The direction comes from comparing the signature key with the translated "Supply air"
        ' text; a match picks the supply-side series names, and any other key gets the
        ' extract-side names.
        If SupplyExtractAirType.SignatureKey.Equals(supplyAir) Then
            ventilationTypeFentario = "TZ-Silenzio-2014"
            ventilationTypeFentario_Easy = "TVZ-Easy"
            ventilationTypeFentario_Vari = "TVZ-Vari-2014"
        Else
            ventilationTypeFentario = "TA-Silenzio-2014"
            ventilationTypeFentario_Easy = "TVA-Easy"
            ventilationTypeFentario_Vari = "TVA-Vari-2014"
        End If
        If (_ExtItemSelectionType IsNot Nothing AndAlso _ExtItemSelectionType.Equals(ExtItemSelectionData.TROXITEM)) Then

            ' Variable flow passes extra series to the result grid; constant and other types pass
            ' only the first seven.
            If HasVariableVolumeFlow Then
                recalculateResultgrid("TVR-Vari-2014", "TVE-Vari-2014", "TVRK-Vari-2014", "TVJ-Vari-2014", "TVT-Vari-2014",
                        ventilationTypeFentario_Vari, ventilationTypeFentario, "TVR-Ex-Vari-2014", "VMR-Vari-2014", "VMRK-Vari-2014", "VME-Vari-2014")
            Else
                recalculateResultgrid("TVR-Vari-2014", "TVE-Vari-2014", "TVRK-Vari-2014", "TVJ-Vari-2014", "TVT-Vari-2014",
                        ventilationTypeFentario_Vari, ventilationTypeFentario)
            End If
        ElseIf (_ExtItemSelectionType IsNot Nothing AndAlso _ExtItemSelectionType.Equals(ExtItemSelectionData.THIRDPARTYITEM)) Then
            ' Without third-party item text, nothing is recalculated for this selection; with no
            ' selection at all, neither branch runs.
            If ThirdPartyItem IsNot Nothing Then
                recalculateResultgrid("DummySerieLab")

                If OrderCode IsNot Nothing Then
                    ' The item text is written into the order code only when the grid resolved to
                    ' the placeholder series.
                    If OrderCode.Serie = "DummySerieLab" Then
                        OrderCode.GetPart("01").GetOption("01").SetCurrentSignatureValue(ThirdPartyItem, False)
                    End If

                    ' The dimension is forced to "125" whenever it is set to anything else; a
                    ' Nothing dimension stays Nothing.
                    If Me.Dimension IsNot Nothing AndAlso Me.Dimension <> "125" Then
                        Me.Dimension = "125"
                    End If
                    ' OrderCode is marked dirty whenever one exists, even if neither value above
                    ' changed.
                    Me.SetDirty("OrderCode")
                End If

            End If

        End If

    End Sub
    Public Overrides ReadOnly Property AreVolumeFlowsValid As Boolean
        Get
            ' Volume flows count as valid only once one of the two selection types is chosen; with
            ' no selection this is False even when the base ranges pass.
            Return MyBase.AreVolumeFlowsValid AndAlso Me._ExtItemSelectionType IsNot Nothing AndAlso (Me._ExtItemSelectionType.Equals(ExtItemSelectionData.TROXITEM) OrElse Me._ExtItemSelectionType.Equals(ExtItemSelectionData.THIRDPARTYITEM))
        End Get
    End Property
    Public ReadOnly Property IsThirdPartyItemValid As Boolean
        Get
            ' Nothing and an empty string both fail.
            Return Not String.IsNullOrEmpty(Me._ThirdPartyItem)
        End Get
    End Property

    Protected Overrides Sub GetRangeValues(ByRef volumeFlowMin As Double, ByRef volumeFlowMMax As Double, ByRef volumeflowAccoustic As Double)
        ' Zero entries are ignored for the minimum only: for {0, 120, 300} the minimum is 120 and
        ' the maximum 300, and if every entry is zero the minimum becomes 0.
        Dim validList = From item In VolumeflowRangeList
                        Where item <> 0.0

        volumeFlowMin = If(validList.IsEmpty = True,
                            0,
                            validList.Min)

        volumeFlowMMax = VolumeflowRangeList.Max
        volumeflowAccoustic = VolumeflowAccousticList.Max

    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The flag is set before the base dispose, so later calls do nothing; exceptions are
            ' logged.
            If (Not Me.myRessourcesDisposed) Then
                If (disposing) Then
                    Me.myRessourcesDisposed = True

                    MyBase.Dispose(True)
                    Me._VolumeflowType = Nothing
                    Me._ConnectionType = Nothing
                    Me._ShowExtFentarioItems = False
                    Me._ExtItemSelectionType = Nothing
                    Me._ThirdPartyItem = Nothing
                End If
            End If
        Catch ex As Exception
            Log.Error(ex)
        End Try
    End Sub

#End Region

End Class
