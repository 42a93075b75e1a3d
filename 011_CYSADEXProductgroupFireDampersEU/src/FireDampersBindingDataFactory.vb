' Chooses and builds the binding object for a damper data instance by comparing its exact runtime
' type, so subclasses of the listed types are not matched. FkEuData and FkEuAirTransferData share
' FkEuBindingData, and any other type raises NotSupportedException naming that type.
Imports CYSADEX.Productgroup.FireDampersEU.Data

Public Class FireDampersBindingDataFactory

    ''' <summary>
    ''' The private constructor limits the class to its shared factory method.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Shared Function CreateBindingDataByData(data As Data.DampersEUData) As FireDampersEUBindingData
        Dim bindingData As FireDampersEUBindingData

        Dim dataType As Type = data.GetType
        If dataType = GetType(Data.EkEuData) Then
            bindingData = New EkEuBindingData(data)
        ElseIf dataType = GetType(Data.FkEuData) Then
            bindingData = New FkEuBindingData(data)
        ElseIf dataType = GetType(Data.FkrEuData) Then
            bindingData = New FkrEuBindingData(data)
        ElseIf dataType = GetType(Data.FksEuData) Then
            bindingData = New FksEuBindingData(data)
        ElseIf dataType = GetType(Data.FkrsEuData) Then
            bindingData = New FkrsEuBindingData(data)
        ElseIf dataType = GetType(Data.FkEuAirTransferData) Then
            bindingData = New FkEuBindingData(data)
        Else
            Throw New NotSupportedException(String.Format("Type {0} is not supported!", data.GetType.Name))
        End If

        Return bindingData
    End Function

End Class
