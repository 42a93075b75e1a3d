' Duct installation page for SIF. It passes its own input and result controls to the base page,
' and for the result area returns a group box titled Results with the result control docked to
' fill it.
Imports CommonServiceLocator
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.AirOutlet
Imports Tools.Interchange.clsUnits

<System.ComponentModel.ToolboxItem(False)>
Public Class SIFDuctInstallationPage
    Inherits DuctInstallationPage

    Public Sub New()
        MyBase.New(New SIFDuctInstallationInputControl(), New SIFDuctInstallationResultControl())

        InitializeComponent()
    End Sub

    Protected Overrides Function CreateResultLeftControl() As Control
        Dim translator = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim rightControl = New GroupControl
        rightControl.Location = New System.Drawing.Point(3, 3)
        rightControl.Text = translator.Translate("Results")

        rightControl.Controls.Add(ResultControl)
        ResultControl.Dock = DockStyle.Fill
        Return rightControl
    End Function
End Class
