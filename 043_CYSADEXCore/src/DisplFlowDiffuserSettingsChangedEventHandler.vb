' Defines the delegate and event arguments that pass an air density and a residential height from
' a settings-change sender to its handlers; both values are set once in the constructor and are
' only read afterwards.
#Region " Enumerations "

#End Region

#Region " Delegades "

Public Delegate Sub DisplFlowDiffuserSettingsChangedEventHandler(ByVal sender As Object, ByVal args As DisplFlowDiffuserSettingsChangedEventArgs)

#End Region

#Region " Classes "

' == DisplFlowDiffuserSettingsChangedEventArgs ============================
Public Class DisplFlowDiffuserSettingsChangedEventArgs

    Inherits EventArgs

    Private ReadOnly _AirDensity As Double
    Private ReadOnly _ResidentialHeight As MinMaxValue

    ''' <summary>
    ''' No check is made: any Double, NaN or negative included, and a Nothing range are stored as
    ''' passed.
    ''' </summary>
    Public Sub New(ByVal airdensity As Double, ByVal residentialheight As MinMaxValue)

        _AirDensity = airdensity
        _ResidentialHeight = residentialheight
    End Sub

    Public ReadOnly Property AirDensity As Double
        Get
            Return _AirDensity
        End Get
    End Property

    Public ReadOnly Property ResidentialHeight As MinMaxValue
        Get
            Return _ResidentialHeight
        End Get
    End Property

End Class


#End Region
