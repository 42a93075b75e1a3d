' Computes selection values for an air-water terminal unit: coil heat output, water flow and
' temperature change, water and air pressure drop, jet velocities and temperature differences at
' given distances, minimum and maximum air flows, and sound levels. Inputs come from an
' AirWaterSystemsExtActiveData instance. Coefficients come from tables reached through a
' technical-data controller. Most public Calc methods first call
' UpdateTechnicalDataFromRepository, which reloads the shared coefficient fields for the operation
' (C or H) and the current order-code options, and then chain the private helpers:
' CalcNominalLength, CalcFWater and CalcDeltaTAverage feed CalcQWater, which feeds
' CalcDeltaTSupply and from there the jet and minimum-flow results. Every reload overwrites the
' coefficient fields, so each result depends on the last reload, and the jet methods read some
' coefficients without reloading first.
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Productgroup.AirWaterSystemsExt.Data.AirWaterSystemsExtActiveData
Imports CYSADEX.Productgroup.AirWaterSystemsExt.Data.AWSExt_DID614_TechnicalDataController

Public Class AWSExt_DID614_Calculator

#Region "Private Variables"

    ''' <summary>
    ''' Input data set. Every method reads flows, temperatures, distances, the ACB setting and the
    ''' order code from it, so results follow its values at call time.
    ''' </summary>
    Private _AWSData As AirWaterSystemsExtActiveData
    ''' <summary>
    ''' Its repository is primed with _AWSData. The coefficient tables are read through the type
    ''' name (DID614_CapacityData, Did614AeroDynamicDataLegacy, Did614AcousticDataLegacy), not
    ''' through this instance.
    ''' </summary>
    Private _AWSExt_DID614_TechnicalDataController As AWSExt_DID614_TechnicalDataController


    ''' <summary>
    ''' Nozzle count, copied from the acoustic table on each reload.
    ''' </summary>
    Private _nNozzle As Integer

    'Capacity
    Private _K1_Cap As Double 'TechData_SheetName_RowNr_DataType
    ''' <summary>
    ''' Paired with _K1_Cap and picked per operation and per 2- or 4-pipe option on each reload.
    ''' Together they give the specific output per metre as _K1_Cap·ln(VPr/L)+_K2_Cap. A pipe option
    ''' other than 2 or 4 leaves both at their previous values.
    ''' </summary>
    Private _K2_Cap As Double 'TechData_SheetName_RowNr_DataType
    ''' <summary>
    ''' Used as FACB when part 3 option 0 of the order code presents as LE; otherwise FACB is 1.
    ''' </summary>
    Private _K3_ACB_Cap As Double 'TechData_SheetName_RowNr_DataType
    ''' <summary>
    ''' Used as FCover, chosen by whether part 0 option 0 of the order code is empty.
    ''' </summary>
    Private _K3_Cover_Cap As Double 'TechData_SheetName_RowNr_DataType
    ''' <summary>
    ''' With _K5_minVel, turns ln|ΔtSupply| into a minimum nozzle velocity in CalcVMin.
    ''' </summary>
    Private _K4_minVel As Double 'TechData_SheetName_RowNr_DataType
    Private _K5_minVel As Double 'TechData_SheetName_RowNr_DataType

    ''' <summary>
    ''' Induction-ratio law IR = _K1_IR·ln(VNozzle)+_K2_IR; total air is primary flow × IR.
    ''' </summary>
    Private _K1_IR As Double 'TechData_SheetName_RowNr_DataType
    Private _K2_IR As Double 'TechData_SheetName_RowNr_DataType


    'AeroDynamic
    Private _K1_Aero As Double 'TechData_SheetName_RowNr_DataType
    ''' <summary>
    ''' _K1_Aero, _Cv_Aero and the exponent _E1_Aero shape the jet velocity results; _K2_Aero and
    ''' _Ct_Aero scale the jet temperature-difference results.
    ''' </summary>
    Private _K2_Aero As Double 'TechData_SheetName_RowNr_DataType
    Private _Cv_Aero As Double 'TechData_SheetName_RowNr_DataType
    Private _E1_Aero As Double 'TechData_SheetName_RowNr_DataType
    ''' <summary>
    ''' Set from the ACB setting both on reload and in CalcVelocityH1; CalcVelocityL uses whichever
    ''' value was set last.
    ''' </summary>
    Private _K3_Aero_ACB As Double 'TechData_SheetName_RowNr_DataType
    Private _Ct_Aero As Double 'TechData_SheetName_RowNr_DataType

    'Acoustics
    Private _K1_LWA As Double 'TechData_SheetName_RowNr_DataType
    ''' <summary>
    ''' _K1_LWA/_K2_LWA give LWA = K1·ln(V)+K2, which CalcVMax inverts. _K1_DPt/_K2_DPt give the
    ''' power-law air pressure drop.
    ''' </summary>
    Private _K2_LWA As Double 'TechData_SheetName_RowNr_DataType
    Private _K1_DPt As Double 'TechData_SheetName_RowNr_DataType
    Private _K2_DPt As Double 'TechData_SheetName_RowNr_DataType
    ''' <summary>
    ''' Per-octave slopes and offsets, 63 Hz to 8 kHz, for octave level K1·ln(V)+K2. DRel reads the
    ''' same table entries by name.
    ''' </summary>
    Private _K1_0063 As Double 'TechData_SheetName_RowNr_DataType
    Private _K1_0125 As Double 'TechData_SheetName_RowNr_DataType
    Private _K1_0250 As Double 'TechData_SheetName_RowNr_DataType
    Private _K1_0500 As Double 'TechData_SheetName_RowNr_DataType
    Private _K1_1000 As Double 'TechData_SheetName_RowNr_DataType
    Private _K1_2000 As Double 'TechData_SheetName_RowNr_DataType
    Private _K1_4000 As Double 'TechData_SheetName_RowNr_DataType
    Private _K1_8000 As Double 'TechData_SheetName_RowNr_DataType
    Private _K2_0063 As Double 'TechData_SheetName_RowNr_DataType
    Private _K2_0125 As Double 'TechData_SheetName_RowNr_DataType
    Private _K2_0250 As Double 'TechData_SheetName_RowNr_DataType
    Private _K2_0500 As Double 'TechData_SheetName_RowNr_DataType
    Private _K2_1000 As Double 'TechData_SheetName_RowNr_DataType
    Private _K2_2000 As Double 'TechData_SheetName_RowNr_DataType
    Private _K2_4000 As Double 'TechData_SheetName_RowNr_DataType
    Private _K2_8000 As Double 'TechData_SheetName_RowNr_DataType
    ''' <summary>
    ''' Geometric nozzle area. Nozzle velocity divides by it after applying 0.89, and the jet
    ''' formulas use it as A^0.75 or √A, so a zero value makes those divisions infinite.
    ''' </summary>
    Private _ANozzleGeo As Double 'TechData_SheetName_RowNr_DataType


#End Region


#Region "Constructors and Initialization" 'This Region must be the first in each class

    ''' <summary>
    ''' Creates the controller and primes its repository once. The coefficient fields stay 0 until
    ''' the first UpdateTechnicalDataFromRepository call, which also re-primes the repository.
    ''' </summary>
    Public Sub New(ByVal AWSData As AirWaterSystemsExtActiveData)

        _AWSData = AWSData

        If IsNothing(_AWSExt_DID614_TechnicalDataController) Then
            _AWSExt_DID614_TechnicalDataController = New AWSExt_DID614_TechnicalDataController()
            _AWSExt_DID614_TechnicalDataController.InitTechnicalDataRepository(_AWSData)
        End If

    End Sub

#End Region


#Region "Public Functions"

    ''' <summary>
    ''' Minimum primary flow for cooling, returned divided by 3.6. It runs two passes of one chain:
    ''' nozzle velocity, induction ratio, secondary flow, mixed supply ΔT, then flow from the
    ''' min-velocity law. Pass 1 starts from VPr and pass 2 repeats the chain from pass 1's result.
    ''' Heating throws before any calculation.
    ''' </summary>
    Public Function CalcVMin(ByVal Op As eOperation, ByVal VPr As Double) As Double
        'lower limit velocity = 
        'depending on which is higher
        ' 1. min velocity considering throw
        ' 2. min velocity considering noise
        UpdateTechnicalDataFromRepository(Op, _AWSData, _AWSExt_DID614_TechnicalDataController)
        If Op = eOperation.H Then
            'AWSExt only for cooling 
            Throw New Exception("Invalid operation (AWSext getVMin)")
        End If

        Dim VMin1 As Double
        Dim VMin2 As Double
        Dim DeltatSupply As Double
        Dim dummy As Double

        Dim VWaterCoolingOut As Double
        Dim VTotal As Double
        Dim IR As Double
        Dim DPt As Double

        Dim VNozzle As Double

        Dim tPrimaryAir As Double
        Dim tReference As Double

        ' Only a cooling branch is needed here because heating has already thrown.
        If Op = eOperation.C Then
            tPrimaryAir = _AWSData.PrimaryAirTemperatureCooling.Value
            tReference = _AWSData.ReferenceTemperatureCooling.Value
            dummy = _AWSData.WaterSupplyTemperatureCooling.Value
        End If

        ' Step 1
        ' Nozzle Velocity
        VNozzle = VPr / 3600 / (_ANozzleGeo * 0.89)
        ' IR and Induction Ratio
        IR = _K1_IR * Math.Log(VNozzle) + _K2_IR
        ' Example: VPr 100 and area 0.01 give VNozzle = 100/3600/0.0089 ≈ 3.12. With IR 4, VTotal
        ' is 400 and the secondary flow is 300. Abs keeps the log defined for a negative ΔT; a ΔT
        ' of zero gives −Infinity.
        VTotal = VPr * IR
        ' Secondary Air Volumeflow
        DPt = VTotal - VPr
        ' DeltatSupply
        DeltatSupply = CalcDeltaTSupply(eOperation.C, VPr, tPrimaryAir, tReference, DPt, VTotal)
        ' Minimum Volumetric flow
        VMin1 = (_K4_minVel * Math.Log(Math.Abs(DeltatSupply)) + _K5_minVel) * _ANozzleGeo * 3600

        ' Step 2
        ' Nozzle Velocity
        VNozzle = VMin1 / 3600 / (_ANozzleGeo * 0.89)
        ' IR and Induction Ratio
        IR = _K1_IR * Math.Log(VNozzle) + _K2_IR
        ' The second pass feeds VMin1 to CalcDeltaTSupply, which also uses it as the primary flow
        ' in CalcQWater.
        VTotal = VMin1 * IR
        ' Secondary Air Volumeflow
        DPt = VTotal - VMin1
        ' DeltatSupply
        DeltatSupply = CalcDeltaTSupply(eOperation.C, VMin1, tPrimaryAir, tReference, DPt, VTotal)
        ' Minimum Volumetric flow
        VMin2 = (_K4_minVel * Math.Log(Math.Abs(DeltatSupply)) + _K5_minVel) * _ANozzleGeo * 3600

        ' Dividing by 3.6 undoes the ×3.6 applied wherever other methods read
        ' PrimaryAirVolumeFlow.
        Return VMin2 / 3.6

    End Function

    ''' <summary>
    ''' Inverts LWA = _K1_LWA·ln(V)+_K2_LWA to get the flow at which the given sound power level is
    ''' reached, then scales by 1/3.6. Example: K1 20, K2 −10 and LWA 35 give exp(2.25) ≈ 9.49,
    ''' returned as ≈ 2.64. A _K1_LWA of zero divides by zero.
    ''' </summary>
    Public Function CalcVMax(ByVal Op As eOperation, ByVal LWA As Integer) As Double
        'VMax = maximum velocity in knee of NR curve.
        UpdateTechnicalDataFromRepository(Op, _AWSData, _AWSExt_DID614_TechnicalDataController)

        Return Math.Exp((LWA - _K2_LWA) / _K1_LWA) / 3.6

    End Function

    ''' <summary>
    ''' Jet velocity at distance H1, cooling only. The term Cv·VPr/3600/A^0.75 is divided by
    ''' √(LA/2), raised to _E1_Aero, scaled by _K1_Aero, divided by LH1 and multiplied by the ACB
    ''' factor. This method does not reload, so the aero coefficients come from the last reload.
    ''' </summary>
    Public Function CalcVelocityH1() As Double
        Dim VPr As Double
        Dim LA As Double
        Dim LH1 As Double

        'only cooling
        'the design of the walk in requires to use other volume flow information.
        VPr = _AWSData.PrimaryAirVolumeFlow.Value * 3.6
        LA = _AWSData.DistanceA.Value
        LH1 = _AWSData.DistanceH1.Value

        ' Setting _K3_Aero_ACB here means a later CalcVelocityL sees this value. An ACB value
        ' outside these four cases leaves the previous factor.
        Select Case _AWSData.ACB
            Case eACB.Zero
                _K3_Aero_ACB = 1
            Case eACB.Fifteen
                _K3_Aero_ACB = AWSExt_DID614_TechnicalDataController.Did614AeroDynamicDataLegacy.K3_ADC15.Value
            Case eACB.Thirty
                _K3_Aero_ACB = AWSExt_DID614_TechnicalDataController.Did614AeroDynamicDataLegacy.K3_ADC30.Value
            Case eACB.FourteenFive
                _K3_Aero_ACB = AWSExt_DID614_TechnicalDataController.Did614AeroDynamicDataLegacy.K3_ADC45.Value
        End Select

        ' Step 2
        Return _K1_Aero * ((_Cv_Aero * VPr / 3600 / (_ANozzleGeo ^ 0.75)) / ((LA / 2) ^ 0.5)) ^ _E1_Aero / LH1 * _K3_Aero_ACB

    End Function

    ''' <summary>
    ''' Jet velocity at distance L: Cv·VPr/3600/A^0.75/√LL times the ACB factor, without the
    ''' exponent and _K1_Aero scaling used for H1. The coefficients come from the last reload or
    ''' from CalcVelocityH1.
    ''' </summary>
    Public Function CalcVelocityL() As Double
        Dim VPr As Double
        Dim LL As Double

        'only cooling
        'the design of the walk in requires to use other volume flow information.
        VPr = _AWSData.PrimaryAirVolumeFlow.Value * 3.6
        LL = _AWSData.DistanceL

        ' Step 2
        Return _Cv_Aero * VPr / 3600 / (_ANozzleGeo ^ 0.75) / (LL ^ 0.5) * _K3_Aero_ACB

    End Function

    ''' <summary>
    ''' Jet temperature difference at distance H1, using cooling inputs only. The mixed supply ΔT is
    ''' scaled by _Ct_Aero·_K2_Aero·√(√A/(LA/2+LH1)), so it falls with the inverse square root of
    ''' the path length. _K1_IR, _K2_IR and _ANozzleGeo are used before CalcDeltaTSupply reloads, so
    ''' they come from an earlier reload.
    ''' </summary>
    Public Function CalcDeltaTH1() As Double

        Dim LA As Double
        Dim LH1 As Double

        Dim VPr As Double
        Dim tPrimaryAir As Double
        Dim tReference As Double
        Dim VNozzle As Double
        Dim IR As Double
        Dim VTotal As Double
        Dim VSec As Double
        Dim DeltatSupply As Double

        LA = _AWSData.DistanceA.Value
        LH1 = _AWSData.DistanceH1.Value

        VPr = _AWSData.PrimaryAirVolumeFlow.Value * 3.6
        tPrimaryAir = _AWSData.PrimaryAirTemperatureCooling.Value
        tReference = _AWSData.ReferenceTemperatureCooling.Value

        ' Step 2
        ' Nozzle Velocity
        VNozzle = VPr / 3600 / (_ANozzleGeo * 0.89)
        ' IR and Induction Ratio
        IR = _K1_IR * Math.Log(VNozzle) + _K2_IR
        VTotal = VPr * IR
        ' Secondary Air Volumeflow
        VSec = VTotal - VPr
        ' DeltatSupply + Heatflow from Water Coil
        DeltatSupply = CalcDeltaTSupply(eOperation.C, VPr, tPrimaryAir, tReference, VSec, VTotal)

        ' Example: A 0.01, LA 2 and LH1 1 give √(0.1/2) ≈ 0.224 before the Ct, K2 and ΔT factors.
        Return _Ct_Aero * _K2_Aero * Math.Sqrt(Math.Sqrt(_ANozzleGeo) / (LA / 2 + LH1)) * DeltatSupply


    End Function

    ''' <summary>
    ''' Same chain as CalcDeltaTH1, but with path length LL and without _K2_Aero.
    ''' </summary>
    Public Function CalcDeltaTL() As Double
        'Openbook
        Dim LL As Double

        Dim VPr As Double
        Dim tPrimaryAir As Double
        Dim tReference As Double
        Dim VNozzle As Double
        Dim IR As Double
        Dim VTotal As Double
        Dim VSec As Double
        Dim DeltatSupply As Double

        LL = _AWSData.DistanceL

        VPr = _AWSData.PrimaryAirVolumeFlow.Value * 3.6
        tPrimaryAir = _AWSData.PrimaryAirTemperatureCooling.Value
        tReference = _AWSData.ReferenceTemperatureCooling.Value

        ' Step 2
        ' Nozzle Velocity
        VNozzle = VPr / 3600 / (_ANozzleGeo * 0.89)
        ' IR and Induction Ratio
        IR = _K1_IR * Math.Log(VNozzle) + _K2_IR
        VTotal = VPr * IR
        ' Secondary Air Volumeflow
        VSec = VTotal - VPr
        ' DeltatSupply + Heatflow from Water Coil
        DeltatSupply = CalcDeltaTSupply(eOperation.C, VPr, tPrimaryAir, tReference, VSec, VTotal)

        ' Example: A 0.01 and LL 2.5 give √(0.1/2.5) = 0.2.
        Return _Ct_Aero * Math.Sqrt(Math.Sqrt(_ANozzleGeo) / (LL)) * DeltatSupply

    End Function

    ''' <summary>
    ''' Total output for the operation: coil output from CalcQWater plus the sensible load of the
    ''' primary air. An operation other than C or H leaves both temperatures at 0.
    ''' </summary>
    Public Function CalcQTotal(ByVal Op As eOperation) As Double
        Dim tPrimaryAir As Double
        Dim tReference As Double

        UpdateTechnicalDataFromRepository(Op, _AWSData, _AWSExt_DID614_TechnicalDataController)

        If Op = eOperation.C Then
            tPrimaryAir = _AWSData.PrimaryAirTemperatureCooling.Value
            tReference = _AWSData.ReferenceTemperatureCooling.Value
        ElseIf Op = eOperation.H Then
            tPrimaryAir = _AWSData.PrimaryAirTemperatureHeating.Value
            tReference = _AWSData.ReferenceTemperatureHeating.Value
        End If

        Return CalcQWater(Op) + CalcQPrimaryAir(Op, _AWSData.PrimaryAirVolumeFlow.Value, tPrimaryAir, tReference)

    End Function

    ''' <summary>
    ''' Coil output KFP = (K1·ln(VPr/L)+K2) × nominal length × FACB × FCover × average water-to-room
    ''' ΔT × FWater. VPr (scaled ×3.6) and VWater come from the data set when passed as NaN;
    ''' CalcVWater and CalcDeltaTSupply pass their own values. An unsupported size makes
    ''' CalcNominalLength throw.
    ''' </summary>
    Public Function CalcQWater(ByVal Op As eOperation, Optional ByVal VPr As Double = Double.NaN, Optional ByVal VWater As Double = Double.NaN) As Double

        Dim KFP As Double

        Dim Oc As IOrderCode = _AWSData.OrderCode

        Dim tWaterSupply As Double
        Dim tReference As Double

        Dim FACB As Double
        Dim FCover As Double
        Dim deltatAverage As Double

        UpdateTechnicalDataFromRepository(Op, _AWSData, _AWSExt_DID614_TechnicalDataController)

        ' NaN marks a value that was not given, which keeps a real 0 distinct from a missing
        ' value.
        If Double.IsNaN(VPr) Then VPr = _AWSData.PrimaryAirVolumeFlow.Value * 3.6

        'FACB
        FACB = If(Oc.GetPart(3).GetOption(0).CurrentPresentation = "LE", _K3_ACB_Cap, 1)
        'FCover
        FCover = If(Oc.GetPart(0).GetOption(0).CurrentPresentation = "", 1, _K3_Cover_Cap)

        ' Only C and H set the supply and reference temperatures; for any other value both stay 0.
        If Op = eOperation.C Then
            tWaterSupply = _AWSData.WaterSupplyTemperatureCooling.Value
            tReference = _AWSData.ReferenceTemperatureCooling.Value
            'KFS
            If Double.IsNaN(VWater) Then
                VWater = _AWSData.WaterVolumeFlowCooling.Value
            End If
        ElseIf Op = eOperation.H Then
            tWaterSupply = _AWSData.WaterSupplyTemperatureHeating.Value
            tReference = _AWSData.ReferenceTemperatureHeating.Value
            'KFS+ 
            If Double.IsNaN(VWater) Then
                VWater = _AWSData.WaterVolumeFlowHeating.Value
            End If
        End If

        'Air_Water_System_Extension_Wasserkaloriferhnitzung_V2.3
        deltatAverage = CalcDeltaTAverage(tWaterSupply, _
                                          tReference, _
                                          VPr, _
                                          CalcNominalLength(Oc), _
                                          FACB, _
                                          FCover, _
                                          CalcFWater(Op, VWater), _
                                          VWater, _
                                          _K1_Cap, _
                                          _K2_Cap)

        ' Example: K1 10, K2 20, VPr 60 and L 1.2 give (10·ln 50+20)·1.2 ≈ 70.9. With all factors
        ' 1 and an average ΔT of −8, the output is ≈ −567.
        KFP = (_K1_Cap * Math.Log(VPr / CalcNominalLength(_AWSData.OrderCode)) + _K2_Cap) _
                * CalcNominalLength(_AWSData.OrderCode) _
                * FACB _
                * FCover _
                * deltatAverage _
                * CalcFWater(Op, VWater)

        Return KFP

    End Function

    ''' <summary>
    ''' Water temperature change: −Q·3600/(4168·VWater). Q comes from CalcQWater at the data set's
    ''' primary flow and the given or stored water flow. Example: Q −500 and VWater 100 give
    ''' 500·3600/416800 ≈ 4.32. A zero water flow divides by zero.
    ''' </summary>
    Public Function CalcDeltaTWater(ByVal Op As eOperation, Optional ByVal VWater As Double = Double.NaN) As Double

        'Since CalcQWater() needs DeltaTWater, the code is designed to calculate either of DeltaTWater and QWater if any of them is given or calculated before.

        Dim tWaterSupply As Double
        Dim tReference As Double

        Dim FACB As Double
        Dim FCover As Double
        Dim VPr As Double

        UpdateTechnicalDataFromRepository(Op, _AWSData, _AWSExt_DID614_TechnicalDataController)

        'FACB
        FACB = If(_AWSData.OrderCode.GetPart(3).GetOption(0).CurrentPresentation = "LE", _K3_ACB_Cap, 1)
        'FCover
        FCover = If(_AWSData.OrderCode.GetPart(0).GetOption(0).CurrentPresentation = "", _K3_Cover_Cap, 1)

        VPr = _AWSData.PrimaryAirVolumeFlow.Value * 3.6
        If Op = eOperation.C Then
            tWaterSupply = _AWSData.WaterSupplyTemperatureCooling.Value
            tReference = _AWSData.ReferenceTemperatureCooling.Value
            'KFS
            If Double.IsNaN(VWater) Then
                VWater = _AWSData.WaterVolumeFlowCooling.Value
            End If

        ElseIf Op = eOperation.H Then
            tWaterSupply = _AWSData.WaterSupplyTemperatureHeating.Value
            tReference = _AWSData.ReferenceTemperatureHeating.Value
            'KFS
            If Double.IsNaN(VWater) Then
                VWater = _AWSData.WaterVolumeFlowHeating.Value
            End If
        End If

        'Air_Water_System_Extension_Wasserkaloriferhnitzung_V2.3  -> or -> LIP_AA_ACoolingBeam_Water_V3.2 -> skript -> on copy sheet -> cumulated inside  CalcDeltaT_Average_2
        CalcDeltaTAverage(tWaterSupply, _
                                   tReference, _
                                   VPr, _
                                   CalcNominalLength(_AWSData.OrderCode), _
                                   FACB, _
                                   FCover, _
                                   CalcFWater(Op, VWater), _
                                   VWater, _
                                   _K1_Cap, _
                                   _K2_Cap)

        ' deltatWater calculated from repository value and power= KFP
        Return -CalcQWater(Op, VPr, VWater) / 4168 / VWater * 3600


    End Function

    ''' <summary>
    ''' Finds the water flow whose computed ΔT matches the stored DeltaTWater, by bisection within
    ''' the parameter's MinValue and MaxValue. A stored flow is accepted if its ΔT is within 0.1 %
    ''' of the target; a NaN flow starts at the midpoint. Otherwise up to 100 halvings run, each
    ''' recomputing ΔT through CalcQWater, and reaching the limit returns NaN.
    ''' </summary>
    Public Function CalcVWater(ByVal Op As eOperation) As Double
        'An iterated loop! For every change of VWater a new KFP based on this VWater and VPrimaryAir is calculated.

        Dim deltatWaterBasedOnVWater As Double

        'Since CalcQWater() needs DeltaTWater, the code is designed to calculate either of DeltaTWater and QWater if any of them is given or calculated before.

        Dim deltatWater As Double
        Dim tWaterSupply As Double
        Dim tReference As Double
        Dim VWater As Double
        Dim VWaterMinBound As Double
        Dim VWaterMaxBound As Double

        Dim FACB As Double
        Dim FCover As Double
        Dim VPr As Double

        UpdateTechnicalDataFromRepository(Op, _AWSData, _AWSExt_DID614_TechnicalDataController)

        'FACB
        FACB = If(_AWSData.OrderCode.GetPart(3).GetOption(0).CurrentPresentation = "LE", _K3_ACB_Cap, 1)
        'FCover
        FCover = If(_AWSData.OrderCode.GetPart(0).GetOption(0).CurrentPresentation = "", _K3_Cover_Cap, 1)

        VPr = _AWSData.PrimaryAirVolumeFlow.Value * 3.6
        If Op = eOperation.C Then
            deltatWater = _AWSData.DeltaTWaterCooling.Value
            tWaterSupply = _AWSData.WaterSupplyTemperatureCooling.Value
            tReference = _AWSData.ReferenceTemperatureCooling.Value
            VWater = _AWSData.WaterVolumeFlowCooling.Value
            ' If the target ΔT lies outside what this range can produce, the bisection closes in
            ' on one bound without meeting the tolerance and ends with NaN.
            VWaterMinBound = _AWSData.WaterVolumeFlowCooling.MinValue
            VWaterMaxBound = _AWSData.WaterVolumeFlowCooling.MaxValue
        ElseIf Op = eOperation.H Then
            deltatWater = _AWSData.DeltaTWaterHeating.Value
            tWaterSupply = _AWSData.WaterSupplyTemperatureHeating.Value
            tReference = _AWSData.ReferenceTemperatureHeating.Value
            VWater = _AWSData.WaterVolumeFlowHeating.Value
            VWaterMinBound = _AWSData.WaterVolumeFlowHeating.MinValue
            VWaterMaxBound = _AWSData.WaterVolumeFlowHeating.MaxValue
        End If

        'if any of VWater and deltatWater are not set ,NaN are passed.

        If Double.IsNaN(VWater) Then
            'Iteration when VWater not set.
            VWater = (VWaterMinBound + VWaterMaxBound) / 2
        End If

        'Air_Water_System_Extension_Wasserkaloriferhnitzung_V2.3  -> or -> LIP_AA_ACoolingBeam_Water_V3.2 -> skript -> on copy sheet -> cumulated inside  CalcDeltaT_Average_2
        CalcDeltaTAverage(tWaterSupply, _
                          tReference, _
                          VPr, _
                          CalcNominalLength(_AWSData.OrderCode), _
                          FACB, _
                          FCover, _
                          CalcFWater(Op, VWater), _
                          VWater, _
                          _K1_Cap, _
                          _K2_Cap)

        ' deltatWater calculated from repository value and power= KFP
        deltatWaterBasedOnVWater = -CalcQWater(Op, VWater:=VWater) / 4168 / VWater * 3600

        'this part is corresponding to the last part of excel sheet
        If Math.Abs((deltatWaterBasedOnVWater - deltatWater)) / Math.Abs(deltatWater) < 0.001 Then

            ' Reached when the first flow already passes the 0.1 % test; for a target of 4.0, any
            ' computed ΔT between 3.996 and 4.004 passes.
            Return VWater

        Else
            Dim counter As Integer

            'Iteration loop for changing Watervolume flow untill calculated delta t is good.
            Dim maxCount As Integer = 100
            counter = 0

            ' The first pass discards the starting flow and tests the midpoint of the current
            ' bounds; each pass halves the interval.
            Do

                counter = counter + 1
                ' A target ΔT of 0 always ends here, because the relative test divides by it and
                ' yields Infinity or NaN.
                If counter > maxCount Then
                    Return Double.NaN
                End If

                VWater = (VWaterMinBound + VWaterMaxBound) / 2

                ' Only VWater is passed; inside CalcQWater, VPr defaults to the data-set flow
                ' ×3.6.
                deltatWaterBasedOnVWater = -CalcQWater(Op, VWater:=VWater) / 4168 / VWater * 3600

                ' In cooling, a computed ΔT below the target moves the upper bound down, otherwise
                ' the lower bound up; heating uses the opposite comparison. This relies on ΔT
                ' changing with flow in that direction over the whole range.
                If Op = eOperation.C Then
                    If deltatWaterBasedOnVWater < deltatWater Then
                        VWaterMaxBound = VWater
                    Else
                        VWaterMinBound = VWater
                    End If
                ElseIf Op = eOperation.H Then
                    If deltatWaterBasedOnVWater > deltatWater Then
                        VWaterMaxBound = VWater
                    Else
                        VWaterMinBound = VWater
                    End If
                End If

            Loop Until (Math.Abs((deltatWaterBasedOnVWater - deltatWater)) / Math.Abs(deltatWater)) < 0.001

            Return VWater

        End If

    End Function

    ''' <summary>
    ''' Dew point from the operation's reference temperature and the stored relative humidity, via
    ''' AWSExt_PKV2_Formulas.Tauppunkttemp. No coefficients are needed, so there is no reload.
    ''' </summary>
    Public Function CalcDewPoint(ByVal Op As eOperation) As Double


        Dim tReference As Double

        If Op = eOperation.C Then
            tReference = _AWSData.ReferenceTemperatureCooling.Value
        ElseIf Op = eOperation.H Then
            tReference = _AWSData.ReferenceTemperatureHeating.Value
        End If

        Return AWSExt_PKV2_Formulas.Tauppunkttemp(tReference, _AWSData.RelativeHumidityCooling.Value, 1000)

    End Function

    ''' <summary>
    ''' Air-side pressure drop as the power law _K1_DPt·V^_K2_DPt on the primary flow ×3.6. The
    ''' entries it reads are the same for either operation. Example: K1 0.01, K2 2 and V 100 give
    ''' 100.
    ''' </summary>
    Public Function CalcAirPressureDrop() As Double

        Dim DPt As Double
        UpdateTechnicalDataFromRepository(eOperation.C, _AWSData, _AWSExt_DID614_TechnicalDataController)
        ' dynamic Pressure based on total air flow
        DPt = _AWSData.PrimaryAirVolumeFlow.Value * 3.6
        Return _K1_DPt * DPt ^ _K2_DPt


    End Function

    ''' <summary>
    ''' A-weighted sound power level from the log law _K1_LWA·ln(V)+_K2_LWA; a flow of 0 makes ln
    ''' return −Infinity.
    ''' </summary>
    Public Function CalcSoundPowerLevel() As Double

        Dim DPt As Double
        UpdateTechnicalDataFromRepository(eOperation.C, _AWSData, _AWSExt_DID614_TechnicalDataController)
        ' dynamic Pressure based on total air flow
        DPt = _AWSData.PrimaryAirVolumeFlow.Value * 3.6
        Return _K1_LWA * Math.Log(DPt) + _K2_LWA

    End Function

    ''' <summary>
    ''' For each octave, DRel gives the A-weighted level relative to the total LWA as a power ratio.
    ''' The ratios are summed and turned into one dB correction. Each modelled octave level minus
    ''' that correction is then mapped through its own offset and divisor, and the largest of the
    ''' eight results is returned.
    ''' </summary>
    Public Function CalcNCRatingSoundPowerLevel() As Double

        'Alle oktaven Frequenzen
        Dim Frequency As OctaveFrequencies

        'Nenngeräuschwerte
        Dim Lnrel As Double

        'Primärluftvolumenstrom
        Dim DPt As Double
        ' One slot per OctaveFrequencies value, indexed 0–7 in enum order.
        Dim dValSingle(7) As Double

        'Drel is the difference between the reference curve and the unweighted sound power level spectrum, calculated at the third octave band
        Dim Drel As New DRel(_AWSExt_DID614_TechnicalDataController)

        ' Loads the per-octave K1/K2 fields used below; DRel reads the same entries itself by
        ' reflection.
        UpdateTechnicalDataFromRepository(eOperation.C, _AWSData, _AWSExt_DID614_TechnicalDataController)

        'Initialisieren der Variablen (vorsicht)

        'Gesamt A-bewerteter Schalleistungspegel
        ' dynamic Pressure based on total air flow in m³/h
        DPt = _AWSData.PrimaryAirVolumeFlow.Value * 3.6
        'in  dB/ A-bewertet
        Lnrel = CalcSoundPowerLevel()

        'Berechnung der Summe der Drel-Korrekturfaktoren
        Dim Corrections As Double
        Dim lnDPt As Double

        ' Enum.GetValues returns members in ascending value order, 63 Hz to 8 kHz. Corrections
        ' starts at 0 and collects eight power ratios. Freq is set first because its setter loads
        ' that octave's K1, K2 and A-weighting.
        For Each itFreq As OctaveFrequencies In [Enum].GetValues(GetType(OctaveFrequencies))

            'dva(octave freq) diff btw reference curve and A-weighted sound power level
            Drel.Freq = itFreq
            Drel.LWA = Lnrel
            Drel.AirVolumeFlow = DPt
            Corrections = Corrections + Drel.Correction

        Next

        ' (db -> db) -> sum normalizing
        Corrections = 10 * Math.Log10(Corrections)

        ' Corrections now holds 10·log10 of the power sum: 0 dB when the A-weighted octave levels
        ' add exactly to the modelled LWA. For example, ratios summing to 2 give ≈ 3.01 dB. ln(V)
        ' is computed once for all eight bands.
        lnDPt = Math.Log(DPt)

        ' Each line takes the octave level K1·ln(V)+K2, subtracts the correction, then shifts and
        ' divides by that band's fixed pair. The array index must match the band of the K1/K2
        ' fields on the same line.
        dValSingle(0) = (_K1_0063 * lnDPt + _K2_0063 - Corrections - 37.509) / 0.657
        dValSingle(1) = (_K1_0125 * lnDPt + _K2_0125 - Corrections - 25.195) / 0.77
        dValSingle(2) = (_K1_0250 * lnDPt + _K2_0250 - Corrections - 16.544) / 0.844
        dValSingle(3) = (_K1_0500 * lnDPt + _K2_0500 - Corrections - 7.89) / 0.918
        dValSingle(4) = (_K1_1000 * lnDPt + _K2_1000 - Corrections - 2.052) / 0.981
        dValSingle(5) = (_K1_2000 * lnDPt + _K2_2000 - Corrections + 0.622) / 1.004
        dValSingle(6) = (_K1_4000 * lnDPt + _K2_4000 - Corrections + 3.296) / 1.027
        dValSingle(7) = (_K1_8000 * lnDPt + _K2_8000 - Corrections + 4.296) / 1.027

        ' The array always holds eight filled values, so Max has input.
        Return dValSingle.Max()

    End Function

#End Region

#Region "Private Function"

    ''' <summary>
    ''' Sensible load of the primary air: V·1.2·1004/3600·(tPrimaryAir − tReference), with density
    ''' and specific heat fixed. Example: V 100 and −8 K give ≈ −267.7.
    ''' </summary>
    Private Function CalcQPrimaryAir(ByVal Op As eOperation, ByVal VPr As Double, ByVal tPrimaryAir As Double, ByVal tReference As Double) As Double

        Dim rhoPrLoad As Double
        Dim cpPrLoad As Double

        rhoPrLoad = 1.2
        cpPrLoad = 1004

        'Openbook
        'Air_Water_System_Extension_Wasserkaloriferhnitzung_V2.3

        VPr = _AWSData.PrimaryAirVolumeFlow.Value * 3.6

        Return VPr * rhoPrLoad * cpPrLoad / 3600 * (tPrimaryAir - tReference)

    End Function

    ''' <summary>
    ''' Maps the size presentation of order-code part 1 option 0 to a length: 0.6 for the first set,
    ''' 1.2 for the second, so "1198x598" gives 1.2. Any other string, including empty, throws, and
    ''' that exception passes through every calculation that needs the length.
    ''' </summary>
    Private Function CalcNominalLength(ByVal OC As IOrderCode) As Double

        Dim vAllowValues_XX_03 As String()
        Dim vAllowValues_XX_06 As String()
        Dim nominalLength As Double

        vAllowValues_XX_03 = {"593x593", "598x598", "618x618", "623x623"}
        vAllowValues_XX_06 = {"1193x593", "1198x598", "1243x618", "1248x623"}

        If vAllowValues_XX_03.Contains(OC.GetPart(1).GetOption(0).CurrentPresentation) Then
            'Kühltraglänge L
            'KFS / deltatAverage
            nominalLength = 0.6
        ElseIf vAllowValues_XX_06.Contains(OC.GetPart(1).GetOption(0).CurrentPresentation) Then
            'Kühltraglänge L
            'KFS / deltatAverage
            nominalLength = 1.2
        Else
            Throw New Exception("Dimension not supported (AWSExt NominalLength).")
        End If

        Return nominalLength

    End Function

    ''' <summary>
    ''' Water-flow factor on an S-curve from A_CoilIn at zero flow toward A_CoilOut as (V/x0)^p
    ''' grows: (A_in − A_out)/(1+(V/x0)^p)+A_out, with the midpoint at V = x0. Example: A_in 0.5,
    ''' A_out 1.0, x0 100, p 2 and V 100 give 0.75. The coefficients depend on the operation and the
    ''' 2- or 4-pipe option; any other option leaves all four at 0.
    ''' </summary>
    Private Function CalcFWater(ByVal Op As eOperation, Optional ByVal VWater As Double = Double.NaN) As Double
        'openbook
        'Air_Water_System_Extension_Wasserkaloriferhnitzung_V2.3

        Dim A_CoilIn As Double
        Dim A_CoilOut As Double
        Dim x_0 As Double
        Dim p As Double

        Dim Oc As IOrderCode = _AWSData.OrderCode

        If Op = eOperation.C Then
            If Double.IsNaN(VWater) Then
                VWater = _AWSData.WaterVolumeFlowCooling.Value
            End If
            'Coil abhängig variable
            'werte in abhängigkeit von rohrleitung und reihe in tabelle 2.1
            If Oc.GetPart(0).GetOption(1).CurrentPresentation = "2" Then
                A_CoilIn = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.A12L_cooling.Value
                A_CoilOut = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.A22L_cooling.Value
                x_0 = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.x02L_cooling.Value
                p = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.p2L_cooling.Value

            ElseIf Oc.GetPart(0).GetOption(1).CurrentPresentation = "4" Then
                A_CoilIn = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.A14L_cooling.Value
                A_CoilOut = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.A24L_cooling.Value
                x_0 = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.x04L_cooling.Value
                p = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.p4L_cooling.Value

            End If

        ElseIf Op = eOperation.H Then
            If Double.IsNaN(VWater) Then
                VWater = _AWSData.WaterVolumeFlowHeating.Value
            End If
            'Coil abhängig variable
            'werte in abhängigkeit von rohrleitung und reihe in tabelle 2.1
            If Oc.GetPart(0).GetOption(1).CurrentPresentation = "2" Then
                A_CoilIn = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.A12L_heating.Value
                A_CoilOut = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.A22L_heating.Value
                x_0 = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.x02L_heating.Value
                p = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.p2L_heating.Value

            ElseIf Oc.GetPart(0).GetOption(1).CurrentPresentation = "4" Then
                A_CoilIn = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.A14L_heating.Value
                A_CoilOut = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.A24L_heating.Value
                x_0 = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.x04L_heating.Value
                p = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.p4L_heating.Value

            End If

        End If

        Return (A_CoilIn - A_CoilOut) / (1 + ((VWater / x_0) ^ p)) + A_CoilOut

    End Function

    ''' <summary>
    ''' Average water-to-room ΔT: the inlet difference divided by 1 + half the ratio of coil
    ''' conductance (specific capacity × length × factors) to 4186·VWater/3600. Example: inlet −10,
    ''' conductance 50 and VWater 100 give a divisor ≈ 1.215 and a result ≈ −8.23.
    ''' </summary>
    Private Function CalcDeltaTAverage(ByVal TWaterSupply As Double, ByVal tReference As Double, ByVal VPr As Double, ByVal NominalLength As Double, ByVal FACB As Double, ByVal FCover As Double, ByVal FWater As Double, ByVal VWater As Double, ByVal K1 As Double, ByVal K2 As Double) As Double

        ' k1 is the slope-> rate of change (derivative) K1= tan(a)=delta y/delta x.

        Dim deltatAverage As Double

        'VWater changes after every iteration of CalcVWater

        deltatAverage = (TWaterSupply - tReference) / (1 + (((K1 * (Math.Log(VPr / NominalLength)) + K2) * NominalLength) * FACB * FCover * FWater) / 4186 / VWater * 3600 / 2)

        Return deltatAverage

    End Function

    ''' <summary>
    ''' Mixed supply-air ΔT relative to the room: the flow-weighted mean of the primary air's ΔT and
    ''' the secondary air's ΔT through the coil. The coil output comes from CalcQWater at the given
    ''' VPr. Reloads the coefficients and reads the water data for the operation.
    ''' </summary>
    Private Function CalcDeltaTSupply(ByVal Op As eOperation, ByVal VPr As Double, ByVal tPrimaryAir As Double, ByVal tReference As Double, ByVal VSec As Double, ByVal VTotal As Double) As Double

        Dim DeltatSupply As Double

        Dim deltatAverage As Double
        Dim QCool As Double
        Dim tWaterSupply As Double
        Dim VWater As Double
        Dim FACB As Double
        Dim FCover As Double

        UpdateTechnicalDataFromRepository(Op, _AWSData, _AWSExt_DID614_TechnicalDataController)

        'FACB
        FACB = If(_AWSData.OrderCode.GetPart(3).GetOption(0).CurrentPresentation = "LE", _K3_ACB_Cap, 1)
        'FCover
        FCover = If(_AWSData.OrderCode.GetPart(0).GetOption(0).CurrentPresentation = "", _K3_Cover_Cap, 1)

        If Op = eOperation.C Then
            tWaterSupply = _AWSData.WaterSupplyTemperatureCooling.Value
            tReference = _AWSData.ReferenceTemperatureCooling.Value
            VWater = _AWSData.WaterVolumeFlowCooling.Value
        ElseIf Op = eOperation.H Then
            tWaterSupply = _AWSData.WaterSupplyTemperatureHeating.Value
            tReference = _AWSData.ReferenceTemperatureCooling.Value
            VWater = _AWSData.WaterVolumeFlowHeating.Value
        End If

        'das ist im original skript ein weiterer zyklus
        'Air_Water_System_Extension_Wasserkaloriferhnitzung_V2.3  -> or -> LIP_AA_ACoolingBeam_Water_V3.2 -> skript -> on copy sheet -> cumulated inside  CalcDeltaT_Average_2
        deltatAverage = CalcDeltaTAverage(tWaterSupply, _
                                          tReference, _
                                          VPr, _
                                          CalcNominalLength(_AWSData.OrderCode), _
                                          FACB, _
                                          FCover, _
                                          CalcFWater(Op, VWater), _
                                          VWater, _
                                          _K1_Cap, _
                                          _K2_Cap)

        ' The secondary term is VSec·Q·3600/(1.2·VSec·1004), so VSec cancels in value, but a VSec
        ' of 0 gives 0/0 and a NaN result. Example: VPr 100 at −8 K, VSec 300, Q −300 and VTotal
        ' 400 give (−800 − 896)/400 ≈ −4.24.
        QCool = CalcQWater(Op, VPr)


        ' die temp div when air is mixed -> it seems we have two air volume flowon two temperatures and want to calculate the temp befor they are mixed
        'wie das von a-b +a-c=a-d( 2x 5grad +1033 = 10.33grad)

        Return (VPr * (tPrimaryAir - tReference) + VSec * (((QCool / (1.2 * VSec * 1004)) * 3600))) / VTotal

    End Function

    ''' <summary>
    ''' Reloads using this instance's data set and controller.
    ''' </summary>
    Public Function UpdateTechnicalDataFromRepository(ByVal Op As eOperation) As Boolean
        Return UpdateTechnicalDataFromRepository(Op, _AWSData, _AWSExt_DID614_TechnicalDataController)
    End Function

    ''' <summary>
    ''' Reloads the coefficient fields for the operation and the current order code. Returns False
    ''' on InvalidOperationException and rethrows any other exception. Fields assigned before a
    ''' failure keep their new values; the rest keep their old ones. Callers in this class ignore
    ''' the result.
    ''' </summary>
    Public Function UpdateTechnicalDataFromRepository(ByVal Op As eOperation, AWSData As AirWaterSystemsExtActiveData, AWSExt_DID614_TechnicalDataController As AWSExt_DID614_TechnicalDataController) As Boolean
        Dim Oc As IOrderCode

        ' Re-primes the repository on every call so the table values reflect the data set passed
        ' in.
        _AWSExt_DID614_TechnicalDataController.InitTechnicalDataRepository(AWSData)
        Oc = _AWSData.OrderCode

        Try

#Region "Read Capacity data"

            Select Case True
                ' Select Case True takes the first case whose condition holds; the pipe count
                ' comes from part 0 option 1 of the order code.
                Case Op = eOperation.C And Oc.GetPart(0).GetOption(1).CurrentPresentation = "2"
                    _K1_Cap = DID614_CapacityData.K1_2LC.Value
                    _K2_Cap = DID614_CapacityData.K2_2LC.Value
                Case Op = eOperation.C And Oc.GetPart(0).GetOption(1).CurrentPresentation = "4"
                    _K1_Cap = DID614_CapacityData.K1_4LC.Value
                    _K2_Cap = DID614_CapacityData.K2_4LC.Value
                Case Op = eOperation.H And Oc.GetPart(0).GetOption(1).CurrentPresentation = "2"
                    _K1_Cap = DID614_CapacityData.K1_2LH.Value
                    _K2_Cap = DID614_CapacityData.K2_2LH.Value
                Case Op = eOperation.H And Oc.GetPart(0).GetOption(1).CurrentPresentation = "4"
                    _K1_Cap = DID614_CapacityData.K1_4L.Value
                    _K2_Cap = DID614_CapacityData.K2_4L.Value
            End Select

#End Region

#Region "Read Aerodynamic data"

            'Read and assign Aerodynamic data from repository

            'AeroDynamic Data
            _K1_IR = Did614AeroDynamicDataLegacy.K1_IR.Value
            ' Nothing in the aerodynamic and acoustic blocks depends on the operation.
            _K2_IR = Did614AeroDynamicDataLegacy.K2_IR.Value
            _K4_minVel = Did614AeroDynamicDataLegacy.K4_minVel.Value
            _K5_minVel = Did614AeroDynamicDataLegacy.K5_minVel.Value
            'Open Book
            _K1_Aero = Did614AeroDynamicDataLegacy.K1.Value
            _K2_Aero = Did614AeroDynamicDataLegacy.K2.Value
            _Cv_Aero = Did614AeroDynamicDataLegacy.CV.Value
            _E1_Aero = Did614AeroDynamicDataLegacy.E1.Value
            _Ct_Aero = Did614AeroDynamicDataLegacy.Ct.Value


            'Acoustic Data
            _K1_LWA = Did614AcousticDataLegacy.No2_K1_LWA.Value
            _K2_LWA = Did614AcousticDataLegacy.No2_K2_LWA.Value
            _K1_DPt = Did614AcousticDataLegacy.No1_K1_dP.Value
            _K2_DPt = Did614AcousticDataLegacy.No1_K2_dP.Value

            'Common values for cooling and heating
            _K3_ACB_Cap = DID614_CapacityData.K3factor_ADC.Value
            _K3_Cover_Cap = DID614_CapacityData.K3factor_Covered_Front.Value

            ' Same ACB mapping as in CalcVelocityH1, applied to the ACB of the data set passed in.
            Select Case AWSData.ACB
                Case eACB.Zero
                    _K3_Aero_ACB = 1
                Case eACB.Fifteen
                    _K3_Aero_ACB = Did614AeroDynamicDataLegacy.K3_ADC15.Value
                Case eACB.Thirty
                    _K3_Aero_ACB = Did614AeroDynamicDataLegacy.K3_ADC30.Value
                Case eACB.FourteenFive
                    _K3_Aero_ACB = Did614AeroDynamicDataLegacy.K3_ADC45.Value
            End Select

            _K1_0063 = Did614AcousticDataLegacy.No3_No5_K1_0063.Value
            _K1_0125 = Did614AcousticDataLegacy.No3_No5_K1_0125.Value
            _K1_0250 = Did614AcousticDataLegacy.No3_No5_K1_0250.Value
            _K1_0500 = Did614AcousticDataLegacy.No3_No5_K1_0500.Value
            _K1_1000 = Did614AcousticDataLegacy.No3_No5_K1_1000.Value
            _K1_2000 = Did614AcousticDataLegacy.No3_No5_K1_2000.Value
            _K1_4000 = Did614AcousticDataLegacy.No3_No5_K1_4000.Value
            _K1_8000 = Did614AcousticDataLegacy.No3_No5_K1_8000.Value

            _K2_0063 = Did614AcousticDataLegacy.No3_No5_K2_0063.Value
            _K2_0125 = Did614AcousticDataLegacy.No3_No5_K2_0125.Value
            _K2_0250 = Did614AcousticDataLegacy.No3_No5_K2_0250.Value
            _K2_0500 = Did614AcousticDataLegacy.No3_No5_K2_0500.Value
            _K2_1000 = Did614AcousticDataLegacy.No3_No5_K2_1000.Value
            _K2_2000 = Did614AcousticDataLegacy.No3_No5_K2_2000.Value
            _K2_4000 = Did614AcousticDataLegacy.No3_No5_K2_4000.Value
            _K2_8000 = Did614AcousticDataLegacy.No3_No5_K2_8000.Value

            _nNozzle = CInt(Did614AcousticDataLegacy.Nozzle_Quantity)
            _ANozzleGeo = Did614AcousticDataLegacy.ANozzleGeo.Value
#End Region

        Catch ex As InvalidOperationException
            ' This failure is reported as False instead of an exception.
            Return False
        Catch ex As Exception
            Throw
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Water-side pressure drop. Water properties are taken at the mean of supply and return
    ''' temperature, and the tube count and length come from the coil table. It then uses
    ''' Darcy–Weisbach: 64/Re below Re 2320 and Blasius above, plus 0.2 per bend for fittings, with
    ''' the total divided by 1000.
    ''' </summary>
    Public Function CalcPressureDropWater(ByVal Op As eOperation) As Double
        Dim DeltatWater As Double
        Dim tWaterSupply As Double
        Dim VWater As Double

        Dim tWaterReturn As Double
        Dim tWaterAverage As Double
        Dim RhoWaterAverage As Double
        Dim nuWaterAverage As Double
        Dim etaWaterAverage As Double
        Dim LambWaterAverage As Double
        Dim cP_Water As Double

        UpdateTechnicalDataFromRepository(Op, _AWSData, _AWSExt_DID614_TechnicalDataController)

        ' The return temperature uses the ΔT from CalcDeltaTWater at the stored flow, so this path
        ' reloads and recomputes the coil output.
        If Op = eOperation.C Then
            tWaterSupply = _AWSData.WaterSupplyTemperatureCooling.Value
            DeltatWater = CalcDeltaTWater(Op)
            VWater = _AWSData.WaterVolumeFlowCooling.Value
        ElseIf Op = eOperation.H Then
            tWaterSupply = _AWSData.WaterSupplyTemperatureHeating.Value
            DeltatWater = CalcDeltaTWater(Op)
            VWater = _AWSData.WaterVolumeFlowHeating.Value
        End If

        Dim Oc As IOrderCode = _AWSData.OrderCode

        'Ist average value
        'Physical properties of water as function of water temperature
        tWaterReturn = tWaterSupply + DeltatWater
        ' Example: supply 16 and ΔT 2 give a return of 18 and a mean of 17 for the property
        ' lookups.
        tWaterAverage = (tWaterSupply + tWaterReturn) / 2
        cP_Water = AWSExt_PKV2_Formulas.CW(tWaterAverage)
        RhoWaterAverage = AWSExt_PKV2_Formulas.RhoW(tWaterAverage)
        nuWaterAverage = AWSExt_PKV2_Formulas.nueW(tWaterAverage)
        etaWaterAverage = AWSExt_PKV2_Formulas.EtaW(tWaterAverage)
        LambWaterAverage = AWSExt_PKV2_Formulas.LambW(tWaterAverage)


        ' Prandtl-Number of water no use in this function rather allover
        Dim PrWaterAverage As Double = etaWaterAverage * cP_Water / LambWaterAverage

        ' Angaben für Rohrlänge und Durchmesser

        Dim HEx_Tube_Inner_Diameter As Double
        Dim HEx_Distance_Finned_Lenght As Double
        '' Step 1

        HEx_Tube_Inner_Diameter = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.HEx_Tube_Inner_Diameter.Value
        HEx_Distance_Finned_Lenght = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.HEx_Distance_Finned_Lenght.Value


        'Correction factor for water pressure drop in coil
        '' Step 2
        'NominalLength/1000-> to make m no mm
        Dim Lr As Double
        Dim deltaL As Double
        Dim LCool_nr As Double
        Dim Anr_Kabelrost As Double


        ' Length in mm minus the finned-distance value, then back to metres: 1.2 → 1200, minus
        ' 100, gives 1.1.
        Lr = CalcNominalLength(_AWSData.OrderCode) * 1000
        deltaL = (Lr - HEx_Distance_Finned_Lenght) / 1000

        ' Enginfitting
        'only cooling or heating getrennt
        If Op = eOperation.C And Oc.GetPart(0).GetOption(1).CurrentPresentation = "2" Then
            ' Tube count by operation and 2- or 4-pipe option, from the coil table.
            LCool_nr = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.HEx_No_off_tubes_Cooling_2Pipe.Value
        ElseIf Op = eOperation.C And Oc.GetPart(0).GetOption(1).CurrentPresentation = "4" Then
            LCool_nr = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.HEx_No_off_tubes_Cooling_4Pipe.Value
        ElseIf Op = eOperation.H And Oc.GetPart(0).GetOption(1).CurrentPresentation = "2" Then
            LCool_nr = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.HEx_No_off_tubes_heating_2Pipe.Value
        ElseIf Op = eOperation.H And Oc.GetPart(0).GetOption(1).CurrentPresentation = "4" Then
            LCool_nr = AWSExt_DID614_TechnicalDataController.DID614_CapacityData.HEx_No_off_tubes_Heating_4Pipe.Value
        End If

        'sum bend
        Anr_Kabelrost = (LCool_nr - 1) * 2
        ' Two bends per tube joint, so 4 tubes give 6 bends, and each bend adds a loss coefficient
        ' of 0.2.
        Dim AnrFiting As New Double
        'Number of fittings
        AnrFiting = 0.2 * Anr_Kabelrost

        Dim nRm As New Double
        Dim vo As New Double
        Dim Relam As New Double

        'total tube length of the coil


        nRm = LCool_nr * deltaL
        ' Mean velocity: flow divided by 3600 and 1000, over the cross-section π·d²/4 with d from
        ' mm to m. Example: 100 and d 10 give ≈ 0.354.
        vo = VWater / 3600 / 1000 / (((HEx_Tube_Inner_Diameter / 1000) ^ 2) * Math.PI / 4)

        'Check Reynolds number
        'Reynolds number as function of water velocity and tube geometry
        Relam = (vo * HEx_Tube_Inner_Diameter / 1000) / nuWaterAverage

        ' Reynolds-Number

        'DPCool=[...]/2*wasserdichte* vdot^2 <-same the following
        If Relam < 2320 Then
            ' Laminar friction factor 64/Re; Re 1000 gives 0.064. The bracket is λ·L/d plus
            ' fittings, multiplied by ρ/2·v².
            CalcPressureDropWater = ((64 / Relam * nRm / (HEx_Tube_Inner_Diameter / 1000) + AnrFiting) * RhoWaterAverage / 2 * vo ^ 2) / 1000
        Else
            ' Turbulent friction factor 0.3164/Re^0.25; Re 10000 gives ≈ 0.0316.
            CalcPressureDropWater = ((0.3164 / (Relam ^ 0.25) * nRm / (HEx_Tube_Inner_Diameter / 1000) + AnrFiting) * RhoWaterAverage / 2 * vo ^ 2) / 1000
        End If
    End Function


    ''' <summary>
    ''' DRel builds property names from these member names: the text after the two-character prefix,
    ''' such as 0063, must match the table suffix. Each value also indexes the A-weighting array and
    ''' dValSingle, so names, order and values must stay in step.
    ''' </summary>
    Private Enum OctaveFrequencies
        Hz0063 = 0
        Hz0125 = 1
        Hz0250 = 2
        Hz0500 = 3
        Hz1000 = 4
        Hz2000 = 5
        Hz4000 = 6
        Hz8000 = 7
    End Enum


    'Category: function
    'Function DRel gives all frequencies including the corrections for the A-weighting.

    Private Class DRel

        'Variables
        Private _AWeigth As Double
        ''' <summary>
        ''' _K1, _K2 and _AWeigth describe the octave last set through Freq.
        ''' </summary>
        Private _K1 As Double
        Private _K2 As Double
        Private _AirVolumeFlow As Double
        Private _LWA As Double
        Private _SPL As Double
        Private _AWSExt_DID614_TechnicalDataController As AWSExt_DID614_TechnicalDataController


        'Constructor
        Public Sub New(AWSExt_DID614_TechnicalDataController As AWSExt_DID614_TechnicalDataController)

            ' The controller is stored, but table lookups go through the type's
            ' Did614AcousticDataLegacy.
            Me._AWSExt_DID614_TechnicalDataController = AWSExt_DID614_TechnicalDataController

        End Sub

        'Properties
        Public WriteOnly Property Freq As OctaveFrequencies
            Set(value As OctaveFrequencies)
                ' Loads this octave's coefficients and A-weighting; it must be set before
                ' Correction is read.
                GetTechnicalData(value, _AWSExt_DID614_TechnicalDataController)
            End Set
        End Property

        Public WriteOnly Property AirVolumeFlow As Double
            Set(value As Double)
                _AirVolumeFlow = value
            End Set
        End Property

        Public WriteOnly Property LWA As Double
            Set(value As Double)
                _LWA = value
            End Set
        End Property

        ''' <summary>
        ''' Power ratio 10^(SPL/10) of the octave's A-weighted level to LWA; a level 3 dB below LWA
        ''' gives ≈ 0.501.
        ''' </summary>
        Public ReadOnly Property Correction As Double
            Get
                Dim SPL As Double
                SPL = _K1 * Math.Log(_AirVolumeFlow) + _K2 - _LWA + _AWeigth
                Return 10 ^ (SPL / 10)
            End Get
        End Property

        'Methods
        Private Sub GetTechnicalData(ByVal octave As OctaveFrequencies, _AWSExt_DID614_TechnicalDataController As AWSExt_DID614_TechnicalDataController)

            ' Hz0063 becomes "0063" and then No3_No5_K1_0063. If the property is missing,
            ' GetProperty returns Nothing and the call fails.
            _K1 = CDbl(GetPropertyValue(AWSExt_DID614_TechnicalDataController.Did614AcousticDataLegacy, String.Format("No3_No5_K1_{0}", octave.ToString.Substring(2))))
            _K2 = CDbl(GetPropertyValue(AWSExt_DID614_TechnicalDataController.Did614AcousticDataLegacy, String.Format("No3_No5_K2_{0}", octave.ToString.Substring(2))))

            ' A-weighting corrections in dB for the octaves 63 Hz to 8 kHz, indexed by the enum
            ' value.
            Dim vAweight As Double() = New Double() {-26.2, -16.1, -8.6, -3.2, 0.0, 1.2, 1.0, -1.1}
            _AWeigth = vAweight(octave)

        End Sub

        ''' <summary>
        ''' Reads a public property by its exact name through reflection.
        ''' </summary>
        Private Function GetPropertyValue(obj As Object, PropName As String) As Object
            Return obj.GetType.GetProperty(PropName).
              GetValue(obj, Reflection.BindingFlags.GetProperty, Nothing, Nothing, Nothing)

        End Function


    End Class

#End Region

End Class
