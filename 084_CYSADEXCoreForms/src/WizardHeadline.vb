' A headline user control that maps WizardName to its label text and HeaderLabel to its group
' caption. It re-raises the embedded action buttons' ActionSelected event, so hosts subscribe here
' rather than to the inner control.
Imports DevExpress.XtraEditors

Public Class WizardHeadline

    Public Event ActionSelected As EventHandler(Of ActionButtons.ActionSelectedEventArgs)

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

    Public Property WizardName As String
        Get
            Return headlineLabel.Text
        End Get
        Set(ByVal value As String)
            headlineLabel.Text = value
        End Set
    End Property

    Public Property HeaderLabel As String
        Get
            Return headlineGroupControl.Text
        End Get
        Set(ByVal value As String)
            headlineGroupControl.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The sender stays the inner buttons control, not this headline.
    ''' </summary>
    Private Sub frmActionButtons_ActionSelected(ByVal sender As Object, ByVal e As ActionButtons.ActionSelectedEventArgs) Handles frmActionButtons.ActionSelected
        RaiseEvent ActionSelected(sender, e)
    End Sub

End Class
