''' <summary>
''' Supplies the air diffuser wizard's settings to the generic CYSADEX.Core settings base class,
''' which keeps the data in its inherited _Data field. CreateData gives the base class an empty
''' SettingsData, and SetDefaultData fills whatever instance _Data holds with the SettingsValues
''' defaults, one property at a time. ConvertSettings hands back that same instance rather than
''' building a new one. The name and the title are one string, and the version is a constant.
''' </summary>
Public Class SettingsController
    Inherits CYSADEX.Core.Settings.AbstractSettingsController(Of SettingsData)

    Public Overrides ReadOnly Property SettingsName As String
        Get
            Return "Settings_AirDiffuserWizard"
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsTitle() As String
        Get
            ' The title reuses the name, so both report the same string and a change to
            ' SettingsName changes the title too.
            Return Me.SettingsName
        End Get
    End Property

    Public Overrides ReadOnly Property SettingsVersion As Integer
        Get
            ' Returned as a constant; nothing in this class reads or compares it.
            Return 1
        End Get
    End Property

    Public Overrides Function ConvertSettings(rawData As Object) As Object
        ' rawData is ignored whatever its type or content, and the current _Data instance is
        ' returned unchanged, so no value is converted here and the result is Nothing whenever
        ' _Data is Nothing.
        Return Me._Data
    End Function

    Protected Overrides Function CreateData() As SettingsData
        ' The new instance holds only type defaults (Nothing, 0, False) until SetDefaultData
        ' assigns values to it.
        Return New SettingsData
    End Function

    Protected Overrides Sub SetDefaultData()

        ' When _Data is Nothing nothing happens, so defaults are applied only to an instance that
        ' already exists.
        If (Not Me._Data Is Nothing) Then

            Me._Data.AirDirection = SettingsValues.DefaultAirDirection
            Me._Data.AirVolumeFlowDiffuser = SettingsValues.DefaultAirVolumeFlowDiffuser
            Me._Data.AirVolumeFlowSlotDiffuser = SettingsValues.DefaultAirVolumeFlowSlotDiffuser
            Me._Data.Frontface = SettingsValues.DefaultFrontface
            Me._Data.SoundPowerlevel = SettingsValues.DefaultSoundPowerlevel
            Me._Data.Spigot = SettingsValues.DefaultSpigot
            Me._Data.SpigotDiameter = SettingsValues.DefaultSpigotDiameter

            ' XColumnsDisplayIndex and XColumnsWidth are not reset here, so applying defaults
            ' keeps any stored column layout arrays as they were.
            Me._Data.A = SettingsValues.DefaultA
            Me._Data.ActiveL = SettingsValues.DefaultActiveL
            Me._Data.AirChangeRateForChange = SettingsValues.DefaultAirChangeRateForChange
            Me._Data.AirVelocityTargetValueForChange = SettingsValues.DefaultAirVelocityTargetValueForChange
            Me._Data.AutomaticArrangement = SettingsValues.DefaultAutomaticArrangement
            Me._Data.B = SettingsValues.DefaultB
            Me._Data.BlowOutDirection = SettingsValues.DefaultBlowOutDirection
            Me._Data.DiffuserType() = SettingsValues.DefaultDiffuserType
            Me._Data.EN15251 = SettingsValues.DefaultEN15251
            Me._Data.EN15251_Category = SettingsValues.DefaultEN15251_Category
            Me._Data.FilterMethode = SettingsValues.DefaultFilterMethode
            Me._Data.HeightForChange = SettingsValues.DefaultHeightForChange
            Me._Data.LengthForChange = SettingsValues.DefaultLengthForChange
            Me._Data.NumberOfResults = SettingsValues.DefaultNumberOfResults
            Me._Data.NumberOfSlots = SettingsValues.DefaultNumberOfSlots
            Me._Data.NumbersOfDiffusers = SettingsValues.DefaultNumbersOfDiffusers
            Me._Data.Raster = SettingsValues.DefaultRaster
            Me._Data.RoomAirTemperatureForChange = SettingsValues.DefaultRoomAirTemperatureForChange
            Me._Data.Roomabsorbation = SettingsValues.DefaultRoomabsorbation
            Me._Data.SortColumn = SettingsValues.DefaultSortColumn
            Me._Data.SortColumnOrder = SettingsValues.DefaultSortColumnOrder
            Me._Data.SoundPowerLevelTargetValueForChange = SettingsValues.DefaultSoundPowerLevelTargetValueForChange
            Me._Data.SupplyAirTemperatureForChange = SettingsValues.DefaultSupplyAirTemperatureForChange
            Me._Data.SymmetricalArrangement = SettingsValues.DefaultSymmetricalArrangement
            Me._Data.TypeOfSpace = SettingsValues.DefaultTypeOfSpace
            Me._Data.WidthForChange = SettingsValues.DefaultWidthForChange
            Me._Data.WizardMethode = SettingsValues.DefaultWizardMethode

        End If

    End Sub

End Class
