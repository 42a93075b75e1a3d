Imports CommonServiceLocator
Imports DevExpress.XtraGrid.Views.Base
Imports CYSADEX.Core
Imports CYSADEX.Core.Forms.SharedObjects.XtraGrid
Imports System.IO
Imports System.Reflection
Imports CYSADEX.Application.StaticClasses

Namespace Forms
Friend Class InfoScreen

    Private ReadOnly grdLibrariesView As New ReadOnlyGridView

    Private Sub InfoScreen_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        Me.Icon = My.Resources.FENTARIO_Icon

        With ServiceLocator.Current.GetInstance(Of ITranslatingService)
            Me.Text = .Translate("About this program...")
            Me.lblRAL.Text = .Translate(
                "The illustration of RAL colours is approved by the RAL Deutsches Institut für Gütesicherung und Kennzeichnung e.V. (RAL German Institute for Quality Assurance and Certification e.V.), 53757 Sankt Augustin, Germany.")
        End With

        With New AssemblyDescription(New FileInfo(Assembly.GetExecutingAssembly().Location))
            Me.lblProduct.Text = .Product
            Me.lblVersion.Text = $"Version {ServiceLocator.Current.GetInstance(Of IEnvironmentService)().DisplayVersionWithBuildDate}"
            Me.lblCopyright.Text = .Copyright

            ' Copied to a local so the filter lambda below can compare each listed description's
            ' company against it, keeping only same-company libraries.
            Dim myCompany = .Company

            ' The grid view is attached before the data source is set, so the columns built from
            ' the list belong to it and the "Version" column can be sized below.
            Me.grdLibraries.MainView = Me.grdLibrariesView
            Me.grdLibraries.DataSource =
                AssemblyDescriptions.GetList().Where(
                    Function(i) i.Company = myCompany).OrderBy(
                    Function(i) i.Library).ToList()

            Me.grdLibrariesView.OptionsView.ShowColumnHeaders = False
            Me.grdLibrariesView.Columns("Version").Width = 24
        End With

    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
End Class
End Namespace
