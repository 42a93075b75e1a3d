' Duct installation data whose photo key rule accepts the series alone, or the series plus "-"
' plus part 0, without the part 1 segment that the base class appends.
Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions

<DataContract()>
Public Class KSFDuctInstallationData
    Inherits DuctInstallationData

#Region "Ctor"

    Public Sub New(ByVal orderCode As ICode, ByVal plugInName As String)
        MyBase.New(orderCode, plugInName)
    End Sub

#End Region

#Region "Public methods"

    ''' <summary>
    ''' Never reads part 1, so it does not need the three-segment size option the base requires; the
    ''' media type is ignored.
    ''' </summary>
    Public Overrides Function IsPhotoKeyValid(ByVal photoKey As String, ByVal phototype As MediaType) As Boolean
        Dim result As Boolean
        If photoKey = Me.OrderCode.Serie Then
            result = True
        ElseIf photoKey = Me.OrderCode.Serie + "-" + Me.OrderCode.GetPart(0).GetOption(0).CurrentPresentation Then
            result = True
        Else
            result = False
        End If
        Return result
    End Function

#End Region

End Class
