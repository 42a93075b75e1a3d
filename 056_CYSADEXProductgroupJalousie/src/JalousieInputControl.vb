' A WinForms input control where the user enters either the air volume flow or the duct air
' velocity of a jalousie or weather-grid product, and the control derives the other value from the
' product's face area. The caller sets JalousieData, and optionally ConstructionTypes and
' GridController, and then calls Initialize. Initialize fills the editors and combo boxes and
' wires the handlers. Each edit is written into JalousieData, forwarded to GridController, and
' announced through JalousieInputDataChanged or IsAirVolumflowValidInputDataChanged.
' UpdateData(True) copies JalousieData back into the editors, with the handlers from
' AddEventHandler detached while it does so.
Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports CommonServiceLocator
Imports CYSADEX
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Forms
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Productgroup.Jalousie.Data
Imports Tools.Interchange

Public Class JalousieInputControl
    Inherits UserControl

    ''' <summary>
    ''' Must be set before Initialize. When it is Nothing, InitializeControls disables the whole
    ''' control, and UpdateData and the conversion functions do nothing or return 0.
    ''' </summary>
    Public Property JalousieData As BaseProductData

#Region "Events"

    Public Event JalousieInputDataChanged As EventHandler
    Public Event IsAirVolumflowValidInputDataChanged As EventHandler
