' A labelled control with two radio choices whose selection is read and written as 0 or 1. When
' the user checks a choice, it raises Validated. The Value setter uses the _Initializing flag to
' keep its own changes from raising that event.
Imports System.ComponentModel

Public Class RadioGroup

    Private _Initializing As Boolean

    <Browsable(True)>
    <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Always)>
    Public Overrides Property Text As String
        Get
            Return Label1.Text
        End Get
        Set(ByVal Value As String)
            Label1.Text = Value
        End Set
    End Property

    Public Property Choice1 As String
        Get
            Return RadioButton1.Text
        End Get
        Set(ByVal Value As String)
            RadioButton1.Text = Value
        End Set
    End Property

    Public Property Choice2 As String
        Get
            Return RadioButton2.Text
        End Get
        Set(ByVal Value As String)
            RadioButton2.Text = Value
        End Set
    End Property

    Public Property Value As Integer
        Get
            ' In Visual Basic, CInt(True) is -1, so Abs turns a checked second choice into 1 and
            ' an unchecked one into 0.
            Return Math.Abs(CInt(RadioButton2.Checked))
        End Get
        Set(ByVal Value As Integer)

            ' While the flag is set, the CheckedChanged events caused below do not raise
            ' Validated. Any value other than 0 or 1 leaves both choices unchecked.
            _Initializing = True

            RadioButton1.Checked = (Value = 0)
            RadioButton2.Checked = (Value = 1)

            _Initializing = False

        End Set
    End Property

    ''' <summary>
    ''' Handles both choices and reports only the one that becomes checked, so each selection is reported once.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged

        If Not _Initializing AndAlso DirectCast(sender, RadioButton).Checked Then
            OnValidated(e)
        End If
    End Sub

End Class
