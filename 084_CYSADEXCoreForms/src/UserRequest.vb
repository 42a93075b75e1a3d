''' <summary>
''' Modal three-button prompt: Show titles the form with a fixed name and the first two
''' dot-separated parts of Application.ProductVersion, centers it on the first open form, sets
''' captions and message, and returns the answer once the dialog closes. Each button's Tag holds the
''' RequestType it returns; the shared click handler copies it into selectedAnswer, which stays
''' Cancel if the dialog is closed another way. Passing Save (3, also YesNoCancel) yields Accept,
''' Reject or Cancel; passing DontSave Or Save (7) yields Save, DontSave or Cancel. Other values
''' leave captions and tags unset here. Captions are translated, and the right button answers
''' Escape.
''' </summary>
Public Class UserRequest
    Private selectedAnswer As RequestType = RequestType.Cancel
    <Flags>
    Public Enum RequestType
        Cancel = 0
        Accept = 1
        Reject = 2
        Save = Accept Or Reject
        DontSave = 4
        YesNoCancel = Save
        Yes = Accept
        No = Reject
    End Enum
    ''' <summary>
    ''' Displays a message to the user.
    ''' </summary>
    ''' <param name="message">Message displayed to the request</param>
    ''' <param name="answers">Answers presented to the user</param>
    Public Shared Function Show(ByVal message As String, ByVal answers As RequestType) As RequestType
        Using form = New UserRequest
            Dim versionInfo() As String = Nothing
            versionInfo = Application.ProductVersion.Split("."c)
            form.Text = "CYSADEX " & String.Format("{0}.{1}", versionInfo(0), versionInfo(1))
            form.StartPosition = FormStartPosition.CenterParent
            form.SetButtons(answers)
            form.SetMessageText(message)
            form.ShowDialog(Application.OpenForms(0))
            Return form.selectedAnswer
        End Using
    End Function
    Private Sub New()
        Me.InitializeComponent()
    End Sub
    Private Sub SetButtons(ByVal answers As RequestType)
        Dim translationService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Select Case answers
            Case RequestType.Save
                Me.btnLeft.Text = translationService.Translate("Apply") ' "Übernehmen" 
                Me.btnLeft.Tag = RequestType.Accept
                Me.btnMiddle.Text = translationService.Translate("Discard") '"Nicht übernehmen" 
                Me.btnMiddle.Tag = RequestType.Reject
                Me.btnRight.Text = translationService.Translate("Cancel") '"Abbrechen"
                Me.btnRight.Tag = RequestType.Cancel
                Me.CancelButton = btnRight
            Case RequestType.DontSave Or RequestType.Save
                Me.btnLeft.Text = translationService.Translate("Save") ' "Speichern" 
                Me.btnLeft.Tag = RequestType.Save
                Me.btnMiddle.Text = translationService.Translate("Do not save") '"Nicht speichern" 
                Me.btnMiddle.Tag = RequestType.DontSave
                Me.btnRight.Text = translationService.Translate("Cancel") '"Abbrechen"
                Me.btnRight.Tag = RequestType.Cancel
                Me.CancelButton = btnRight
        End Select
    End Sub
    Private Sub btn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnMiddle.Click, btnRight.Click, btnLeft.Click
        Me.selectedAnswer = CType(CType(sender, Control).Tag, RequestType)
        Me.Close()
    End Sub
    Private Sub SetMessageText(ByVal message As String)
        lblMessage.Text = message
    End Sub
End Class
