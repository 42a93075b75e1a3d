' Describes the binding data for the VariControl component panel: an air-quality choice, a
' controller choice and six numbered option slots, each a list with a settable current item. Every
' slot also has its own title and visibility flag, so the view can hide unused slots and label the
' rest.
Imports System.ComponentModel

Friend Interface IVariControlControlComponentBindingData
    Inherits INotifyPropertyChanged
    Inherits ICommonBindingData

    'AirQuality
    ReadOnly Property AirQualities As List(Of VariControlAirQuality)
    Property CurrentAirQuality As VariControlAirQuality

    ReadOnly Property Options1 As List(Of VariControlOption)
    Property CurrentOption1 As VariControlOption
    ReadOnly Property Options2 As List(Of VariControlOption)
    Property CurrentOption2 As VariControlOption
    ReadOnly Property Options3 As List(Of VariControlOption)
    Property CurrentOption3 As VariControlOption
    ReadOnly Property Options4 As List(Of VariControlOption)
    Property CurrentOption4 As VariControlOption
    ReadOnly Property Options5 As List(Of VariControlOption)
    Property CurrentOption5 As VariControlOption
    ReadOnly Property Options6 As List(Of VariControlOption)
    Property CurrentOption6 As VariControlOption

    ReadOnly Property Controllers As List(Of VariControlController)
    Property CurrentController As VariControlController

    ''' <summary>
    ''' Titles and visibility flags run 1 to 6 in step with Options1 to Options6.
    ''' </summary>
    ReadOnly Property Option1Title As String
    ReadOnly Property Option2Title As String
    ReadOnly Property Option3Title As String
    ReadOnly Property Option4Title As String
    ReadOnly Property Option5Title As String
    ReadOnly Property Option6Title As String
    ReadOnly Property Option1Visible As Boolean
    ReadOnly Property Option2Visible As Boolean
    ReadOnly Property Option3Visible As Boolean
    ReadOnly Property Option4Visible As Boolean
    ReadOnly Property Option5Visible As Boolean
    ReadOnly Property Option6Visible As Boolean
End Interface
