' A dialog that edits the title and remarks of the item assigned to Position. On load it
' translates its captions and copies the item's values into the text boxes. OK writes them back
' and returns OK, while Cancel leaves the item as it was.
Imports CommonServiceLocator
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports DevExpress.XtraEditors

Public Class PositionPropertiesForm
    Public Property Position As AbstractItem

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub PositionPropertiesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        InitForm()
    End Sub

    Private Sub InitForm()
        Dim translator As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        lblTitle.Text = translator.Translate("Name") & ":"
        grcComment.Text = translator.Translate("Comment")
        Text = translator.Translate("Properties")

        ' Position must be set before the form loads, because reading from Nothing here throws.
        txtTitle.Text = Position.Title
        txtComment.Text = Position.Remarks
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' The item changes only here, so closing by any other path keeps its original values.
        Position.Title = txtTitle.Text
        Position.Remarks = txtComment.Text
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub btnCnl_Click(sender As Object, e As EventArgs) Handles btnCnl.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub
End Class
