' Builds the UCA duct installation page by passing UCA-specific input and result controls to the
' base page. It places the result control, docked to fill, inside a group box with a translated
' "Results" caption. On a result-data change it refreshes the product data and the media viewer.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.OC
Imports DevExpress.XtraEditors

Partial Public Class UCADuctInstallationPage
    Inherits CYSADEX.Productgroup.FilterExt.DuctInstallationPage

    Public Sub New()
        MyBase.New(New UCADuctInstallationInputControl(), New UCADuctInstallationResultControl())
        InitializeComponent()
    End Sub

    Protected Overrides Function CreateResultLeftControl() As Control
        Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim productGroup As GroupControl = New GroupControl()
        productGroup.Location = New Point(3, 3)
        productGroup.Text = ts.Translate("Results")
        productGroup.Controls.Add(resultControl)
        resultControl.Dock = DockStyle.Fill
        Return productGroup
    End Function

    Protected Overrides Sub OnDuctInstallationResultDataChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' The base handling runs first, so the product data and media viewer are refreshed from
        ' the already updated result.
        MyBase.OnDuctInstallationResultDataChanged(sender, e)
        UpdateProductData()
        UpdateMediaViewer()
    End Sub

End Class
