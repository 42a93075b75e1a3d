' Holds per-aggregate efficiency entries keyed by each entry's AggregateName, plus the V1 to V4
' range texts, the axis label and unit, and a Current value for display.
Imports System.Collections.ObjectModel
Public Class EfficencyData
    Inherits KeyedCollection(Of String, AggregateEfficency)

    Public Property Current As Double

    ''' <summary>
    ''' The key is read from the item, so entries keep the AggregateName they were created with.
    ''' KeyedCollection rejects a second entry with an existing name by throwing ArgumentException.
    ''' </summary>
    Protected Overrides Function GetKeyForItem(item As AggregateEfficency) As String
        Return item.AggregateName
    End Function

    ''' <summary>
    ''' Builds the entry from the name and the min and max1 to max4 values, then stores it under
    ''' that name.
    ''' </summary>
    Public Overloads Sub Add(aggregateName As String, min As Double, max1 As Double, max2 As Double, max3 As Double, max4 As Double)
        MyBase.Add(New AggregateEfficency(aggregateName, min, max1, max2, max3, max4))
    End Sub

    Public Property V1Text As String = "V1 (< 1,6 m/s)"
    Public Property V2Text As String = "V2 (1,6 - 1,8 m/s)"
    Public Property V3Text As String = "V3 (1,8 - 2,0 m/s)"
    Public Property V4Text As String = "V4 (2,0 - 2,2 m/s)"
    Public Property AxisLabel As String
    Public Property AxisUnit As String
End Class
