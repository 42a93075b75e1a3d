' A label whose own Visible property blanks its text instead of hiding it, keeping the last
' assigned text to restore when shown again.
Namespace Controls
<System.ComponentModel.ToolboxItem(False)> _
Public Class InputFieldLabel
   Inherits Label

    Private _Text As String

    Private _visible As Boolean = True

    Public Overloads Property Text As String
        Get
            Return MyBase.Text
        End Get
        Set(value As String)
            If _visible Then
                MyBase.Text = value
            End If
            _Text = value
        End Set
    End Property

    ''' <summary>
    ''' Overloads hides Label.Visible only for references typed as InputFieldLabel; through a Label
    ''' reference the base property still applies.
    ''' </summary>
    Public Overloads Property Visible As Boolean
        Get
            Return _visible
        End Get
        Set(value As Boolean)
            _visible = value
            If value Then
                MyBase.Text = _Text
            Else
                MyBase.Text = ""
            End If
        End Set
    End Property

End Class
End Namespace
