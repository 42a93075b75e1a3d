' Contract for a calculator that exposes a selectable series, lists the series it offers, and
' raises property-change notifications.
Imports System
Imports System.ComponentModel
Imports System.Collections.Generic

Namespace Calculators
    Public Interface ICalculator
        Inherits INotifyPropertyChanged
        Property Serie() As String
        Function GetAvailableSeries() As Generic.ICollection(Of String)
    End Interface
End Namespace
