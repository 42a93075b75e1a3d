''' <summary>
''' Wait form that copies each caption and description set through the base WaitForm onto its
''' progress panel, which sizes its height to the text, while commands are simply handed on to the
''' base class.
''' </summary>
Friend Class ConverterWaitForm

    Inherits DevExpress.XtraWaitForm.WaitForm

    Public Sub New()

        InitializeComponent()
        Me.progressPanel.AutoHeight = True

    End Sub

    Public Overrides Sub SetCaption(caption As String)

        MyBase.SetCaption(caption)
        Me.progressPanel.Caption = caption

    End Sub

    Public Overrides Sub SetDescription(description As String)

        MyBase.SetDescription(description)
        Me.progressPanel.Description = description

    End Sub

    Public Overrides Sub ProcessCommand(cmd As [Enum], arg As Object)
        MyBase.ProcessCommand(cmd, arg)
    End Sub

    Public Enum WaitFormCommand

        SomeCommandId

    End Enum

End Class
