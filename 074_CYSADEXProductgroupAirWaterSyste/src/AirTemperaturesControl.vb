' A user control for editing room and supply air temperatures. Each property reads and writes an
' input control's InternalValue. After either input validates, its data binding is written back to
' the source and RoomAirTemperatureChanged is raised. SetLanguage sets the captions and
' UpdateSystemOfUnits sets the units.
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports Tools.Interchange

Public Class AirTemperaturesControl

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Raised after either input validates, once the bound source has been updated.
    ''' </summary>
    Public Event RoomAirTemperatureChanged As EventHandler

    Public Property RoomAirTemperature As Double
        Get
            Return roomAirTemperatureInputControl.InternalValue
        End Get
        Set(value As Double)
            roomAirTemperatureInputControl.InternalValue = value
        End Set
    End Property

    Public Property SupplyAirTemperature As Double
        Get
            Return supplyAirTemperatureInputControl.InternalValue
        End Get
        Set(value As Double)
            supplyAirTemperatureInputControl.InternalValue = value
        End Set
    End Property

    Public Sub SetLanguage()
        Dim translateService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)
        ' Only the group caption is translated here; the inputs receive label IDs.
        groupControl.Text = translateService.Translate("Temperatures")
        roomAirTemperatureInputControl.LabelID = "Room air"
        supplyAirTemperatureInputControl.LabelID = "Supply air"
    End Sub

    Private Sub roomAirTemperatureInputControlValidated(sender As Object, e As EventArgs) Handles roomAirTemperatureInputControl.Validated
        ' This needs a binding on RoomAirTemperature. Writing before raising the event lets
        ' subscribers read the new value from the source.
        DataBindings("RoomAirTemperature").WriteValue()
        RaiseEvent RoomAirTemperatureChanged(Me, e)
    End Sub

    Private Sub supplyAirTemperatureInputControlValidated(sender As Object, e As EventArgs) Handles supplyAirTemperatureInputControl.Validated
        DataBindings("SupplyAirTemperature").WriteValue()
        ' Uses the same event as the room-air input, so one handler covers both fields.
        RaiseEvent RoomAirTemperatureChanged(Me, e)
    End Sub

    Public Sub UpdateSystemOfUnits()
        ' Sets every input to Temp_K, whatever the current unit system is.
        supplyAirTemperatureInputControl.Unit = clsUnits.eUnit.Temp_K
        roomAirTemperatureInputControl.Unit = clsUnits.eUnit.Temp_K
        supplyAirTemperatureInputControl.Unit = clsUnits.eUnit.Temp_K
    End Sub

End Class
