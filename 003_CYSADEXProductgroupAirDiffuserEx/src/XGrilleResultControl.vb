' Shows the computed air-diffuser grille results held in XGrilleData through a set of input
' controls. Assign XGrilleData before calling Initialize, which styles the controls and then
' writes the values through UpdateData(True). Nothing runs in the development environment. Without
' data the control is left disabled.
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Productgroup.AirDiffuserExt.Data
Imports System.Windows.Forms
Imports Tools.Interchange

Public Class XGrilleResultControl
    Public Property XGrilleData As XGrilleData

    Public Sub Initialize()
        If EnvironmentHelper.InDevelopmentEnvironment Then Exit Sub

        InitializeControls()
        AddEventHandler()
    End Sub

    Protected Overridable Sub InitializeControls()
        If EnvironmentHelper.InDevelopmentEnvironment Then Exit Sub

        ' With no data the control stays disabled, and UpdateData also exits early until
        ' XGrilleData is set.
        If XGrilleData Is Nothing Then
            Enabled = False
            Exit Sub
        End If

        InitializeResultControls()
        UpdateData(True)

    End Sub

    Protected Overridable Sub InitializeResultControls()
        For Each o In Controls
            If TypeOf o Is InputControl Then
                ' The text box takes its parent's background so the field blends into the panel,
                ' with a 2-pixel top margin.
                CType(CType(o, InputControl).TextInput, DevExpress.XtraEditors.TextEdit).BackColor = CType(o, InputControl).Parent.BackColor
                CType(o, InputControl).TextInput.Margin = New Padding(0, 2, 0, 0)
            End If

            ' Induction is shown with zero decimal places.
            resultInductionInputControl.CustomDecimalPrecision = 0
        Next
    End Sub

    Private Sub AddEventHandler()

    End Sub

    Private Sub RemoveEventHandler()

    End Sub

    Public Sub UpdateData(writeToControl As Boolean)
        If EnvironmentHelper.InDevelopmentEnvironment Then Exit Sub

        If XGrilleData Is Nothing Then Exit Sub

        ' When writeToControl is False, the five result values are not rewritten; only visibility
        ' and the deflection or B02 value are refreshed.
        If writeToControl Then
            Enabled = True
            RemoveEventHandler()
            'input controls
            resultVelocityInputControl.InternalValue = XGrilleData.ResultVelocityGeometrisch.Value
            resultDeltaTemperatureInputControl.InternalValue = XGrilleData.ResultDeltaTemperatureL.Value
            resultInductionInputControl.InternalValue = XGrilleData.ResultInduction.Value
            resultMaxVelocityInputControl.InternalValue = XGrilleData.ResultVelocityDistanceL.Value
            resultAreaGeoInputControl.InternalValue = XGrilleData.ResultAreaGeometrisch.Value
            AddEventHandler()
        End If
        ' Exactly one of the two controls is shown. For example, WithCeilingEffect = True hides
        ' the deflection control and fills resultB02InputControl from ResultB02.
        ResultStrahlAblenkungInputControl.Visible = Not XGrilleData.WithCeilingEffect
        resultB02InputControl.Visible = XGrilleData.WithCeilingEffect

        If Not XGrilleData.WithCeilingEffect Then
            ' Deflection is shown as a distance in meters with two decimals.
            ResultStrahlAblenkungInputControl.Unit = clsUnits.eUnit.DistanceMeter
            ResultStrahlAblenkungInputControl.CustomDecimalPrecision = 2
            ResultStrahlAblenkungInputControl.InternalValue = XGrilleData.resultStrahlablenkung
        Else
            resultB02InputControl.InternalValue = XGrilleData.ResultB02.Value
        End If

    End Sub

    Private Sub resultInductionInputControl_Load(sender As Object, e As EventArgs) Handles resultInductionInputControl.Load

    End Sub
End Class
