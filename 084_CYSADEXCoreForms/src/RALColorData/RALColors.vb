' Builds a read-only collection of RAL colors from the repository once, at construction, and
' offers GetPart to list the distinct digits found at a position after a given prefix.
Imports System.Collections.ObjectModel
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CommonServiceLocator

Namespace RALColorData
Friend NotInheritable Class RALColors
    Inherits ReadOnlyCollection(Of RALColor)

    Friend Sub New()
        MyBase.New(GetList)
    End Sub

    Private Shared Function GetList() As List(Of RALColor)
        Dim l As New List(Of RALColor)
        Dim repository As IRALRepository = ServiceLocator.Current.GetInstance(Of IRALRepository)()
        For Each c As CYSADEX.Data.Models.RALLegacy In repository.GetAll
            ' The RAL 0000 record is skipped; each number keeps only the text after the space, so
            ' "RAL 1015" becomes "1015".
            If c.Number = "RAL 0000" Then Continue For
            l.Add(New RALColor(c.Number.ToString.Split(CType(" ", Char))(1), Color.FromArgb(c.sRGB_R, c.sRGB_G, c.sRGB_B), Color.FromArgb(c.Triniton_R, c.Triniton_G, c.Triniton_B), CInt(c.GlossLevel)))
        Next
        Return l
    End Function

    ''' <summary>
    ''' With no range it returns the distinct first two digits; with a range it returns the distinct
    ''' single digit right after it. For numbers 1015, 1016 and 2004 that gives "10" and "20" with
    ''' no range and "1" for range "10". discardItems holds full numbers to leave out, but the same
    ''' digits still enter through any other matching number.
    ''' </summary>
    Friend Function GetPart(Optional ByVal range As String = "", Optional ByVal discardItems As List(Of String) = Nothing) As List(Of String)
        Dim chars As Integer = 1
        If String.IsNullOrEmpty(range) Then chars = 2

        Dim l As New List(Of String)
        For Each c As RALColor In Me.Where(Function(i) i.Number.StartsWith(range))
            If Not l.Contains(c.Number.Substring(range.Length, chars)) Then
                If Not discardItems Is Nothing Then
                    If Not discardItems.Contains(c.Number) Then
                        l.Add(c.Number.Substring(range.Length, chars))
                    End If
                Else
                    l.Add(c.Number.Substring(range.Length, chars))
                End If
            End If
        Next
        Return l
    End Function

End Class
End Namespace
