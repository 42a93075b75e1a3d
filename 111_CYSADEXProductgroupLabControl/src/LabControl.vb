Imports CYSADEX.Productgroup.LabControl.Common
Imports CYSADEX.Productgroup.LabControl.ControlLayout
Imports CYSADEX.Productgroup.LabControl.Data
Imports CysadexProcessbackground = CYSADEX.Abstract

''' <summary>
''' Workdata Implementation for LabControl Productgroup
''' </summary>
<Serializable()>
Public Class LabControl
    Inherits LabControlWorkBase


    Public Overrides Function CreateCustomSettings() As CysadexProcessbackground.CustomSettings
        Return New LabControlSettings
    End Function

    ''' <summary>
    '''  Von WorkBase geerbte Methode. Enthält die Prüfungen, ob Produkte auch als "Zeilenitem" abgelegt werden dürfen.
    ''' </summary>
    Protected Overrides Function CheckAddProductLine(ByVal product As CysadexProcessbackground.Base.CysadexProcessbackgroundDataBase) As Boolean
        ' Always False, so no product from this group is ever stored as a line item.
        Return False
    End Function

    ''' <summary>
    ''' Method for initializing the SilencerSelection.
    ''' </summary>
    ''' <returns>An instance of <see cref="Silencers.LabControlSilencerSelection"/></returns>
    Public Overrides Function NewSilencerSelection() As CysadexProcessbackground.Silencer.SilencerSelection
        ' Each call returns a new selection instance, so nothing is shared between callers.
        Return New Silencers.LabControlSilencerSelection()
    End Function

End Class
