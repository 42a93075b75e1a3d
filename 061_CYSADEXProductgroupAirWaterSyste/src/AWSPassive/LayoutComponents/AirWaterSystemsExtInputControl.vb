Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.ProductData
Imports CYSADEX.Core.Services.UI
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.AirWaterSystemsExt.Data
Imports CYSADEX.Core.Extensions.DoubleExtensions


Namespace AWSPassive.LayoutComponents
''' <summary>
''' Input panel bound to AirWaterSystemsExtData: each field writes back to that object once
''' validated, and the host learns of changes only through the two events below.
''' </summary>
Public Class AirWaterSystemsExtInputControl

#Region "Properties"

    ''' <summary>
    ''' Property of the AirWaterSystemsExtData
    ''' </summary>
    ''' <value>The air water system extended data.</value>
    ''' <returns>The air water system extended data.</returns>
    ''' <remarks></remarks>
    Public Property AirWaterSystemsExtData() As AirWaterSystemsExtData

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised after the model has been updated, and only when an edited field's value differs from
    ''' the stored one.
    ''' </summary>
    Public Event airWaterSystemsExtInputDataChanged As EventHandler

    ''' <summary>
    ''' Raised on every tab switch, after CoolingMode has been written.
    ''' </summary>
    Public Event airWaterSystemsExtModeChanged As EventHandler

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Initializes this instance.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Initialize()

        ' Call this once; each call attaches every handler again, so a second call makes each edit
        ' raise its events twice.
        Me.AddEventHandler()

    End Sub

    ''' <summary>
    ''' Initialisation of the  value of the Input GroupBox 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InputGroupBoxInit(ByVal _AirWaterSystemsExtData As AirWaterSystemsExtData)

        ' Only the words are translated; the symbol suffixes such as t\R and Z stay fixed.
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        Me.grpInput.Text = translatingService.Translate("Input")

        Me.inpTr.LabelID = translatingService.Translate("Room temperature") & " t\R"

        Me.inpDistanceZ.LabelID = translatingService.Translate("Distance to the ceiling") & " Z"

        Me.inpTw.LabelID = translatingService.Translate("Water flow temperature") & " t\WV"

        Me.inpDiffIntakeTemp.LabelID = translatingService.Translate("Diff.Intake temperature") & " Δt\AN"

        Me.inpR.LabelID = translatingService.Translate("Relative humidity") & " φ"

        '************************
        ' Ceiling distance or sinking
        '*************************
        Me.inpDistanceZ.MinValue = _AirWaterSystemsExtData.Distance2Ceiling.MinValue
        Me.inpDistanceZ.MaxValue = _AirWaterSystemsExtData.Distance2Ceiling.MaxValue
        Me.inpDistanceZ.InternalValue = _AirWaterSystemsExtData.Distance2Ceiling.Value
        Me.inpDistanceZ.Unit = clsUnits.eUnit.Hoehe

        '************************
        ' ReferenceTemperature Tr
        '************************
        Me.inpTr.MinValue = _AirWaterSystemsExtData.TemperatureReference.MinValue
        Me.inpTr.InternalValue = _AirWaterSystemsExtData.TemperatureReference.Value
        ' The room temperature cap shrinks by the current intake difference, e.g. MaxValue 28 and
        ' difference 2 give a cap of 26. This must match the recalculation done when the
        ' difference is edited.
        Me.inpTr.MaxValue = _AirWaterSystemsExtData.TemperatureReference.MaxValue - _AirWaterSystemsExtData.DiffIntakeTemp.Value

        '********************
        ' Water temperature Tw
        '********************
        Me.inpTw.MinValue = _AirWaterSystemsExtData.TemperatureWater.MinValue
        Me.inpTw.MaxValue = _AirWaterSystemsExtData.TemperatureWater.MaxValue
        Me.inpTw.InternalValue = _AirWaterSystemsExtData.TemperatureWater.Value

        '************************
        ' Relative humidity Phi
        '************************
        Me.inpR.MinValue = _AirWaterSystemsExtData.RelativeHumidity.MinValue
        Me.inpR.MaxValue = _AirWaterSystemsExtData.RelativeHumidity.MaxValue
        Me.inpR.InternalValue = _AirWaterSystemsExtData.RelativeHumidity.Value

        '****************************
        'Diff.Intake temperature ΔtA
        '****************************
        Me.inpDiffIntakeTemp.MinValue = _AirWaterSystemsExtData.DiffIntakeTemp.MinValue
        Me.inpDiffIntakeTemp.MaxValue = _AirWaterSystemsExtData.DiffIntakeTemp.MaxValue
        Me.inpDiffIntakeTemp.InternalValue = _AirWaterSystemsExtData.DiffIntakeTemp.Value

        ' Runs last because the precisions depend on the unit system in the settings, not on the
        ' data.
        Me.SetComparisonPrecision()

    End Sub

    ''' <summary>
    ''' Initializes the input water constant group box.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub InputWaterConstantDeltaTInitialisation(ByVal _AirWaterSystemsExtData As AirWaterSystemsExtData)

        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

        'velocity and delta t water changed into vwaterconst, deltatwaterconst 
        Me.XtraTabVWaterConst.Text = "V " & translatingService.Translate("Water Const.")
        Me.XtraTabDeltaTWaterConst.Text = "Δt " & translatingService.Translate("Water Const.")
        Me.inpVelocity.LabelID = "V\W"
        Me.inpDeltaT.LabelID = "Δt\W"

        '*********************************
        'Velocity 
        '*********************************
        Dim airWaterSystemsExtCalculator As New AWSExt_PKV2_Calculator(_AirWaterSystemsExtData)
        ' The velocity range comes from the calculator, not from VWaterConst's own limits. The
        ' result for argument 5 becomes the lower bound, which is never below 30, and the result
        ' for argument 1 becomes the upper bound. The arguments 5 and 1 equal inpDeltaT's designer
        ' MaxValue and MinValue.
        Dim minWaterVolumeFlowVelocity As Double = Math.Max(airWaterSystemsExtCalculator.GoalSeekWaterVolumeFlow(5), 30)
        Dim maxWaterVolumeFlowVelocity As Double = airWaterSystemsExtCalculator.GoalSeekWaterVolumeFlow(1)

        Me.inpVelocity.MinValue = minWaterVolumeFlowVelocity
        Me.inpVelocity.MaxValue = maxWaterVolumeFlowVelocity
        Me.inpVelocity.InternalValue = _AirWaterSystemsExtData.VWaterConst.Value

        '*********************************
        'Delta t water 
        '*********************************
        Me.inpDeltaT.MinValue = _AirWaterSystemsExtData.DeltaTWaterConst.MinValue
        Me.inpDeltaT.MaxValue = _AirWaterSystemsExtData.DeltaTWaterConst.MaxValue
        Me.inpDeltaT.InternalValue = _AirWaterSystemsExtData.DeltaTWaterConst.Value

        '*********************************
        'VWaterData and DeltaTWater 
        '*********************************

        Me.inpVelocity.LabelIsVisible = True
        ' The designer hides these labels and units; they appear only after this initialisation.
        Me.inpVelocity.UnitIsVisible = True
        Me.inpDeltaT.LabelIsVisible = True
        Me.inpDeltaT.UnitIsVisible = True


        ' CoolingMode is used directly as a tab index: 0 is the velocity tab and 1 the delta t
        ' tab, in AddRange order. If Initialize has already run and the page really changes,
        ' SelectedPageChanged writes CoolingMode back and raises the mode event.
        Me.XtraTabCtrlWaterConstVDT.SelectedTabPageIndex = _AirWaterSystemsExtData.CoolingMode

    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' addEventHandler
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AddEventHandler()

        'Add Handler for Ceiling Distance 
        AddHandler inpDistanceZ.Validated, AddressOf inpDistanceZValidated

        'Add Handler for Reference Temperature Tr
        AddHandler inpTr.Validated, AddressOf inpTrValidated

        'Add Handler for Water Temperature Tw
        AddHandler inpTw.Validated, AddressOf inpTwValidated

        'Add Handler for relative humidity 
        AddHandler inpR.Validated, AddressOf inpRhoValidated

        'Add Handler for DiffIntakeTemp Temperature TA
        AddHandler inpDiffIntakeTemp.Validated, AddressOf inpDiffIntakeTempValidated

        'Add Handler for Velocity 
        AddHandler inpVelocity.Validated, AddressOf inpVelocityValidated

        'Add Handler for DeltaT Water 
        AddHandler inpDeltaT.Validated, AddressOf inpDeltaTValidated

        'Add Handler for XtraTabCtrlWaterConstVDT
        AddHandler XtraTabCtrlWaterConstVDT.SelectedPageChanged, AddressOf XtraTabPageIndexChanged

    End Sub

    ''' <summary>
    ''' removeEventHandler
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RemoveEventHandler()

        'Remove Handler for Ceiling Distance 
        RemoveHandler inpDistanceZ.Validated, AddressOf inpDistanceZValidated

        'Remove Handler for Reference Temperature Tr
        RemoveHandler inpTr.Validated, AddressOf inpTrValidated

        'Remove Handler for Water Temperature Tw
        RemoveHandler inpTw.Validated, AddressOf inpTwValidated

        'Remove Handler for relative humidity 
        RemoveHandler inpR.Validated, AddressOf inpRhoValidated

        'Remove Handler for DiffIntakeTemp Temperature TA
        RemoveHandler inpDiffIntakeTemp.Validated, AddressOf inpDiffIntakeTempValidated

        'Remove Handler for Velocity 
        RemoveHandler inpVelocity.Validated, AddressOf inpVelocityValidated

        'Remove Handler for DeltaT Water 
        RemoveHandler inpDeltaT.Validated, AddressOf inpDeltaTValidated

        'Remove Handler for XtraTabCtrlWaterConstVDT
        RemoveHandler XtraTabCtrlWaterConstVDT.SelectedPageChanged, AddressOf XtraTabPageIndexChanged

    End Sub

#Region "Handling inputs"

    ''' <summary>
    ''' inpDistanceZValidated
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub inpDistanceZValidated(ByVal sender As Object, ByVal e As EventArgs)

        '************************
        ' Ceiling distance Z
        '************************
        Dim Distance2Ceiling As MinMaxValue = Me.AirWaterSystemsExtData.Distance2Ceiling
        ' The distance is compared with precision 3; the other fields use 2.
        If Not inpDistanceZ.InternalValue.IsEqual(Distance2Ceiling.Value, 3) Then
            Me.AirWaterSystemsExtData.Distance2Ceiling.Value = Me.inpDistanceZ.InternalValue

            'Raise Event that value changed
            RaiseEvent airWaterSystemsExtInputDataChanged(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' inpTrValidated
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub inpTrValidated(ByVal sender As Object, ByVal e As EventArgs)

        '************************
        ' Reference Temperature Tr
        '************************
        Dim referenceTemp As MinMaxValue = Me.AirWaterSystemsExtData.TemperatureReference
        ' The water temperature cap follows the room temperature, e.g. 26 gives min(21, 22) = 21
        ' and 30 gives 22.
        Me.inpTw.MaxValue = Math.Min(Me.inpTr.InternalValue - 5, 22)
        ' The water value is not clamped here; focus moves to the field so the user re-enters it.
        If Me.inpTw.InternalValue > Me.inpTw.MaxValue Then
            Me.inpTw.Focus()
        End If
        If Not inpTr.InternalValue.IsEqual(referenceTemp.Value, 2) Then
            Me.AirWaterSystemsExtData.TemperatureReference.Value = Me.inpTr.InternalValue

            'Raise Event that value changed
            RaiseEvent airWaterSystemsExtInputDataChanged(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' inpTwValidated
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub inpTwValidated(ByVal sender As Object, ByVal e As EventArgs)

        '************************
        ' Water temperature Tw
        '************************
        Dim waterTemp As MinMaxValue = Me.AirWaterSystemsExtData.TemperatureWater
        If Not inpTw.InternalValue.IsEqual(waterTemp.Value, 2) Then
            Me.AirWaterSystemsExtData.TemperatureWater.Value = Me.inpTw.InternalValue

            'Raise Event that value changed
            RaiseEvent airWaterSystemsExtInputDataChanged(Me, EventArgs.Empty)
        End If

    End Sub

    ''' <summary>
    ''' inpRhoValidated
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub inpRhoValidated(ByVal sender As Object, ByVal e As EventArgs)

        '************************
        ' Relative humidity Phi
        '************************
        Dim relativeHumidityPhi As MinMaxValue = Me.AirWaterSystemsExtData.RelativeHumidity
        If Not inpR.InternalValue.IsEqual(relativeHumidityPhi.Value, 2) Then
            Me.AirWaterSystemsExtData.RelativeHumidity.Value = Me.inpR.InternalValue

            'Raise Event that value changed
            RaiseEvent airWaterSystemsExtInputDataChanged(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' inpDiffIntakeTempValidated
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub inpDiffIntakeTempValidated(ByVal sender As Object, ByVal e As EventArgs)

        '****************************
        'Diff.Intake temperature ΔtA
        '****************************
        Dim ΔtAn As MinMaxValue = Me.AirWaterSystemsExtData.DiffIntakeTemp
        If Not inpDiffIntakeTemp.InternalValue.IsEqual(ΔtAn.Value, 2) Then
            Me.AirWaterSystemsExtData.DiffIntakeTemp.Value = Me.inpDiffIntakeTemp.InternalValue
            ' _AirWaterSystemsExtData is the backing field of the auto-property, so this is the
            ' same object. It keeps the room temperature cap in step with the new difference.
            Me.inpTr.MaxValue = _AirWaterSystemsExtData.TemperatureReference.MaxValue - _AirWaterSystemsExtData.DiffIntakeTemp.Value

            'Raise Event that value changed
            RaiseEvent airWaterSystemsExtInputDataChanged(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' inpVelocityValidated
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub inpVelocityValidated(ByVal sender As Object, ByVal e As EventArgs)

        '*********************************
        'Velocity V
        '*********************************
        Dim velocity As MinMaxValue = Me.AirWaterSystemsExtData.VWaterConst
        If Not inpVelocity.InternalValue.IsEqual(velocity.Value, 2) Then
            Me.AirWaterSystemsExtData.VWaterConst.Value = Me.inpVelocity.InternalValue

            'Raise Event that value changed
            RaiseEvent airWaterSystemsExtInputDataChanged(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' inpDeltaTValidated
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub inpDeltaTValidated(ByVal sender As Object, ByVal e As EventArgs)

        '*********************************
        'Delta t water 
        '*********************************
        Dim deltaTWater As MinMaxValue = Me.AirWaterSystemsExtData.DeltaTWaterConst
        If Not inpDeltaT.InternalValue.IsEqual(deltaTWater.Value, 2) Then
            Me.AirWaterSystemsExtData.DeltaTWaterConst.Value = Me.inpDeltaT.InternalValue

            'Raise Event that value changed
            RaiseEvent airWaterSystemsExtInputDataChanged(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' XtraTabPageIndexChanged
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub XtraTabPageIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

        'If index changed delta t to velocity or velocity to delta t
        Me.AirWaterSystemsExtData.CoolingMode = Me.XtraTabCtrlWaterConstVDT.SelectedTabPageIndex

        ' Raised even if CoolingMode holds the same number as before.
        RaiseEvent airWaterSystemsExtModeChanged(Me, EventArgs.Empty)

    End Sub

#End Region

    ''' <summary>
    ''' Sets the comparison precision.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub SetComparisonPrecision()

        Dim settingsService = ServiceLocator.Current.GetInstance(Of Core.Settings.ISettingsService)

        Dim currentSystemOfUnits As CYSADEXSystemOfUnits = settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsEnum

        ' Other unit systems leave the precisions unchanged. Values set here stay until this
        ' method runs again.
        Select Case currentSystemOfUnits
            Case CYSADEXSystemOfUnits.SI, CYSADEXSystemOfUnits.USCustom
                Me.inpVelocity.ComparisonPrecisionMinValue = 0.5
                Me.inpVelocity.ComparisonPrecisionMaxValue = 0.5
            Case CYSADEXSystemOfUnits.UK
                ' Only UK overrides the designer's 0.0001 for the distance field.
                Me.inpDistanceZ.ComparisonPrecisionMinValue = 0.01
                Me.inpVelocity.ComparisonPrecisionMinValue = 1.1
                Me.inpVelocity.ComparisonPrecisionMaxValue = 0.7
        End Select

    End Sub

    ''' <summary>
    ''' Updates the velocity input CTRL.
    ''' </summary>
    ''' <param name="velocity">The velocity.</param>
    ''' <remarks></remarks>
    Friend Sub UpdateVelocityInputCtrl(velocity As Double)

        ' All handlers, including the tab handler, are detached so that a Validated raised by this
        ' programmatic set cannot write back to the data or raise InputDataChanged.
        RemoveEventHandler()

        inpVelocity.InternalValue = velocity

        ' Re-attaching here also attaches the handlers if Initialize was never called.
        AddEventHandler()

    End Sub

    ''' <summary>
    '''  Updates the DeltaT input CTRL.
    ''' </summary>
    ''' <param name="deltaT">The delta T.</param>
    ''' <remarks></remarks>
    Friend Sub UpdateDTInputCtrl(deltaT As Double)

        RemoveEventHandler()

        inpDeltaT.InternalValue = deltaT

        AddEventHandler()

    End Sub

    ''' <summary>
    ''' Updates the warnings.
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub UpdateWarnings()

        ' Warnings are matched by control Name (e.g. "inpTw"), so renaming a control in the
        ' designer silently drops its warning.
        Dim allControls As List(Of InputControl) = Me.GetChildControlsOfType(Of InputControl)

        ' Both null and an empty list mean there is nothing to update.
        If allControls IsNot Nothing AndAlso allControls.Count > 0 Then
            For Each _InputControl As InputControl In allControls
                ' SingleOrDefault throws InvalidOperationException if two warnings share the same
                ' Id.
                Dim _warning As IAirWaterSystemsExtWarning = AirWaterSystemsExtData.Warnings.SingleOrDefault(Function(w) w.Id = _InputControl.Name)
                UpdateWarnings(_InputControl, _warning)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Updates the warnings.
    ''' </summary>
    ''' <param name="warning">The warning.</param>
    ''' <param name="target">The target control.</param>
    ''' <remarks></remarks>
    Friend Sub UpdateWarnings(target As InputControl, warning As IAirWaterSystemsExtWarning)

        ' Called for every control, so a field whose warning has gone is reset as well.
        With target
            If warning IsNot Nothing Then
                .CommentIsVisible = True
                .CommentToolTipTitle = String.Empty
                .CommentToolTip = warning.Message
                .CommentImageAlignment = ContentAlignment.MiddleLeft
                .CommentShowToolTips = True
                .CommentImage = My.Resources.Warning
                .CommentToolTipType = DevExpress.Utils.ToolTipIconType.None
            Else
                .CommentIsVisible = False
                ' The tooltip is cleared so a hidden comment cannot show a stale message later.
                .CommentToolTip = String.Empty
            End If
        End With

    End Sub

#End Region

End Class
End Namespace
