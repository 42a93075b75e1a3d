' Duct installation data that matches photos by the bare series only. It writes a size option as a
' heading row followed by a title and value row.
Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.Media
Imports CYSADEX.Core.Model.Positions

<DataContract()>
Public Class SIFDuctInstallationData
    Inherits DuctInstallationData

#Region "Ctor"

    Public Sub New(ByVal orderCode As ICode, ByVal plugInName As String)
        MyBase.New(orderCode, plugInName)
    End Sub

#End Region

#Region "Public methods"

    ''' <summary>
    ''' Reads no order code parts and ignores the media type, so only a key equal to the series
    ''' matches.
    ''' </summary>
    Public Overrides Function IsPhotoKeyValid(ByVal photoKey As String, ByVal phototype As MediaType) As Boolean
        Dim result As Boolean
        If (photoKey = Me.OrderCode.Serie) Then
            result = True
        Else
            result = False
        End If
        Return result
    End Function

    ''' <summary>
    ''' Adds two rows of four columns. The first holds the translated part title with empty text and
    ''' 0. The second holds the given title and the value unchanged.
    ''' </summary>
    Protected Overrides Sub SplitSizeOption(ByVal service As ITranslatingService, ByVal optionsTable As DataTable, ByVal part As IOrderCodePart, ByVal title As String, ByVal value As String)
        optionsTable.Rows.Add(service.Translate(part.Title), String.Empty, String.Empty, 0)
        optionsTable.Rows.Add(title, value, String.Empty, 0)
    End Sub

#End Region

End Class
