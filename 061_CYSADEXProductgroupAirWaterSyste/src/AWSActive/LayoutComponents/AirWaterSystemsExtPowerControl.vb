' A user control that shows the cooling or heating power of an air-water system. It writes
' validated input values into the shared data object and fills its result fields from a calculator
' that is created on first use. The control's Name picks the operation, either
' "AWSPowerControlCooling" or "AWSPowerControlHeating"; with any other name no input is stored and
' ReCalculate returns False. Initialize needs AirWaterSystemsExtData to be set first: it hooks the
' input handlers, sets which fields are visible for the chosen strategy and runs a first
' calculation. Accepted inputs raise AirWaterSystemsExtInputDataChanged, but the input handler
' does not call ReCalculate itself.
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Productgroup.AirWaterSystemsExt.Data
Imports Tools.Interchange.clsUnits


Namespace AWSActive.LayoutComponents
Public Class AirWaterSystemsExtPowerControl

    '**************************************************************
    'DEFINITION OF EVENTS
    '**************************************************************
    Public Event AirWaterSystemsExtInputDataChanged As EventHandler    'Occoures if data in a usercontrol changed
    Public Event airWaterSystemsExtModeChanged As EventHandler   'Occures if program is in a mode- change

    '**************************************************************
    'DEFINITION OF PROPERTIES -> every external access to variables
    '**************************************************************
    Public Property AirWaterSystemsExtData As AirWaterSystemsExtActiveData


    '**************************************************************
    'DEFINTION OF PRIVATE VARIABLES 
    '**************************************************************
    Private _calc As AWSExt_DID614_Calculator
    ''' <summary>
    ''' Starts as Nothing; ReCalculate sets it to the data's current Nozzle.
    ''' </summary>
    Private oldNozzle as String


    '**************************************************************
    'DEFINTION OF PROTECTED VARIABLES 
    '**************************************************************
    Protected Property Calc As AWSExt_DID614_Calculator
        Get
            ' The calculator is built from whatever AirWaterSystemsExtData holds when Calc is
            ' first read. Assigning a new data object to that property later does not rebuild it;
            ' only setting Calc does.
            If IsNothing(_calc) Then
                _calc = New AWSExt_DID614_Calculator(AirWaterSystemsExtData)
            End If
            Return _calc
        End Get
        Set(value As AWSExt_DID614_Calculator)
            _calc = value
        End Set
    End Property

    '**************************************************************
    'DEFINITION OF PUBLIC METHODS 
    '**************************************************************
    Public Sub Initialize()
        ' Each call adds one more set of Validated handlers, and RemoveEventHandler removes one
        ' set.
        AddEventHandler()

        AirWaterSystemsExtData = _AirWaterSystemsExtData
        ' With CalculateWithVolumeFlow the user enters the water volume flow and delta T is shown
        ' as a result. Any other strategy swaps the two, so delta T is entered and the volume flow
        ' is shown as a result.
        If AirWaterSystemsExtData.Strategie = AirWaterSystemsExtActiveData.eStrategy.CalculateWithVolumeFlow Then
            inpDeltaTWater.Visible = False
            inpVWater.Visible = True
            resVWater.Visible = False
            resDeltaTwater.Visible = True
        Else
            inpDeltaTWater.Visible = True
            inpVWater.Visible = False
            resVWater.Visible = True
            resDeltaTwater.Visible = False
        End If

        ' All six inputs get the same unit width (20) and range width (70), so their columns line
        ' up.
        inpTPrimaryAir.UnitWidth = 20
        inpTPrimaryAir.RangeWidth = 70
        inpTWaterSupply.UnitWidth = 20
        inpTWaterSupply.RangeWidth = 70
        inpVWater.UnitWidth = 20
        inpVWater.RangeWidth = 70
        inpTReference.UnitWidth = 20
        inpTReference.RangeWidth = 70
        inpRelativeHumidity.UnitWidth = 20
        inpRelativeHumidity.RangeWidth = 70
        inpDeltaTWater.UnitWidth = 20
        inpDeltaTWater.RangeWidth = 70

        ' If the first calculation fails, all five result fields show NaN.
        If Not ReCalculate(AirWaterSystemsExtData) Then
            NoResults()
        End If
    End Sub

    Private Sub AddEventHandler()
        AddHandler inpTPrimaryAir.Validated, AddressOf inpPowerData_Validated
        AddHandler inpTWaterSupply.Validated, AddressOf inpPowerData_Validated
        AddHandler inpVWater.Validated, AddressOf inpPowerData_Validated
        AddHandler inpTReference.Validated, AddressOf inpPowerData_Validated
        AddHandler inpRelativeHumidity.Validated, AddressOf inpPowerData_Validated
        AddHandler inpDeltaTWater.Validated, AddressOf inpPowerData_Validated
    End Sub

    Private Sub RemoveEventHandler()
        RemoveHandler inpTPrimaryAir.Validated, AddressOf inpPowerData_Validated
        RemoveHandler inpTWaterSupply.Validated, AddressOf inpPowerData_Validated
        RemoveHandler inpVWater.Validated, AddressOf inpPowerData_Validated
        RemoveHandler inpTReference.Validated, AddressOf inpPowerData_Validated
        RemoveHandler inpRelativeHumidity.Validated, AddressOf inpPowerData_Validated
        RemoveHandler inpDeltaTWater.Validated, AddressOf inpPowerData_Validated
    End Sub


    ''' <summary>
    ''' NaN marks the power, pressure drop, delta T and dew point results as not available.
    ''' </summary>
    Public Sub NoResults()
        resPowerTotal.Value = Double.NaN
        resPowerWater.Value = Double.NaN
        resDeltaPWater.Value = Double.NaN
        resDeltaTwater.Value = Double.NaN
        resDewPoint.Value = Double.NaN
    End Sub

    Private Sub inpPowerData_Validated(Sender As Object, e As EventArgs)
        ' The mode comes from the control's Name. If neither name matches, no value is stored, but
        ' an in-range input still raises the change event.
        Dim bCooling As Boolean = (Me.Name = "AWSPowerControlCooling")
        Dim bHeating As Boolean = (Me.Name = "AWSPowerControlHeating")
        Dim objInput As InputControl = CType(Sender, InputControl)
        Dim value As Double = objInput.InternalValue
        Dim min As Double = objInput.MinValue
        Dim max As Double = objInput.MaxValue


        ' The bounds are inclusive. For example, with min 0 and max 100, an input of 100 is
        ' stored, while 100.5 or NaN is dropped with no event. NaN is dropped because every
        ' comparison with it is False.
        If value >= min And value <= max Then

            ' Select Case True runs the first Case whose expression is True. Each Case compares
            ' control references with Is, so exactly one input matches.
            Select Case True
                    'PrimaryAirtemperature Cooling and Heating
                Case (objInput Is Me.inpTPrimaryAir)
                    If bCooling Then AirWaterSystemsExtData.PrimaryAirTemperatureCooling.Value = value
                    If bHeating Then AirWaterSystemsExtData.PrimaryAirTemperatureHeating.Value = value
                    'Selected Water Supply temperature cooling and heating
                Case (objInput Is inpTWaterSupply)
                    If bCooling Then AirWaterSystemsExtData.WaterSupplyTemperatureCooling.Value = value
                    If bHeating Then AirWaterSystemsExtData.WaterSupplyTemperatureHeating.Value = value
                    'Selected Water Volume flow temperature Cooling and Heating
                Case (objInput Is inpVWater)
                    If bCooling Then AirWaterSystemsExtData.WaterVolumeFlowCooling.Value = value
                    If bHeating Then AirWaterSystemsExtData.WaterVolumeFlowHeating.Value = value
                    'Selected Reference temperature Cooling and Heating
                Case (objInput Is inpTReference)
                    If bCooling Then AirWaterSystemsExtData.ReferenceTemperatureCooling.Value = value
                    If bHeating Then AirWaterSystemsExtData.ReferenceTemperatureHeating.Value = value
                    'Selected DeltaT Water
                Case (objInput Is inpDeltaTWater)
                    If bCooling Then AirWaterSystemsExtData.DeltaTWaterCooling.Value = value
                    If bHeating Then AirWaterSystemsExtData.DeltaTWaterHeating.Value = value
                    'Selected relative humitidy
                Case (objInput Is inpRelativeHumidity)
                    ' Relative humidity is stored only in cooling mode. In heating mode nothing is
                    ' written here, but the event below still fires.
                    If bCooling Then AirWaterSystemsExtData.RelativeHumidityCooling.Value = value
            End Select
            ' Raised for every in-range input, whether or not a value was stored. Recalculating is
            ' up to the event's handler.
            RaiseEvent AirWaterSystemsExtInputDataChanged(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' The parameter hides the AirWaterSystemsExtData property, so every read and write below goes
    ''' to the object passed in. Calc, however, was built from the property's object, which may be a
    ''' different one.
    ''' </summary>
    Public Function ReCalculate(ByVal AirWaterSystemsExtData As AirWaterSystemsExtActiveData) As Boolean
        Dim bReturn As Boolean

        If IsNothing(Calc) Then Calc = New AWSExt_DID614_Calculator(AirWaterSystemsExtData)

        If oldNozzle <> AirWaterSystemsExtData.Nozzle Then
            oldNozzle = AirWaterSystemsExtData.Nozzle
        End If
        ' The repository lookup for the control's operation decides whether any result is
        ' computed. With an unknown Name, bReturn stays False.
        Select Case Me.Name
            Case "AWSPowerControlCooling"
                bReturn = Calc.UpdateTechnicalDataFromRepository(AirWaterSystemsExtActiveData.eOperation.Cooling)
            Case "AWSPowerControlHeating"
                bReturn = Calc.UpdateTechnicalDataFromRepository(AirWaterSystemsExtActiveData.eOperation.Heating)
        End Select


        If bReturn Then
            Select Case Me.Name
                Case "AWSPowerControlCooling"
                    ' Each result is stored in the data object first and then copied into its
                    ' result field. Cooling computes total power, water power and pressure drop,
                    ' then volume flow or delta T, then dew point.
                    AirWaterSystemsExtData.PowerTotalCooling = Calc.CalcQTotal(AirWaterSystemsExtActiveData.eOperation.Cooling)
                    resPowerTotal.Value = AirWaterSystemsExtData.PowerTotalCooling

                    AirWaterSystemsExtData.PowerWaterCooling = Calc.CalcQWater(AirWaterSystemsExtActiveData.eOperation.Cooling, Double.NaN, Double.NaN)
                    resPowerWater.Value = AirWaterSystemsExtData.PowerWaterCooling

                    AirWaterSystemsExtData.DeltaPWaterCooling = Calc.CalcPressureDropWater(AirWaterSystemsExtActiveData.eOperation.Cooling)
                    resDeltaPWater.Value = AirWaterSystemsExtData.DeltaPWaterCooling

                    ' CalculateWithDeltaT derives the volume flow from the entered delta T.
                    ' Otherwise delta T is derived from the entered volume flow, which matches the
                    ' visibility chosen in Initialize.
                    If AirWaterSystemsExtData.Strategie = AirWaterSystemsExtActiveData.eStrategy.CalculateWithDeltaT Then
                        AirWaterSystemsExtData.WaterVolumeFlowCooling.Value = Calc.CalcVWater(AirWaterSystemsExtActiveData.eOperation.Cooling)
                        resVWater.Value = AirWaterSystemsExtData.WaterVolumeFlowCooling.Value
                    Else
                        AirWaterSystemsExtData.DeltaTWaterCooling.Value = Calc.CalcDeltaTWater(AirWaterSystemsExtActiveData.eOperation.Cooling, Double.NaN)
                        resDeltaTwater.Value = AirWaterSystemsExtData.DeltaTWaterCooling.Value
                    End If

                    ' The dew point is computed only for cooling, so the heating branch leaves
                    ' resDewPoint unchanged.
                    AirWaterSystemsExtData.TDewRoint = Calc.CalcDewPoint(AirWaterSystemsExtActiveData.eOperation.Cooling)
                    resDewPoint.Value = AirWaterSystemsExtData.TDewRoint
                Case "AWSPowerControlHeating"
                    ' Heating writes the volume flow or delta T into the data before it computes
                    ' the powers, while cooling does this last. Keep this order unless it is clear
                    ' that the calculator does not read these values.
                    If AirWaterSystemsExtData.Strategie = AirWaterSystemsExtActiveData.eStrategy.CalculateWithDeltaT Then
                        AirWaterSystemsExtData.WaterVolumeFlowHeating.Value = Calc.CalcVWater(AirWaterSystemsExtActiveData.eOperation.Heating)
                        resVWater.Value = AirWaterSystemsExtData.WaterVolumeFlowHeating.Value
                    Else
                        AirWaterSystemsExtData.DeltaTWaterHeating.Value = Calc.CalcDeltaTWater(AirWaterSystemsExtActiveData.eOperation.Heating, Double.NaN)
                        resDeltaTwater.Value = AirWaterSystemsExtData.DeltaTWaterHeating.Value
                    End If

                    AirWaterSystemsExtData.PowerTotalHeating = Calc.CalcQTotal(AirWaterSystemsExtActiveData.eOperation.Heating)
                    resPowerTotal.Value = AirWaterSystemsExtData.PowerTotalHeating

                    AirWaterSystemsExtData.PowerWaterHeating = Calc.CalcQWater(AirWaterSystemsExtActiveData.eOperation.Heating, Double.NaN, Double.NaN)
                    resPowerWater.Value = AirWaterSystemsExtData.PowerWaterHeating

                    AirWaterSystemsExtData.DeltaPWaterHeating = Calc.CalcPressureDropWater(AirWaterSystemsExtActiveData.eOperation.Heating)
                    resDeltaPWater.Value = AirWaterSystemsExtData.DeltaPWaterHeating
            End Select
        Else
            ' On failure the result fields show NaN, but the data object keeps the results from
            ' the last successful run.
            NoResults()
        End If
        ' True only when the repository lookup for this control's operation succeeded.
        Return bReturn
    End Function

End Class
End Namespace
