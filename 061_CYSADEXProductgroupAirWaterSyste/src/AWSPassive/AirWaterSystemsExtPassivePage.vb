' Runs the product page for the passive air-water system, keeping an input control, a result
' control and an acoustic control bound to one shared AirWaterSystemsExtData object. The base page
' calls the overridden hooks to build and wire these controls. After that, input events and
' order-code changes run UpdateCrossDataAndCalculateResults, which clamps the water volume flow
' range, calculates, writes the computed value back into the constant of the active cooling mode,
' and calculates again. Each pass then refreshes the result control and raises a data-changed
' message. CoolingMode decides which half of the result panel is enabled.
#Region "Imports"
Imports CommonServiceLocator
#End Region

Namespace AWSPassive
Public Class AirWaterSystemsExtPassivePage
    Inherits CYSADEX.Productgroup.ProductPage
#Region "Variables"

    ''' <summary>
    ''' The child controls are created with the page, so every hook below works on the same three
    ''' instances.
    ''' </summary>
    Private WithEvents inputControl As New AWSPassive.LayoutComponents.AirWaterSystemsExtInputControl
    Private WithEvents resultControl As New AWSPassive.LayoutComponents.AirWaterSystemsExtResultControl

    Private WithEvents resultAcoustic As New AWSPassive.LayoutComponents.AirWaterSystemsExtAcousticControl
#End Region

#Region "Properties"
    ''' <summary>
    ''' Hides the base property but reads and writes the same base storage, so both views always
    ''' return one object.
    ''' </summary>
    Public Shadows Property ProductData As Core.Model.Positions.IProductData
        Get
            Return MyBase.ProductData
        End Get
        Set(value As Core.Model.Positions.IProductData)
            MyBase.ProductData = value
        End Set
    End Property

    ''' <summary>
    ''' DirectCast returns Nothing when ProductData is Nothing and throws InvalidCastException when
    ''' it holds another type, so the hooks below need ProductData set to this data type first.
    ''' </summary>
    Public ReadOnly Property AirWaterSystemsExtData As Data.AirWaterSystemsExtData
        Get
            Return DirectCast(MyBase.ProductData, Data.AirWaterSystemsExtData)
        End Get
    End Property
