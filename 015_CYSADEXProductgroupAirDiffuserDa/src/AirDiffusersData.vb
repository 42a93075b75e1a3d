Imports System.Runtime.Serialization
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.AirDiffuser.Lib
Imports Tools
Imports Tools.Interchange
Imports Tools.Interchange.OrderCode

''' <summary>
''' Product data of an air diffuser: the inputs of the product page (volume flow, distances,
''' temperature differences, arrangement), the results it writes back from the air diffuser
''' library (velocities, temperature differences, throw values; pressure drop, sound power and NC
''' for the three damper positions of supply and extract air) and what the data sheet reads.
''' Limits and defaults come from the aerodynamic data row of the order code (LTKey).
''' </summary>
<Serializable(), DataContract()>
Public Class AirDiffusersData
    Inherits ProductData

    <DataMember> Private _OrderCode As IOrdercodeBase
    <DataMember> Private _AirVolumeflow As MinMaxValue
    <DataMember> Private _DistanceA As MinMaxValue
    <DataMember> Private _DistanceB As MinMaxValue
    <DataMember> Private _DistanceH As MinMaxValue
    <DataMember> Private _DistanceH1 As MinMaxValue
    <DataMember> Private _DistanceL As MinMaxValue
    <DataMember> Private _DistanceX As MinMaxValue
    <DataMember> Private _DeltaT As MinMaxValue
    <DataMember> Private _DeltaT_Heat As MinMaxValue
    <DataMember> Private _Alpha_Inst As MinMaxValue
    <DataMember> Private _V_DuctBefore As MinMaxValue
    <DataMember> Private _V_DuctAfter As MinMaxValue
    <DataMember> Private _NC As Double() = NaNs()
    <DataMember> Private _Pressures As Double() = NaNs()
    <DataMember> Private _Levels As Double() = NaNs()

    <DataMember> Public Property SingleRowArrangement As Boolean
    <DataMember> Public Property SingleGrilleArrangement As Boolean
    <DataMember> Public Property CeilingEffect As Boolean
    <DataMember> Public Property FloorInstallation As Boolean
    <DataMember> Public Property UseMaxSpigotDiameter As Boolean
    <DataMember> Public Property BlowingToVSD As Zalnero.eBlowingToVSD = Zalnero.eBlowingToVSD.eStandard
    <DataMember> Public Property DischargeAngle As Integer = 45
    <DataMember> Public Property CoolHeatOperationID As CoolHeatOperation = CoolHeatOperation.Cooling
    <DataMember> Public Property AirDirection As Zalnero.eAirDirection = Zalnero.eAirDirection.SupplyAir
    <DataMember> Public Property AirPressureDrop As Double = Double.NaN

    ' Results the product page calculates with the air diffuser library.
    <DataMember> Public Property VH1 As Double = Double.NaN
    <DataMember> Public Property VL As Double = Double.NaN
    <DataMember> Public Property DTH1 As Double = Double.NaN
    <DataMember> Public Property DTL As Double = Double.NaN
    <DataMember> Public Property VEff As Double = Double.NaN
    <DataMember> Public Property VEffCritical As Double = Double.NaN
    <DataMember> Public Property Induction As Double = Double.NaN
    <DataMember> Public Property AirDropAt As Double = Double.NaN
    <DataMember> Public Property Aeff As Double = Double.NaN
    <DataMember> Public Property B02 As Double = Double.NaN
    <DataMember> Public Property DistanceLMax As Double = Double.NaN
    <DataMember> Public Property DistanceH1Max_Heat As Double = Double.NaN
    ' Jet nozzle results of the cooling and the heating case.
    <DataMember> Public Property Alpha_Cool As Double = Double.NaN
    <DataMember> Public Property Alpha_Heat As Double = Double.NaN
    <DataMember> Public Property DistanceH1_Cool As Double = Double.NaN
    <DataMember> Public Property DistanceL_Heat As Double = Double.NaN
    <DataMember> Public Property VL_Heat As Double = Double.NaN
    <DataMember> Public Property DTL_Heat As Double = Double.NaN

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Data of an order code string with the limits and defaults of its aerodynamic data.
    ''' </summary>
    Public Sub New(ByVal ordercode As String)
        MyBase.New()
        _OrderCode = New AirDiffusersOrdercode(ordercode)
        UpdateLTData(True)
    End Sub

    Private Shared Function NaNs() As Double()
        Return Enumerable.Repeat(Double.NaN, 6).ToArray()
    End Function

#Region "Order code"

    ''' <summary>
    ''' Setting an order code on data that has no inputs yet fills them from its aerodynamic data.
    ''' </summary>
    Public Overrides Property OrderCode As IOrdercodeBase
        Get
            Return _OrderCode
        End Get
        Set(value As IOrdercodeBase)
            _OrderCode = value
            If _AirVolumeflow Is Nothing Then UpdateLTData(True)
        End Set
    End Property

    Public ReadOnly Property AirDiffusersOrdercode As AirDiffusersOrdercode
        Get
            Return CType(_OrderCode, AirDiffusersOrdercode)
        End Get
    End Property

    Public Overrides ReadOnly Property Code As ICode
        Get
            Return New OrderCodeWrapper(_OrderCode)
        End Get
    End Property

    Public Overrides ReadOnly Property PlugInName As String
        Get
            Return "AirDiffusers"
        End Get
    End Property

    ''' <summary>
    ''' The module decides by the series whether the page has an accessory control.
    ''' </summary>
    Public Overrides Property CanShowAccessoryControl As Boolean
        Get
            Return True
        End Get
        Set(value As Boolean)
        End Set
    End Property

    Public Overrides Sub CreateNewOrderCode(value As String, previousOrdercode As String, volumeFlow As Double)
        _OrderCode = New AirDiffusersOrdercode(value, previousOrdercode, volumeFlow, _OrderCode?.Accessories)
        UpdateLTData(False)
    End Sub

    Public Overrides Function CreateOptionsTable(Optional target As EOptionTableTarget = EOptionTableTarget.SPECIFICATION_TEXT) As DataTable
        Return _OrderCode.CreateOptionsTable(False, target = EOptionTableTarget.REPORT)
    End Function

#End Region

#Region "Inputs"

    Public Overrides Property Volumeflow As MinMaxValue
        Get
            Return _AirVolumeflow
        End Get
        Set(value As MinMaxValue)
            _AirVolumeflow = value
            _Volumeflow = value
        End Set
    End Property

    Public Property DistanceA As MinMaxValue
        Get
            Return _DistanceA
        End Get
        Set(value As MinMaxValue)
            _DistanceA = value
        End Set
    End Property

    Public Property DistanceB As MinMaxValue
        Get
            Return _DistanceB
        End Get
        Set(value As MinMaxValue)
            _DistanceB = value
        End Set
    End Property

    Public Property DistanceH As MinMaxValue
        Get
            Return _DistanceH
        End Get
        Set(value As MinMaxValue)
            _DistanceH = value
        End Set
    End Property

    Public Property DistanceH1 As MinMaxValue
        Get
            Return _DistanceH1
        End Get
        Set(value As MinMaxValue)
            _DistanceH1 = value
        End Set
    End Property

    Public Property DistanceL As MinMaxValue
        Get
            Return _DistanceL
        End Get
        Set(value As MinMaxValue)
            _DistanceL = value
        End Set
    End Property

    Public Property DistanceX As MinMaxValue
        Get
            Return _DistanceX
        End Get
        Set(value As MinMaxValue)
            _DistanceX = value
        End Set
    End Property

    Public Property DeltaT As MinMaxValue
        Get
            Return _DeltaT
        End Get
        Set(value As MinMaxValue)
            _DeltaT = value
        End Set
    End Property

    Public Property DeltaT_Heat As MinMaxValue
        Get
            Return _DeltaT_Heat
        End Get
        Set(value As MinMaxValue)
            _DeltaT_Heat = value
        End Set
    End Property

    ''' <summary>
    ''' Installation angle of a jet nozzle.
    ''' </summary>
    Public Property Alpha_Inst As MinMaxValue
        Get
            Return _Alpha_Inst
        End Get
        Set(value As MinMaxValue)
            _Alpha_Inst = value
        End Set
    End Property

    ''' <summary>
    ''' Duct velocity before a side-mounted jet nozzle.
    ''' </summary>
    Public Property V_DuctBefore As MinMaxValue
        Get
            Return _V_DuctBefore
        End Get
        Set(value As MinMaxValue)
            _V_DuctBefore = value
        End Set
    End Property

    Public Property V_DuctAfter As MinMaxValue
        Get
            Return _V_DuctAfter
        End Get
        Set(value As MinMaxValue)
            _V_DuctAfter = value
        End Set
    End Property

    ''' <summary>
    ''' Throw path to the wall: h1 + x.
    ''' </summary>
    Public ReadOnly Property DistanceLH1X As Double
        Get
            Return _DistanceH1.Value + _DistanceX.Value
        End Get
    End Property

    ''' <summary>
    ''' Throw path to the middle between two diffusers: h1 + a/2.
    ''' </summary>
    Public ReadOnly Property DistanceLH1A As Double
        Get
            Return _DistanceH1.Value + _DistanceA.Value / 2
        End Get
    End Property

    ''' <summary>
    ''' The volume flow of a slot diffuser is given per metre; this is the flow of its active
    ''' length.
    ''' </summary>
    Public ReadOnly Property AirVolumeFlowForSlots As Double
        Get
            Return _AirVolumeflow.Value * AirDiffusersOrdercode.ActiveLength / 1000
        End Get
    End Property

    Public ReadOnly Property Coefficient02 As Double
        Get
            Return B02
        End Get
    End Property

#End Region

#Region "Acoustic results"

    ''' <summary>
    ''' Slots 0 to 2 hold supply air at the damper positions 0°, 45° and 90° (100, 50, 25 %),
    ''' slots 3 to 5 extract air; NaN where there is no value.
    ''' </summary>
    Public Overrides Property Dp(n As Integer) As Double
        Get
            Return _Pressures(n)
        End Get
        Set(value As Double)
            _Pressures(n) = value
        End Set
    End Property

    Public Overrides Property LWA(n As Integer) As Double
        Get
            Return _Levels(n)
        End Get
        Set(value As Double)
            _Levels(n) = value
        End Set
    End Property

    Public Property NC(n As Integer) As Double
        Get
            Return _NC(n)
        End Get
        Set(value As Double)
            _NC(n) = value
        End Set
    End Property

#End Region

#Region "Availability"

    ''' <summary>
    ''' Air grilles calculate from their size; the other diffusers need their aerodynamic data row.
    ''' </summary>
    Public ReadOnly Property AreAeroDynamicalDataAvailable As Boolean
        Get
            If AirDiffusersOrdercode.ProductType = eProductGroupType.AirTerminals Then
                Return CalculateAcoustics.CalculateEffectiveArea(OrderCode.Serie, OrderCode.Length, OrderCode.Height, False) > 0
            End If
            Return AeroDynamicRow() IsNot Nothing
        End Get
    End Property

    Public ReadOnly Property AreAcousticalDataAvailable As Boolean
        Get
            Return Not String.IsNullOrEmpty(AirDiffusersOrdercode.DPKey)
        End Get
    End Property

    ''' <summary>
    ''' The spacing b between rows matters where the aerodynamic data is not for one row only
    ''' (VH1_BEST_B of -1).
    ''' </summary>
    Public ReadOnly Property IsRowsArrangementRelevant As Boolean
        Get
            Dim row = AeroDynamicRow()
            Return row IsNot Nothing AndAlso row.VH1_BEST_B.GetValueOrDefault(-1) <> -1
        End Get
    End Property

    ''' <summary>
    ''' Floor grilles (AF) may also be set into the floor.
    ''' </summary>
    Public ReadOnly Property IsFloorInstallationPossible As Boolean
        Get
            Return OrderCode.Serie = "AF"
        End Get
    End Property

    Private Function AeroDynamicRow() As CYSADEX.Data.Models.AeroDynamicDataLegacy
        Return Zalnero.GetLegacy_AeroDynamicData(AirDiffusersOrdercode.LTKey).FirstOrDefault()
    End Function

#End Region

#Region "Limits and defaults"

    ''' <summary>
    ''' Limits of the volume flow for the current order code and installation: air grilles from
    ''' their effective area, the others from their aerodynamic data.
    ''' </summary>
    Public Overrides Sub UpdateData()
        Dim dMin, dMax As Double
        Dim sLTKey As String = AirDiffusersOrdercode.LTKey
        Select Case AirDiffusersOrdercode.ProductType
            Case eProductGroupType.AirTerminals
                CalculateAcoustics.VolumeFlowMinMaxValue(sLTKey, AirDiffusersOrdercode.DPKey, eProductGroupType.Grid, dMin, dMax, FloorInstallation)
            Case eProductGroupType.VariableSupplyDiffusers
                CalculateAcoustics.VolumeFlowMinMaxValue(sLTKey.Substring(0, sLTKey.Length - 2), AirDiffusersOrdercode.DPKey, eProductGroupType.Slot, dMin, dMax)
            Case eProductGroupType.WallLouvers
                If AeroDynamicRow() Is Nothing Then Return
                CalculateAcoustics.VolumeFlowMinMaxValue(sLTKey, AirDiffusersOrdercode.DPKey, eProductGroupType.Linie, dMin, dMax)
            Case Else
                If AeroDynamicRow() Is Nothing Then Return
                CalculateAcoustics.VolumeFlowMinMaxValue(sLTKey.Substring(0, sLTKey.Length - 2), AirDiffusersOrdercode.DPKey, eProductGroupType.Drall, dMin, dMax)
        End Select
        _AirVolumeflow.MinValue = dMin
        _AirVolumeflow.MaxValue = dMax
    End Sub

    ''' <summary>
    ''' Reads the limits of the inputs from the aerodynamic data row of the order code. With
    ''' reset, the inputs also take the row's best values (and the project's room temperatures for
    ''' the temperature difference); without, they keep their values inside the new limits.
    ''' </summary>
    Public Sub UpdateLTData(ByVal reset As Boolean)
        If reset OrElse _AirVolumeflow Is Nothing Then
            Dim settings As SettingsData = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsData)(Nothing)
            Dim dDeltaT As Double = If(settings Is Nothing, -8.0, settings.SupplyAirTemperature - settings.RoomAirTemperature)
            Me.Volumeflow = New MinMaxValue(Double.NaN, 0, 0)
            _DistanceA = New MinMaxValue(3, 1, 6)
            _DistanceB = New MinMaxValue(3, 1, 6)
            _DistanceH = New MinMaxValue(0.3, 0, 3)
            _DistanceH1 = New MinMaxValue(1, 0.5, 3)
            _DistanceL = New MinMaxValue(4, 1, 20)
            _DistanceX = New MinMaxValue(1, 0, Double.NaN)
            _DeltaT = New MinMaxValue(dDeltaT, -12, 10)
            _DeltaT_Heat = New MinMaxValue(10, 0, 20)
            _Alpha_Inst = New MinMaxValue(0, -45, 45)
            _V_DuctBefore = New MinMaxValue(4, 0, 10)
            _V_DuctAfter = New MinMaxValue(3, 0, 10)
        End If

        Dim row = AeroDynamicRow()
        If row IsNot Nothing Then
            SetLimits(_DistanceA, row.VH1_BEST_A, row.VH1_MIN_A, row.VH1_MAX_A, reset)
            SetLimits(_DistanceB, row.VH1_BEST_B, row.VH1_MIN_A, row.VH1_MAX_A, reset)
            SetLimits(_DistanceH1, row.VH1_BEST_H1, row.VH1_MIN_H1, row.VH1_MAX_H1, reset)
            SetLimits(_DistanceX, row.X_BEST, row.X_MIN, Double.NaN, reset)
            SetLimits(_DeltaT, Nothing, row.TMIN, row.TMAX, False)
            ' A jet nozzle's height limits are those of its installation height above the occupied
            ' zone.
            If AirDiffusersOrdercode.ProductType = eProductGroupType.WallLouvers Then SetLimits(_DistanceH, row.VH1_BEST_H1, row.VH1_MIN_H1, row.VH1_MAX_H1, reset)
            If reset Then SingleRowArrangement = row.VH1_BEST_B.GetValueOrDefault(-1) = -1
        End If

        UpdateData()
        If reset OrElse Double.IsNaN(_AirVolumeflow.Value) Then
            _AirVolumeflow.Value = If(row IsNot Nothing AndAlso row.V_Best.HasValue, row.V_Best.Value, (_AirVolumeflow.MinValue + _AirVolumeflow.MaxValue) / 2)
        End If
    End Sub

    Private Shared Sub SetLimits(value As MinMaxValue, best As Double?, min As Double?, max As Double?, reset As Boolean)
        If min.HasValue Then value.MinValue = min.Value
        value.MaxValue = If(max, Double.NaN)
        If reset AndAlso best.HasValue AndAlso best.Value >= 0 Then value.Value = best.Value
    End Sub

#End Region

#Region "Jet nozzles"

    ''' <summary>
    ''' Results of a jet nozzle (DUK) for its operation, from the nozzle functions of the air
    ''' diffuser library and the effective area of its aerodynamic data row: the cooling case
    ''' searches the discharge angle at which the jet reaches the occupied zone with the project's
    ''' maximum air velocity (isothermal with no temperature difference; at zero angle without a
    ''' search), the horizontal heating case the angle at which the warm jet still reaches the
    ''' occupied zone, the vertical heating case the penetration depth. Pressure drop and sound
    ''' power follow at the angles found: slots 0 and 1 (cooling, heating) on the spigot, 3 and 4
    ''' mounted on the side of a duct. A case the operation does not calculate stays NaN.
    ''' </summary>
    Public Sub CalculateNozzles()
        VH1 = Double.NaN : VL = Double.NaN : DTH1 = Double.NaN : DTL = Double.NaN : Induction = Double.NaN
        Alpha_Cool = Double.NaN : DistanceH1_Cool = Double.NaN
        Alpha_Heat = Double.NaN : VL_Heat = Double.NaN : DTL_Heat = Double.NaN : DistanceL_Heat = Double.NaN : DistanceLMax = Double.NaN
        Dim row = AeroDynamicRow()
        If row Is Nothing Then Return

        Dim aeff As Double = row.A_EFF.Value
        Dim volumeflow As Double = _AirVolumeflow.Value
        Dim height, velocityH1, velocity, angle, differenceL, differenceH1, length, induct As Double
        Select Case CoolHeatOperationID
            Case CoolHeatOperation.Cooling, CoolHeatOperation.CoolingHeating, CoolHeatOperation.Isothermal, CoolHeatOperation.IsothermalZeroAngle
                Dim settings As SettingsData = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsData)(Nothing)
                velocityH1 = If(settings Is Nothing, SettingsValues.DefaultMaxAirVelocity, settings.MaxAirVelocity)
                If CoolHeatOperationID = CoolHeatOperation.IsothermalZeroAngle Then
                    CalculateAeroDynamics.CalculateNozzlesCoolingCase(Not SingleRowArrangement, _DistanceA.Value, _DistanceB.Value, _DistanceH.Value, aeff, volumeflow, height, velocityH1, velocity, differenceL, differenceH1, length, induct)
                Else
                    CalculateAeroDynamics.CalculateNozzlesCoolingCase(Not SingleRowArrangement, _DistanceA.Value, _DistanceB.Value, _DistanceH.Value, If(CoolHeatOperationID = CoolHeatOperation.Isothermal, 0, _DeltaT.Value), aeff, volumeflow, height, velocityH1, velocity, angle, differenceL, differenceH1, length, induct)
                End If
                Alpha_Cool = angle * 180 / Math.PI
                DistanceH1_Cool = height : VH1 = velocityH1 : VL = velocity : DTH1 = differenceH1 : DTL = differenceL : Induction = induct
        End Select
        Select Case CoolHeatOperationID
            Case CoolHeatOperation.Heating_Horizontal, CoolHeatOperation.CoolingHeating
                If Not CalculateAeroDynamics.CalculateNozzlesHeatingCase(_DistanceA.Value, _DistanceB.Value, _DistanceH.Value, _DeltaT_Heat.Value, aeff, volumeflow, velocity, angle, differenceL, length, induct) Then
                    Alpha_Heat = angle * 180 / Math.PI
                    VL_Heat = velocity : DTL_Heat = differenceL : DistanceL_Heat = length
                End If
            Case CoolHeatOperation.Heating_Vertical
                CalculateAeroDynamics.CalculateNozzlesHeatingVerticalCase(AirDiffusersOrdercode.LTKey, volumeflow, _DeltaT_Heat.Value, aeff, length)
                Alpha_Heat = 90
                DistanceLMax = length
        End Select

        ' The nozzle's key names its version and size, e.g. "DUK-V-160".
        Dim nozzleKey As String = String.Join("-", AirDiffusersOrdercode.Part(eOrderCodePart.Serie).Split("-"c).Take(2)) & "-" & AirDiffusersOrdercode.Part(eOrderCodePart.Sizes_Formats).Split("x"c)(0)
        Dim acoustic = CalculateAcoustics.AcousticNozzles(nozzleKey, AirDiffusersOrdercode.DPKey, volumeflow, _V_DuctBefore.Value, _V_DuctAfter.Value, Alpha_Cool, Alpha_Heat, OrderCode.Query("E"))
        For n As Integer = 0 To 5
            Dim calculated As Boolean = Not Double.IsNaN(If(n Mod 3 = 0, Alpha_Cool, Alpha_Heat))
            _Pressures(n) = If(calculated, acoustic.PressureDrop(n), Double.NaN)
            _Levels(n) = If(calculated, acoustic.LWA(n), Double.NaN)
            _NC(n) = If(calculated, acoustic.NoiseCriterion(n), Double.NaN)
        Next
    End Sub

#End Region

#Region "Texts and tables"

    ''' <summary>
    ''' Supply and extract air acoustics as the data sheet prints them: per direction a header
    ''' row with the damper positions and the rows Δpt, LWA and LWNC. With values for one
    ''' direction only, oneTable is set and only that direction is listed.
    ''' </summary>
    Public Function CreateAcousticTable(ByRef oneTable As Boolean) As DataTable
        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim units As New clsUnits(ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        Dim table As New DataTable("AcousticTable")
        With table.Columns
            .Add("Name", GetType(String))
            For i As Integer = 1 To 8
                .Add("par" & i, GetType(String))
            Next
            .Add("Dim", GetType(String))
            .Add("SupplyAir", GetType(Boolean))
        End With

        ' A jet nozzle's columns are its cooling and its heating case; one that only heats has
        ' values in the heating column alone.
        Dim nozzle As Boolean = AirDiffusersOrdercode.ProductType = eProductGroupType.WallLouvers
        Dim directions = {0, 3}.Where(Function(n) Not Double.IsNaN(_Pressures(n)) OrElse (nozzle AndAlso Not Double.IsNaN(_Pressures(n + 1)))).ToList()
        oneTable = directions.Count < 2
        For Each first As Integer In directions
            Dim supply As Boolean = (first = 0)
            If nozzle Then
                table.Rows.Add(translator.Translate("Operation"), translator.Translate("Cooling"), translator.Translate("Heating"), Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, supply)
            Else
                table.Rows.Add(translator.Translate("Damper settings"), "100%", "50%", "25%", Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, supply)
            End If
            table.Rows.Add("Δpt", Format(_Pressures, first, units, clsUnits.eUnit.AirPressureDrop, 0), Format(_Pressures, first, units, clsUnits.eUnit.AirPressureDrop, 1), Format(_Pressures, first, units, clsUnits.eUnit.AirPressureDrop, 2), Nothing, Nothing, Nothing, Nothing, Nothing, units.Unit(clsUnits.eUnit.AirPressureDrop), supply)
            table.Rows.Add("LWA", Format(_Levels, first, units, clsUnits.eUnit.SoundPowerLevel, 0), Format(_Levels, first, units, clsUnits.eUnit.SoundPowerLevel, 1), Format(_Levels, first, units, clsUnits.eUnit.SoundPowerLevel, 2), Nothing, Nothing, Nothing, Nothing, Nothing, units.Unit(clsUnits.eUnit.SoundPowerLevel), supply)
            table.Rows.Add("LWNC", Format(_NC, first, units, clsUnits.eUnit.LWNC, 0), Format(_NC, first, units, clsUnits.eUnit.LWNC, 1), Format(_NC, first, units, clsUnits.eUnit.LWNC, 2), Nothing, Nothing, Nothing, Nothing, Nothing, "", supply)
        Next
        Return table
    End Function

    Private Shared Function Format(values As Double(), first As Integer, units As clsUnits, unit As clsUnits.eUnit, position As Integer) As String
        Dim value As Double = values(first + position)
        Return If(Double.IsNaN(value), "", units.DisplayValue(value, unit))
    End Function

    Protected Overrides Function ProductDataText(columnFormat As String, leadingSpace As String) As String
        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim units As New clsUnits(ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)
        Dim unit As clsUnits.eUnit = If(AirDiffusersOrdercode.ProductType = eProductGroupType.VariableSupplyDiffusers, clsUnits.eUnit.AirVolumeflowSlot, clsUnits.eUnit.AirVolumeflowDiffuser)
        Dim text As String = String.Format(columnFormat, $"{translator.Translate("V")} [{units.Unit(unit)}]") & leadingSpace & units.DisplayValue(_AirVolumeflow.Value, unit) & Environment.NewLine
        Dim first As Integer = If(Double.IsNaN(_Pressures(0)), 3, 0)
        If Not Double.IsNaN(_Pressures(first)) Then
            text &= String.Format(columnFormat, $"Δpt [{units.Unit(clsUnits.eUnit.AirPressureDrop)}]") & leadingSpace & units.DisplayValue(_Pressures(first), clsUnits.eUnit.AirPressureDrop) & Environment.NewLine
            text &= String.Format(columnFormat, $"LWA [{units.Unit(clsUnits.eUnit.SoundPowerLevel)}]") & leadingSpace & units.DisplayValue(_Levels(first), clsUnits.eUnit.SoundPowerLevel) & Environment.NewLine
        End If
        Return text
    End Function

    Public Overrides Function GetTechnicalProperties() As IList(Of ITechnicalProperty)
        Dim first As Integer = If(Double.IsNaN(_Pressures(0)), 3, 0)
        Return New List(Of ITechnicalProperty) From {
            CreateTechnicalProperty(TechnicalPropertyType.Real, TechnicalPropertyTypeDiscriminator.None, "Volumeflow", _AirVolumeflow.Value, clsUnits.eUnit.AirVolumeflowDiffuser),
            CreateTechnicalProperty(TechnicalPropertyType.DifferentialPressure, TechnicalPropertyTypeDiscriminator.None, "Pressure drop", _Pressures(first), clsUnits.eUnit.AirPressureDrop),
            CreateTechnicalProperty(TechnicalPropertyType.SoundPowerLevel, TechnicalPropertyTypeDiscriminator.None, "Sound power level", _Levels(first), clsUnits.eUnit.SoundPowerLevel)}
    End Function

    Public Overrides Function GetLLPrintObject_inner() As Object
        Return New AirDiffusersDetailReport(Me)
    End Function

#End Region

    <OnDeserialized()>
    Private Sub OnDeserialized(context As StreamingContext)
        _Volumeflow = _AirVolumeflow
    End Sub

End Class
