''' <summary>
''' Plain result holder. The MinMaxValue properties start as new instances; the others start at
''' Nothing, 0 or False.
''' </summary>
Public Class HEPAFilterResultData
    ''' <summary>
    ''' The collection is read-only, so entries cannot be added or removed through this property;
    ''' assigning a new collection replaces the whole set.
    ''' </summary>
    Public Property AcousticResults As Collections.ObjectModel.ReadOnlyCollection(Of AirDiffusersCalculationFacade.AcousticResultSet)

    Public Property DistanceA As New CYSADEX.Core.MinMaxValue

    Public Property DistanceB As New CYSADEX.Core.MinMaxValue

    Public Property DistanceH1 As New CYSADEX.Core.MinMaxValue

    Public Property DistanceX As New CYSADEX.Core.MinMaxValue

    ''' <summary>
    ''' Unlike FilterHeight and FilterWidth, the depth is stored as text rather than as a number.
    ''' </summary>
    Public Property FilterDepth As String

    Public Property FilterHeight As Integer

    Public Property FilterWidth As Integer

    ''' <summary>
    ''' The brackets only escape the type name; this is the ordinary Boolean type.
    ''' </summary>
    Public Property SingleRowArrangement As [Boolean]

    Public Property TemperatureDifferencetH1 As Double

    Public Property TemperatureDifferencetL As Double

    Public Property TemperatureDifferenceSupplyAir As New CYSADEX.Core.MinMaxValue

    ''' <summary>
    ''' Each MinMaxValue property has a setter, so a caller can replace its starting instance as
    ''' well as change its contents.
    ''' </summary>
    Public Property Volumeflow As New CYSADEX.Core.MinMaxValue

    Public Property VelocityAtH1 As Double

    Public Property VelocityAtL As Double
End Class