#End Region

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        If components Is Nothing Then
            components = New System.ComponentModel.Container
        End If
    End Sub


    Protected Overrides Sub InitializeControls()
        MyBase.InitializeControls()

        ' Handlers are detached while the child controls are initialized, so change events raised
        ' here are not handled. Detaching first also means repeated calls never attach the same
        ' handler twice.
        RemoveEventHandler()
        inputControl.Initialize()
        inputControl.InputGroupBoxInit(AirWaterSystemsExtData)
        inputControl.InputWaterConstantDeltaTInitialisation(AirWaterSystemsExtData)
        resultControl.ResultInitialisation(AirWaterSystemsExtData)
        resultAcoustic.AcousticControlInitialization()
        AddEventHandler()


        ' Registered in the container, so disposing the container also disposes these controls.
        components.Add(inputControl)
        components.Add(resultControl)
        components.Add(resultAcoustic)


        InitializeMediaViewer()
    End Sub

    Protected Overrides Sub InitializeDataBinding()
        MyBase.InitializeDataBinding()

        ' All three controls get the same data instance, so a value written by one is seen by the
        ' others and by CalculateResults.
        inputControl.AirWaterSystemsExtData = AirWaterSystemsExtData
        resultControl.AirWaterSystemsExtData = AirWaterSystemsExtData
        resultAcoustic.AirWaterSystemsExtData = AirWaterSystemsExtData


    End Sub

    Protected Overrides Function CreateInputControl() As Control
        ' The input control fills a fixed-height scrolling panel instead of being returned
        ' directly.
        Dim panelInputControl As New DevExpress.XtraEditors.PanelControl With {
        .AutoScroll = True
    }
        panelInputControl.VerticalScroll.Visible = True
        panelInputControl.Name = "Input"
        panelInputControl.Location = New System.Drawing.Point(3, 3)
        panelInputControl.Controls.Add(inputControl)
        panelInputControl.Dock = DockStyle.Top
        panelInputControl.Height = 300  'do not change!
        inputControl.Dock = DockStyle.Fill


        Return panelInputControl
    End Function

    Protected Overrides Function CreateResultLeftControl() As Control
        resultControl.Name = "ResultControl"
        resultControl.Location = New System.Drawing.Point(3, 3)
        resultControl.AutoScroll = True

        ' Text boxes inside both constant-value groups take their group's background colour.
        With resultControl
            For Each ctrl As Control In .grpVWaterConst.Controls
                If TypeOf ctrl Is Core.Forms.InputControl Then
                    DirectCast(ctrl, Core.Forms.InputControl).TextInput.BackColor = .grpVWaterConst.BackColor
                End If
            Next

            For Each ctrl As Control In .grpDTWaterConst.Controls
                If TypeOf ctrl Is Core.Forms.InputControl Then
                    DirectCast(ctrl, Core.Forms.InputControl).TextInput.BackColor = .grpDTWaterConst.BackColor
                End If
            Next
        End With

        ' Enabling by mode and the first calculation happen when the result control is built, so
        ' it shows computed values on first display.
        EnableDisableResultControl()
        UpdateCrossDataAndCalculateResults()

        Return resultControl
    End Function

    Protected Overrides Function CreateResultRightControl() As Control
        Dim ResultControlRightSide As AWSPassive.LayoutComponents.AirWaterSystemsExtAcousticControl = resultAcoustic
        Dim translater As Core.ITranslatingService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)

        ' The control's Name is set to a translated string, so it differs by language.
        ResultControlRightSide.Name = translater.Translate("Acoustic Data")
        ResultControlRightSide.Location = New System.Drawing.Point(3, 3)
        ResultControlRightSide.Text = translater.Translate("Acoustic data not available")

        Return ResultControlRightSide
    End Function



    Protected Overrides Sub InitializeMediaViewer()
        If Not ProductData Is Nothing Then
            ' Only ProductData is checked for Nothing; the order code it returns is used without a
            ' check.
            Dim orderCode As Core.Model.IOC.IOrderCode = ProductData.Code.GetOriginalOrderCode(Of Core.Model.IOC.IOrderCode)()
            mediaViewer.Text = orderCode.Serie
            mediaViewer.Media = Me.GetMedia(orderCode)
        End If
    End Sub

    Protected Overrides Sub EnableDisableMedium(mediaItem As Core.Model.Media.MediaItem, orderCode As Core.Model.IOC.IOrderCode)
        ' Validity comes from the data object's IsPhotoKeyValid, using the item's photo key and
        ' type.
        mediaItem.IsValid = CType(MyBase.ProductData, Data.AirWaterSystemsExtData).IsPhotoKeyValid(mediaItem.PhotoKey, mediaItem.Type)
    End Sub

    Protected Overrides Sub AddEventHandler()
        MyBase.AddEventHandler()
        AddHandler inputControl.airWaterSystemsExtInputDataChanged, AddressOf airWaterSystemsExtInputDataChanged
        AddHandler inputControl.airWaterSystemsExtModeChanged, AddressOf airWaterSystemsExtModeChanged
    End Sub

    ''' <summary>
    ''' Handlers are removed in the reverse order of AddEventHandler: the page's own first, then the
    ''' base ones.
    ''' </summary>
    Protected Overrides Sub RemoveEventHandler()
        RemoveHandler inputControl.airWaterSystemsExtInputDataChanged, AddressOf airWaterSystemsExtInputDataChanged
        RemoveHandler inputControl.airWaterSystemsExtModeChanged, AddressOf airWaterSystemsExtModeChanged
        MyBase.RemoveEventHandler()
    End Sub

    ''' <summary>
    ''' The base class handles the new order code before results are recalculated, because
    ''' CalculateResults reads options from the order code.
    ''' </summary>
    Public Overrides Sub OnOrderCodeChanged(message As Core.OrderCodeChangedMessage)
        MyBase.OnOrderCodeChanged(message)

        UpdateCrossDataAndCalculateResults()

        UpdateResultControl()

        UpdateMediaViewer()
    End Sub

    ''' <summary>
    ''' UpdateResultControl has already sent one data-changed message, so this path sends it twice
    ''' before setting IsDirty.
    ''' </summary>
    Private Sub airWaterSystemsExtInputDataChanged(sender As Object, e As EventArgs)
        UpdateCrossDataAndCalculateResults()
        UpdateResultControl()
        OnDataChangedMessage(AirWaterSystemsExtData)
        ProductData.IsDirty = True
    End Sub

    Private Sub UpdateResultControl()
        resultControl.UpdateData(True)
        OnDataChangedMessage(AirWaterSystemsExtData)
    End Sub

    ''' <summary>
    ''' A new calculator is built from the current data on each call. DT-mode results are filled
    ''' from the V-mode results.
    ''' </summary>
    Private Sub CalculateResults()
        Dim calculator As New Data.AWSExt_PKV2_Calculator(AirWaterSystemsExtData)

        With AirWaterSystemsExtData
            .DeltaTWater_V = calculator.GoalSeekDeltaTWater
            ' Example: water inlet 16 with DeltaTWater_V 3 gives an exit temperature of 19.
            .TWaterExit_V = .TemperatureWater.Value + .DeltaTWater_V
            ' Intake air temperature minus the mean water temperature. Example: reference 26,
            ' intake difference 2, inlet 16, delta 3 gives 28 - (32 + 3) / 2 = 10.5.
            .DeltaTAverageAirWater_V = .TemperatureReference.Value + .DiffIntakeTemp.Value - (2 * .TemperatureWater.Value + .DeltaTWater_V) / 2
            ' Scales qSpez("V") by the first option of part 1 minus 120, divided by 1000. Example:
            ' a presentation value of 1320 gives qSpez × 1.2.
            .Q_V = calculator.qSpez("V") * (.OrderCode.GetPart(1).GetOption(0).CurrentPresentation - 120) / 1000
            .DeltaP_V = calculator.deltaP("V")

            ' Only the water volume flow is computed separately for DT mode; exit temperature,
            ' mean difference, Q and pressure loss copy the V results.
            .WaterVolumeFlow_DT = calculator.GoalSeekWaterVolumeFlow
            .TWaterExit_DT = .TWaterExit_V
            .DeltaTAverageAirWater_DT = .DeltaTAverageAirWater_V
            .Q_DT = .Q_V
            .DeltaP_DT = .DeltaP_V

            ' Warnings are stored on the data first, so inputControl.UpdateWarnings reads the new
            ' list.
            .Warnings = GetWarnings()
            inputControl.UpdateWarnings()

        End With
    End Sub

    Private Sub airWaterSystemsExtModeChanged(sender As Object, e As EventArgs)
        EnableDisableResultControl()
    End Sub

    Private Sub EnableDisableResultControl()
        ' CoolingMode values other than these two leave the enabled state unchanged.
        Select Case AirWaterSystemsExtData.CoolingMode
            Case Data.eCoolingMode.deltaT
                changeResultLeft(True)
                changeResultRight(False)
            Case Data.eCoolingMode.waterVolumeFlow
                changeResultLeft(False)
                changeResultRight(True)
        End Select
    End Sub

    Private Sub changeResultLeft(value As Boolean)

        resultControl.resDeltaTWater.Enabled = value
        resultControl.resTWaterExitLeft.Enabled = value
        resultControl.resAverageAirWaterTDiffLeft.Enabled = value
        resultControl.resQLeft.Enabled = value
        resultControl.resDeltaPLeft.Enabled = value
    End Sub
    Private Sub changeResultRight(value As Boolean)

        resultControl.resVWater.Enabled = value
        resultControl.resTWaterExitRight.Enabled = value
        resultControl.resAverageAirWaterTDiffRight.Enabled = value
        resultControl.resQRight.Enabled = value
        resultControl.resDeltaPRight.Enabled = value
    End Sub

    Private Function GetWarnings() As List(Of Data.IAirWaterSystemsExtWarning)
        Dim warningsList As New List(Of Data.IAirWaterSystemsExtWarning)
        Dim Translator As Core.ITranslatingService = ServiceLocator.Current.GetInstance(Of Core.ITranslatingService)
        Dim U As New Tools.Interchange.clsUnits(GetCurrentMetric)
        ' ValueT is computed from the intake temperature (reference plus intake difference) and
        ' the relative humidity.
        Dim ValueT As Double = Data.AWSExt_PKV2_Formulas.Tauppunkttemp(AirWaterSystemsExtData.TemperatureReference.Value + AirWaterSystemsExtData.DiffIntakeTemp.Value _
                                                                ,
                                                    AirWaterSystemsExtData.RelativeHumidity.Value, 1013)
        With AirWaterSystemsExtData
            ' Example: with ValueT 14.2 and an inlet of 15, 15 < 15.2 triggers the warning. Any
            ' inlet below 10 triggers it too, and it is attached to both inpTw and inpR.
            If .TemperatureWater.Value < ValueT + 1 Or .TemperatureWater.Value < 10 Then
                Dim warning As String = String.Format(Translator.Translate("AWS warning: chilled water inlet temperature"), U.valueWithUnitsToString(10, Tools.Interchange.clsUnits.eUnit.TEMP, " "), U.valueWithUnitsToString(ValueT, Tools.Interchange.clsUnits.eUnit.TEMP, " "))
                AddWarning(warning, inputControl.inpTw.Name, warningsList)
                AddWarning(warning, inputControl.inpR.Name, warningsList)
            End If
            ' Either pressure loss above 25 adds the warning to both pressure-loss fields, so the
            ' list holds zero, two or four entries.
            If .DeltaP_V > 25 OrElse .DeltaP_DT > 25 Then
                Dim warning As String = String.Format(Translator.Translate("AWS warning: pressure loss"), U.valueWithUnitsToString(25, Tools.Interchange.clsUnits.eUnit.PRESSURE, " "))
                AddWarning(warning, resultControl.resDeltaPRight.Name, resultControl.resDeltaPLeft.Name, warningsList)
            End If
        End With

        Return warningsList
    End Function


    Private Sub UpdateCrossData()
        Dim U As New Tools.Interchange.clsUnits(GetCurrentMetric)
        Select Case AirWaterSystemsExtData.CoolingMode
            Case Data.eCoolingMode.deltaT
                ' The input box is updated only for positive values, but the constant is written
                ' even when the value is zero or negative.
                If AirWaterSystemsExtData.DeltaTWater_V > 0 Then
                    inputControl.UpdateDTInputCtrl(U.Round(AirWaterSystemsExtData.DeltaTWater_V, Tools.Interchange.clsUnits.eUnit.TEMPDIFF))
                End If
                AirWaterSystemsExtData.DeltaTWaterConst.Value = AirWaterSystemsExtData.DeltaTWater_V
            Case Data.eCoolingMode.waterVolumeFlow
                If AirWaterSystemsExtData.WaterVolumeFlow_DT > 0 Then
                    inputControl.UpdateVelocityInputCtrl(U.Round(AirWaterSystemsExtData.WaterVolumeFlow_DT, Tools.Interchange.clsUnits.eUnit.VOLUMEFLOW))
                End If
                AirWaterSystemsExtData.VWaterConst.Value = AirWaterSystemsExtData.WaterVolumeFlow_DT
        End Select

    End Sub

    Private Sub UpdateCrossDataAndCalculateResults()
        UpdateMinMax()
        CalculateResults()
        UpdateCrossData()
        ' Runs again because UpdateCrossData has just changed the constants, so the final results
        ' are computed from the written-back values.
        CalculateResults()
    End Sub

    Private Sub UpdateMinMax()
        Dim calculator As New Data.AWSExt_PKV2_Calculator(AirWaterSystemsExtData)
        ' The lower bound is GoalSeekWaterVolumeFlow(5) but never below 30; the upper bound is
        ' GoalSeekWaterVolumeFlow(1).
        Dim minValue As Double = Math.Max(calculator.GoalSeekWaterVolumeFlow(5), 30)
        Dim maxValue As Double = calculator.GoalSeekWaterVolumeFlow(1)
        With inputControl.inpVelocity
            .MinValue = minValue
            .MaxValue = maxValue
            If AirWaterSystemsExtData.VWaterConst.Value > .MaxValue OrElse AirWaterSystemsExtData.VWaterConst.Value < .MinValue Then
                ' Clamps the control's InternalValue, not the stored constant. Example: bounds 30
                ' to 200 with InternalValue 250 give 200. If the minimum exceeds the maximum, the
                ' outer Math.Max returns the minimum.
                AirWaterSystemsExtData.VWaterConst.Value = Math.Max(Math.Min(.InternalValue, .MaxValue), .MinValue)
                .InternalValue = AirWaterSystemsExtData.VWaterConst.Value
                resultControl.UpdateData(True)
                OnDataChangedMessage(AirWaterSystemsExtData)
                GetWarnings()
            End If
        End With

    End Sub

    Private Sub AddWarning(warningMessage As String, warningId As String, ByRef result As List(Of Data.IAirWaterSystemsExtWarning))
        result.Add(Data.AirWaterSystemsExtWarning.Create(warningMessage, warningId))
    End Sub

    ''' <summary>
    ''' The same message is stored twice, once under each control id, so both controls show it.
    ''' </summary>
    Private Sub AddWarning(warningMessage As String, warningId1 As String, warningId2 As String, ByRef result As List(Of Data.IAirWaterSystemsExtWarning))
        result.Add(Data.AirWaterSystemsExtWarning.Create(warningMessage, warningId1))
        result.Add(Data.AirWaterSystemsExtWarning.Create(warningMessage, warningId2))
    End Sub

End Class
End Namespace
