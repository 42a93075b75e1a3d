' Declares series lookups for order codes. The Try methods report success as a Boolean and return
' the found series through Out parameters.
Imports System.Runtime.InteropServices

Public Interface IConverterHelper

    Function TryGetSerieNameBySerie(orderCode As String, <Out()> ByRef targetSerie As String) As Boolean

    Function TryGetOrigSerieBySerie(sourceOrdercode As String, <Out()> ByRef origSerie As String) As Boolean

    Function GetSerieName(orderCode As CYSADEX.Core.Model.IOC.IOrderCode) As String

    Function GetSerieDueToMarketArea(origSerie As String) As String

End Interface
