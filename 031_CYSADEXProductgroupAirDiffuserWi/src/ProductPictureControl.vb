' Sets the group caption to its translation when the control loads. In the development environment
' no translation is attempted and the caption is left as set.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions

<System.ComponentModel.ToolboxItem(False)>
Public Class ProductPictureControl

    Private Sub Me_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UpdateLanguage()
    End Sub

    Friend Sub UpdateLanguage()
        If EnvironmentHelper.InDevelopmentEnvironment = False Then
            ' The translating service is resolved from the service locator on each call rather
            ' than being kept in a field.
            With ServiceLocator.Current.GetInstance(Of ITranslatingService)()
                Me.groupControl.Text = .Translate("Product picture")
            End With
        End If
    End Sub

End Class
