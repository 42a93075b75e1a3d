' Shows a casting filter whose volume flow is given in the user's current unit system instead of
' the internal value.
Imports CommonServiceLocator
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data.Models.Interfaces
Imports Tools.Interchange

Public Class SIFFilterViewModel
    Inherits FilterViewModel
    Public Sub New(item As IFilter_Casting)
        MyBase.New(item)
    End Sub

    ''' <summary>
    ''' InternalVolumeflow is taken as m3/h and converted to the active unit system. CInt rounds
    ''' half to even, so 2.5 becomes 2.
    ''' </summary>
    Public Overrides ReadOnly Property Volumeflow As Integer
        Get
            Dim settingsService = ServiceLocator.Current.GetInstance(Of ISettingsService)()
            Return CInt(New clsUnits(settingsService.GetSettings(Of SettingsUnitsData)().SystemOfUnitsShortCut) _
                            .Value(InternalVolumeflow, clsUnits.eUnit.m3_h))
        End Get
    End Property
End Class
