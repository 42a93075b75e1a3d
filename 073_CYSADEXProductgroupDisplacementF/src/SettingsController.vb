' Supplies the displacement flow diffuser settings to the shared settings controller base. It
' gives the stored settings their name, title and version, creates the SettingsData object and its
' SettingsUI editor, and fills unset fields with defaults. When settings change, it compares the
' new data with the old. It publishes a DisplFlowDiffuserSettingsChangedMessage only if air
' density or residential height differ, or if there is no old data.
Imports CYSADEX.Core
Imports CYSADEX.Core.Settings
Imports CYSADEX.Productgroup.DisplacementFlowDiffuser.Data
Imports CommonServiceLocator

Public Class SettingsController
    Inherits AbstractSettingsController(Of SettingsData)

    Public Overrides ReadOnly Property SettingsName As String
        Get
            Return "Settings_DisplacementFlowDiffusers"
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsTitle As String
        Get
            Return "Displacement Flowdiffusers"
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsVersion As Integer
        Get
            Return 1
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Sub SendSettingsChangedEvents(newData As Object, oldData As Object)
        Dim newSettingsData As SettingsData = CType(newData, SettingsData)
        Dim oldSettingsData As SettingsData = CType(oldData, SettingsData)

        Dim notifyService = ServiceLocator.Current.GetInstance(Of INotificationService)()
        ' With no old data the message is always sent. A change to only the height minimum or
        ' maximum sends nothing, because only AirDensity and ResidentialHeight are compared.
        If oldSettingsData Is Nothing OrElse
           Not newSettingsData.AirDensity = oldSettingsData.AirDensity OrElse
           Not newSettingsData.ResidentialHeight = oldSettingsData.ResidentialHeight Then
            ' The height travels with its bounds in one MinMaxValue, so subscribers get the value
            ' and its allowed range together.
            notifyService.Publish(Of DisplFlowDiffuserSettingsChangedMessage)(New DisplFlowDiffuserSettingsChangedMessage(newSettingsData.AirDensity, New MinMaxValue(newSettingsData.ResidentialHeight, newSettingsData.ResidentialHeightMinValue, newSettingsData.ResidentialHeightMaxValue)))
        End If

    End Sub

    Public Overrides Function ConvertSettings(rawData As Object) As Object
        ' Returns the controller's current _Data object whatever rawData holds.
        Return _Data
    End Function

    Protected Overrides Sub SetDefaultData()

        If _Data IsNot Nothing Then
            ' Zero means unset here: each field equal to 0 is replaced by its SettingsValues
            ' default, so a stored value of exactly 0 never survives this step.
            If _Data.AirDensity = 0 Then _Data.AirDensity = SettingsValues.DefaultAirDensity
            If _Data.ResidentialHeight = 0 Then _Data.ResidentialHeight = SettingsValues.DefaultResidentialHeight
            If _Data.ResidentialHeightMinValue = 0 Then _Data.ResidentialHeightMinValue = SettingsValues.DefaultResidentialHeightMinValue
            If _Data.ResidentialHeightMaxValue = 0 Then _Data.ResidentialHeightMaxValue = SettingsValues.DefaultResidentialHeightMaxValue

        End If
    End Sub

    Protected Overrides Function CreateUI() As System.Windows.Forms.Control
        Return New SettingsUI()
    End Function

    Protected Overrides Function CreateData() As SettingsData
        Return New SettingsData()
    End Function

End Class
