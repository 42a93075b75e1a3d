' Edits the room and supply air temperatures of an AirTemperatureBuisness object through two input
' controls. Assigning Buisness builds a BindingSource over that object and binds each input's
' minimum, maximum and value one way, from the object to the control. User edits go back only
' through the Validated handlers, which copy InternalValue into the object. Binding, language and
' unit updates all do nothing in the development environment.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Productgroup.AirDiffuser.Wizards.Data
Imports CYSADEX.Core.CYSADEXGlobalization
Imports CYSADEX.Productgroup.AirDiffuser.Data
Imports Tools.Interchange

Public Class AirTemperaturesControl

    Private _Buisness As AirTemperatureBuisness
    Private _BindingSource As BindingSource

#Region "User control events"

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load

        UpdateLanguage()

    End Sub

#End Region

#Region "Input control events"

    Private Sub roomAirTemperatureInputControl_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles roomAirTemperatureInputControl.Validated
        ' Every binding uses DataSourceUpdateMode.Never, so this assignment is the only path by
        ' which an edited room temperature reaches the business object.
        _Buisness.RoomAirTemperature = roomAirTemperatureInputControl.InternalValue
    End Sub

    Private Sub supplyAirTemperatureInputControl_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles supplyAirTemperatureInputControl.Validated
        _Buisness.SupplyAirTemperature = supplyAirTemperatureInputControl.InternalValue
    End Sub

#End Region

#Region "Initialization"

#Region "Buisness"

    ''' <summary>
    ''' Hidden keeps the designer from serializing the object. The setter must run after the
    ''' designer's controls exist, because it rebinds them.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Buisness() As AirTemperatureBuisness
        Get
            Return _Buisness
        End Get
        Set(ByVal value As AirTemperatureBuisness)
            _Buisness = value
            InitializeControls()
            InitializeDataBinding()
        End Set
    End Property

#End Region

#Region "Controls"

    Private Sub InitializeControls()
    End Sub

#End Region

#Region "Data binding"

    Private Sub InitializeDataBinding()

        ' At design time there is no business object to bind to, so the controls keep their
        ' designer values.
        If EnvironmentHelper.InDevelopmentEnvironment Then
            Exit Sub
        End If

        _BindingSource = New BindingSource With {
            .DataSource = _Buisness
        }

        'DATABINDING: Conditions
        With roomAirTemperatureInputControl.DataBindings
            ' Clearing first lets Buisness be assigned more than once, because WinForms rejects a
            ' second binding to the same control property.
            .Clear()
            ' Passing False turns formatting off, so the limits and value pass to the input
            ' unconverted.
            .Add("MinValue", _BindingSource, "RoomAirTemperatureMin", False, DataSourceUpdateMode.Never)
            .Add("MaxValue", _BindingSource, "RoomAirTemperatureMax", False, DataSourceUpdateMode.Never)
            .Add("InternalValue", _BindingSource, "RoomAirTemperature", False, DataSourceUpdateMode.Never)
        End With

        With supplyAirTemperatureInputControl.DataBindings
            .Clear()
            .Add("MinValue", _BindingSource, "SupplyAirTemperatureMin", False, DataSourceUpdateMode.Never)
            .Add("MaxValue", _BindingSource, "SupplyAirTemperatureMax", False, DataSourceUpdateMode.Never)
            .Add("InternalValue", _BindingSource, "SupplyAirTemperature", False, DataSourceUpdateMode.Never)
        End With

    End Sub

#End Region

#Region "Update"

    Private Sub UpdateControls()

    End Sub

#End Region

#End Region

#Region "Languages & units"

#Region "Languages"

    Friend Sub UpdateLanguage()

        If EnvironmentHelper.InDevelopmentEnvironment Then
            Exit Sub
        End If

        ' The translator is resolved from the service locator on each call, so a language switch
        ' only needs this method called again.
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        With translatingService

            'Controls
            groupControl.Text = .Translate("Temperatures")

            ' The labels receive fixed LabelID keys rather than strings passed through Translate,
            ' unlike the group caption.
            roomAirTemperatureInputControl.LabelID = "Room air"
            supplyAirTemperatureInputControl.LabelID = "Supply air"
        End With

    End Sub
#End Region

#Region "Units"
    ''' <summary>
    ''' Updates the units of all child controls
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub UpdateSystemOfUnits(ByVal systemOfUnits As SystemOfUnits)

        If EnvironmentHelper.InDevelopmentEnvironment Then
            Exit Sub
        End If

        ' Each temperature input converts its own display through ConvertToUIMetric.
        roomAirTemperatureInputControl.ConvertToUIMetric()
        supplyAirTemperatureInputControl.ConvertToUIMetric()
    End Sub
#End Region

#End Region

End Class
