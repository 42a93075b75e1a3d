Imports System.Runtime.CompilerServices

''' <summary>
''' Checks the VDI records, their lists and the variable tables read as <c>record.IsNothing</c>.
''' </summary>
Public Module VDI100_ExtensionMethods

    <Extension()>
    Public Function IsNothing(record As VDI000) As Boolean
        Return record Is Nothing
    End Function

    <Extension()>
    Public Function IsNothing(records As IEnumerable(Of VDI000)) As Boolean
        Return records Is Nothing
    End Function

    <Extension()>
    Public Function IsNothing(values As IDictionary) As Boolean
        Return values Is Nothing
    End Function

End Module