#End Region

    ''' <summary>
    ''' Filled only by InitializeAngleComboBox. SetAngle throws until it is set, so the angle list
    ''' must exist before any UpdateData(True).
    ''' </summary>
    Private angles As List(Of Angle)
    ''' <summary>
    ''' A caller may supply its own list before Initialize; if none is supplied,
    ''' InitializeConstructionComboBox uses the factory list.
    ''' </summary>
    Public Property ConstructionTypes As List(Of ConstructionType)

    Public Property GridController As IBaseTechnicalDataControllerNG

    ''' <summary>
    ''' InitializeControls ends in UpdateData(True), which already re-adds the handlers. The Remove
    ''' then Add that follows leaves one subscription per handler, even when Initialize is called
    ''' again.
    ''' </summary>
    Public Sub Initialize()
        InitializeControls()
        RemoveEventHandler()
        AddEventHandler()
    End Sub
    Protected Overridable Sub InitializeControls()
        If JalousieData Is Nothing Then
            Me.Enabled = False
            Exit Sub
        End If

        ' The input editors are set up first. The combo lists must be filled before
        ' UpdateData(True), because SetAngle and SetConstructionType throw while their lists are
        ' Nothing.
        InitializeInputControls()
        InitializeConstructionComboBox()
        InitializeAngleComboBox()

        UpdateData(True)

    End Sub

    Private Sub InitializeAngleComboBox()
        angles = AngleFactory.Create()
        angleComboBox.Properties.Items.AddRange(angles)
        ' Throws if the stored angle is not in the factory list.
        angleComboBox.EditValue = SetAngle(JalousieData.Angle)

        ' This is an exact type match, so any other data type, including a subclass, hides the
        ' angle selector and its label.
        If JalousieData.GetType() <> GetType(Data.JalousieData) Then
            angleComboBox.Visible = False
            angleComboBox.Enabled = False
            angleLabel.Visible = False
        End If
    End Sub

    Private Sub InitializeConstructionComboBox()
        If ConstructionTypes Is Nothing Then
            ConstructionTypes = ConstructionTypeFactory.Create()
        End If
        constructionComboBox.Properties.Items.AddRange(ConstructionTypes)
        constructionComboBox.EditValue = SetConstructionType(JalousieData.ConstructionType)
    End Sub

    Protected Overridable Sub InitializeInputControls()
        Dim settingsService As ISettingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
        ' Only used below, to set the decimal precision of the velocity editor.
        Dim unit = New clsUnits(settingsService.GetSettings(Of SettingsUnitsData)(Nothing).SystemOfUnitsShortCut)

        Me.airVolumnflowCheckEdit.Checked = JalousieData.IsAirVolumeflowValid
        Me.airVelocityCheckEdit.Checked = Not JalousieData.IsAirVolumeflowValid

        ' Whichever quantity is flagged valid is the master. The other quantity's value, minimum
        ' and maximum are all recomputed from it, so both editors stay consistent. Example: with a
        ' face area of 0.5 and a flow of 1800, the velocity becomes 1800 / 500 = 3.6.
        If JalousieData.IsAirVolumeflowValid Then
            JalousieData.AirVelocity.Value = GetAirVelocityByAirVolumeflow(JalousieData.AirVolumeflow.Value)
            JalousieData.AirVelocity.MinValue = GetAirVelocityByAirVolumeflow(JalousieData.AirVolumeflow.MinValue)
            JalousieData.AirVelocity.MaxValue = GetAirVelocityByAirVolumeflow(JalousieData.AirVolumeflow.MaxValue)
        Else
            JalousieData.AirVolumeflow.Value = GetAirVolumeflowByAirVelocity(JalousieData.AirVelocity.Value)
            JalousieData.AirVolumeflow.MinValue = GetAirVolumeflowByAirVelocity(JalousieData.AirVelocity.MinValue)
            JalousieData.AirVolumeflow.MaxValue = GetAirVolumeflowByAirVelocity(JalousieData.AirVelocity.MaxValue)
        End If

        Me.airVolumeflowInputControl.InternalValue = JalousieData.AirVolumeflow.Value
        Me.airVelocityInputControl.InternalValue = JalousieData.AirVelocity.Value


        ' Only the master quantity is editable; the derived one is read-only.
        Me.airVolumeflowInputControl.IsReadOnly = Not JalousieData.IsAirVolumeflowValid
        Me.airVelocityInputControl.IsReadOnly = JalousieData.IsAirVolumeflowValid

        Dim translate As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Me.airVolumnflowCheckEdit.Text = translate.Translate("Air volume flow")
        Me.airVelocityCheckEdit.Text = translate.Translate("Duct air velocity")
        Me.constructionLabelControl.Text = translate.Translate("Construction type")
        Me.angleLabel.Text = translate.Translate("Damper blade position")

        Me.airVelocityInputControl.CustomDecimalPrecision = unit.Precision(clsUnits.eUnit.Geschwindigkeit_L)

    End Sub

    Private Sub AddEventHandler()
        AddHandler Me.airVolumeflowInputControl.Validated, AddressOf Me.AirVolumeflowInputControlValidated
        AddHandler Me.airVelocityInputControl.Validated, AddressOf Me.AirVelocityInputControlValidated
        AddHandler Me.airVolumnflowCheckEdit.CheckedChanged, AddressOf Me.AirVolumnflowCheckEditCheckedChanged
        AddHandler Me.airVelocityCheckEdit.CheckedChanged, AddressOf Me.AirVelocityCheckEditCheckedChanged
        AddHandler Me.angleComboBox.SelectedIndexChanged, AddressOf Me.AngleComboBoxSelectedIndexChanged
        AddHandler Me.constructionComboBox.SelectedIndexChanged, AddressOf Me.ConstructionComboBoxSelectedIndexChanged
    End Sub
    Private Sub RemoveEventHandler()
        RemoveHandler Me.airVolumeflowInputControl.Validated, AddressOf Me.AirVolumeflowInputControlValidated
        RemoveHandler Me.airVelocityInputControl.Validated, AddressOf Me.AirVelocityInputControlValidated
        RemoveHandler Me.airVolumnflowCheckEdit.CheckedChanged, AddressOf Me.AirVolumnflowCheckEditCheckedChanged
        RemoveHandler Me.airVelocityCheckEdit.CheckedChanged, AddressOf Me.AirVelocityCheckEditCheckedChanged
        RemoveHandler Me.angleComboBox.SelectedIndexChanged, AddressOf Me.AngleComboBoxSelectedIndexChanged
        RemoveHandler Me.constructionComboBox.SelectedIndexChanged, AddressOf Me.ConstructionComboBoxSelectedIndexChanged
    End Sub


    ''' <summary>
    ''' Reacts only when the editor differs from the stored flow beyond the IsEqual tolerance of 2.
    ''' If flow is not the master, the data is left alone, but UpdateData(True) still rewrites the
    ''' editors from the data and the change event still fires.
    ''' </summary>
    Private Sub AirVolumeflowInputControlValidated(sender As Object, e As EventArgs)
        Dim x = JalousieData.AirVolumeflow
        If Not Me.airVolumeflowInputControl.InternalValue.IsEqual(x.Value, 2) Then
            If JalousieData.IsAirVolumeflowValid Then
                JalousieData.AirVolumeflow.Value = Me.airVolumeflowInputControl.InternalValue
                JalousieData.AirVelocity.Value = GetAirVelocityByAirVolumeflow(JalousieData.AirVolumeflow.Value)
                GridController.SetVolumeflow(Me.airVolumeflowInputControl.InternalValue)
            End If
            UpdateData(True)
            RaiseEvent JalousieInputDataChanged(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub AirVelocityInputControlValidated(sender As Object, e As EventArgs)
        Dim x = JalousieData.AirVelocity.Value
        If Not Me.airVelocityInputControl.InternalValue.IsEqual(x, 2) Then
            If Not JalousieData.IsAirVolumeflowValid Then
                JalousieData.AirVelocity.Value = Me.airVelocityInputControl.InternalValue
                JalousieData.AirVolumeflow.Value = GetAirVolumeflowByAirVelocity(JalousieData.AirVelocity.Value)
                ' The grid receives both the new velocity and the flow derived from it.
                GridController.SetDuctVelocity(JalousieData.AirVelocity.Value, JalousieData.AirVolumeflow.Value)
            End If
            UpdateData(True)
            RaiseEvent JalousieInputDataChanged(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' The two check edits act as a pair. Only a transition to Checked acts, and the
    ''' IsAirVolumeflowValid guard stops a second run when the partner edit changes. No values are
    ''' recomputed here; the grid gets the stored flow.
    ''' </summary>
    Private Sub AirVolumnflowCheckEditCheckedChanged(sender As Object, e As EventArgs)
        If Me.airVolumnflowCheckEdit.Checked Then
            If Not JalousieData.IsAirVolumeflowValid Then
                JalousieData.IsAirVolumeflowValid = True
                Me.airVolumeflowInputControl.IsReadOnly = Not JalousieData.IsAirVolumeflowValid
                Me.airVelocityInputControl.IsReadOnly = JalousieData.IsAirVolumeflowValid
                GridController.SetVolumeflow(JalousieData.AirVolumeflow.Value)
                RaiseEvent IsAirVolumflowValidInputDataChanged(Me, EventArgs.Empty)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirror of the flow handler: it switches the master to velocity and passes the stored
    ''' velocity and flow to the grid.
    ''' </summary>
    Private Sub AirVelocityCheckEditCheckedChanged(sender As Object, e As EventArgs)
        If Me.airVelocityCheckEdit.Checked Then
            If JalousieData.IsAirVolumeflowValid Then
                JalousieData.IsAirVolumeflowValid = False
                Me.airVolumeflowInputControl.IsReadOnly = Not JalousieData.IsAirVolumeflowValid
                Me.airVelocityInputControl.IsReadOnly = JalousieData.IsAirVolumeflowValid
                GridController.SetDuctVelocity(JalousieData.AirVelocity.Value, JalousieData.AirVolumeflow.Value)
                RaiseEvent IsAirVolumflowValidInputDataChanged(Me, EventArgs.Empty)
            End If
        End If
    End Sub

    ''' <summary>
    ''' With True, it copies the data into the editors and combos, with the AddEventHandler handlers
    ''' detached during the writes. With False, it reads the editors back into the data, and it
    ''' leaves Angle or ConstructionType unchanged when its combo has no selection.
    ''' </summary>
    Public Overloads Sub UpdateData(ByVal writeToControl As Boolean)
        If JalousieData Is Nothing Then Exit Sub

        If writeToControl Then
            RemoveEventHandler()

            Me.airVolumeflowInputControl.InternalValue = JalousieData.AirVolumeflow.Value
            Me.airVelocityInputControl.InternalValue = JalousieData.AirVelocity.Value


            ' Throws if the stored angle or construction type is not in the combo lists.
            angleComboBox.EditValue = SetAngle(JalousieData.Angle)
            constructionComboBox.EditValue = SetConstructionType(JalousieData.ConstructionType)

            AddEventHandler()
        Else
            JalousieData.AirVolumeflow.Value = Me.airVolumeflowInputControl.InternalValue
            JalousieData.AirVelocity.Value = Me.airVelocityInputControl.InternalValue
            If angleComboBox.EditValue IsNot Nothing Then
                JalousieData.Angle = DirectCast(angleComboBox.EditValue, Angle).Value
            End If
            If constructionComboBox.EditValue IsNot Nothing Then
                JalousieData.ConstructionType = DirectCast(constructionComboBox.EditValue, ConstructionType).Value
            End If
        End If
    End Sub

    ''' <summary>
    ''' Divides the flow by the face area times 1000, and throws when the area equals zero to 3
    ''' decimals. Example: a flow of 1800 with an area of 0.5 gives 3.6.
    ''' </summary>
    Protected Overridable Function GetAirVelocityByAirVolumeflow(volumeflow As Double) As Double
        If JalousieData Is Nothing Then Return 0.0
        Dim faceArea = JalousieTechnicalData.CalculateFaceArea(JalousieData.GetWidth, JalousieData.GetHeight, JalousieData.SplitDirection, JalousieData.Lamellar, DirectCast(JalousieData, Data.JalousieData).OCVariant)
        If faceArea.IsEqual(0, 3) Then Throw New DivideByZeroException("Die Fläche darf nicht 0.0 sein.")

        Return volumeflow / (faceArea * 1000)

    End Function

    ''' <summary>
    ''' Inverse of GetAirVelocityByAirVolumeflow: velocity × area × 3600 / 3.6 is the same as
    ''' velocity × area × 1000, so 3.6 with an area of 0.5 gives back 1800. A zero area yields 0
    ''' here instead of an exception.
    ''' </summary>
    Protected Overridable Function GetAirVolumeflowByAirVelocity(velocity As Double) As Double
        If JalousieData Is Nothing Then Return 0.0
        Dim faceArea = JalousieTechnicalData.CalculateFaceArea(JalousieData.GetWidth, JalousieData.GetHeight, JalousieData.SplitDirection, JalousieData.Lamellar, DirectCast(JalousieData, Data.JalousieData).OCVariant)
        Return velocity * faceArea * 3600 / 3.6
    End Function


    ''' <summary>
    ''' Looks up the list item whose Value equals the given angle, to use as the combo's EditValue.
    ''' Throws InvalidOperationException before initialization, and a plain Exception when no item
    ''' matches.
    ''' </summary>
    Private Function SetAngle(ByVal angle As Integer) As Angle
        If angles Is Nothing Then Throw New InvalidOperationException("JalousiePage wurde nicht initialisiert.")
        Dim result = angles.FirstOrDefault(Function(x) x.Value = angle)
        If result Is Nothing Then
            Throw New Exception($"Der Winkel '{angle}' ist nicht erlaubt.")
        End If
        Return result
    End Function

    ''' <summary>
    ''' Same lookup as SetAngle, for construction types, comparing the string values.
    ''' </summary>
    Private Function SetConstructionType(ByVal type As String) As ConstructionType
        If ConstructionTypes Is Nothing Then Throw New InvalidOperationException("JalousiePage wurde nicht initialisiert.")
        Dim result = ConstructionTypes.FirstOrDefault(Function(x) x.Value = type)
        If result Is Nothing Then
            Throw New Exception($"Die Einbauart '{type}' ist nicht erlaubt.")
        End If
        Return result
    End Function

    ''' <summary>
    ''' Ignores a cleared selection and a re-selection of the current angle. The grid is only told
    ''' about the change when it is a jalousie controller; otherwise only the data changes and the
    ''' event fires.
    ''' </summary>
    Private Sub AngleComboBoxSelectedIndexChanged(sender As Object, e As EventArgs) Handles angleComboBox.SelectedIndexChanged
        If angleComboBox.EditValue Is Nothing Then Exit Sub

        Dim newAngle As Integer = DirectCast(angleComboBox.EditValue, Angle).Value

        If JalousieData.Angle = newAngle Then Exit Sub

        JalousieData.Angle = newAngle

        If TypeOf GridController Is IJalousieTechnicalDataController Then
            DirectCast(GridController, IJalousieTechnicalDataController).SetAngle(newAngle)
        End If

        RaiseEvent JalousieInputDataChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Ignores a cleared selection and a re-selection. The new type is stored in the data before
    ''' the controller branch, so it stays stored even when the final branch throws and no event is
    ''' raised.
    ''' </summary>
    Private Sub ConstructionComboBoxSelectedIndexChanged(sender As Object, e As EventArgs) Handles constructionComboBox.SelectedIndexChanged
        If constructionComboBox.EditValue Is Nothing Then Exit Sub

        Dim newConstructionType As String = DirectCast(constructionComboBox.EditValue, ConstructionType).Value

        If JalousieData.ConstructionType = newConstructionType Then Exit Sub

        JalousieData.ConstructionType = newConstructionType

        If TypeOf GridController Is IJalousieTechnicalDataController Then
            ' Enum.Parse needs the string to be a JZConstructionType member name, and throws for
            ' any other value.
            DirectCast(GridController, IJalousieTechnicalDataController).SetConstructionType(CType([Enum].Parse(GetType(JZConstructionType), newConstructionType), JZConstructionType))
        ElseIf TypeOf GridController Is IWeatherGridTechnicalDataController AndAlso
                TypeOf JalousieData Is WeatherGridData Then
            ' The variant pair is read from the weather-grid data after the new construction type
            ' has been stored.
            Dim jsce = DirectCast(JalousieData, WeatherGridData)
            DirectCast(GridController, IBaseTechnicalDataControllerNG).SetVariant(jsce.CoefficientVariant, jsce.TechnicalDataVariant)
        Else
            ' Any other combination of controller and data type is rejected.
            Throw New ArgumentException($"Unknown type {GridController.GetType().Name}!")
        End If

        RaiseEvent JalousieInputDataChanged(Me, EventArgs.Empty)
    End Sub
End Class
