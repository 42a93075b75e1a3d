''' <summary>
''' An entry of a look-up list: the text shown (Description) and the value it stands for.
''' </summary>
Public Class ComboBoxItem(Of T)

    Public Sub New(ByVal description As String, ByVal value As T)
        Me.Description = description
        Me.Value = value
    End Sub

    Public Property Description As String

    Public Property Value As T

    Public Overrides Function ToString() As String
        Return Description
    End Function

End Class
