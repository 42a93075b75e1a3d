' Builds the KSFSSP duct installation page by giving the base page the KSFSSP input and result
' controls. The left result area becomes a group box with the translated title "Results".
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Partial Public Class KSFSSPDuctInstallationPage
    Inherits CYSADEX.Productgroup.FilterExt.DuctInstallationPage

    Public Sub New()
        MyBase.New(New KSFSSPDuctInstallationInputControl(), New KSFSSPDuctInstallationResultControl())
        Me.InitializeComponent()
    End Sub

    Protected Overrides Function CreateResultLeftControl() As Control
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        Dim grpResults As New GroupControl()
        grpResults.Location = New Point(3, 3)
        grpResults.Text = translatingService.Translate("Results")
        grpResults.Controls.Add(resultControl)
        ' Docking to Fill makes the result control take up the whole group box.
        resultControl.Dock = DockStyle.Fill 

        Return grpResults
    End Function
End Class
