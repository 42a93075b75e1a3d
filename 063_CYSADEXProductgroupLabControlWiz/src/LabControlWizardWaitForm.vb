''' <summary>
''' Provides a DevExpress wait form whose caption and description overrides first call the base form
''' and then copy the text into the embedded progress panel. Its ProcessCommand override only
''' delegates to the base.
''' </summary>
Friend Class LabControlWizardWaitForm
    Inherits DevExpress.XtraWaitForm.WaitForm
    Public Sub New()
        InitializeComponent()
        progressPanel.AutoHeight = True
    End Sub

    Public Enum WaitFormCommand
        SomeCommandId
    End Enum

    Public Overrides Sub SetCaption(ByVal caption As String)
        MyBase.SetCaption(caption)
        progressPanel.Caption = caption
    End Sub
    Public Overrides Sub SetDescription(ByVal description As String)
        MyBase.SetDescription(description)
        progressPanel.Description = description
    End Sub
    Public Overrides Sub ProcessCommand(ByVal cmd As [Enum], ByVal arg As Object)
        MyBase.ProcessCommand(cmd, arg)

    End Sub
End Class
