' Builds the page that pairs a DCA input control with a DCA result control through the base
' constructor. It places the result control inside a translated "Results" group for the left
' result area.
Imports System.ComponentModel
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports CYSADEX.Core

<ToolboxItem(False)>
Public Class DCADuctInstallationPage

    Public Sub New()
        MyBase.New(New DCADuctInstallationInputControl(), New DCADuctInstallationResultControl())

        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The result control is docked to fill the group, so it resizes with the group, which sits at
    ''' (3, 3).
    ''' </summary>
    Protected Overrides Function CreateResultLeftControl() As Control
        Dim translationService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim resultLeftControl = New GroupControl()
        resultLeftControl.Location = New System.Drawing.Point(3, 3)

        resultLeftControl.Text = translationService.Translate("Results")

        resultLeftControl.Controls.Add(resultControl)
        resultControl.Dock = System.Windows.Forms.DockStyle.Fill

        Return resultLeftControl
    End Function

End Class
