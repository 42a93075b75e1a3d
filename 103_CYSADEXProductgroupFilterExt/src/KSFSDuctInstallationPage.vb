' Builds a duct installation page that hands its own input and result controls to the base page,
' and overrides the result-area factory so the result control sits inside a group box with a
' translated "Results" caption.
Imports DevExpress.XtraEditors
Imports CYSADEX.Core
Imports CommonServiceLocator
Imports System.Windows.Forms

Public Class KSFSDuctInstallationPage
    Inherits DuctInstallationPage
    Public Sub New()
        ' The KSFS input control is paired with the KSFSSP result control.
        MyBase.New(New KSFSDuctInstallationInputControl(), New KSFSDuctInstallationResultControl())
        Me.InitializeComponent()
    End Sub

    ' customization of the result control
    Protected Overrides Function CreateResultLeftControl() As Control
        ' The service is looked up again on each call.
        Dim translatingService As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()
        Dim result = New GroupControl()
        result.Location = New System.Drawing.Point(3, 3)
        result.Text = translatingService.Translate("Results")
        ' Adding the control makes the group box its parent, so it shows only inside this frame.
        result.Controls.Add(Me.resultControl)
        ' With fill docking, the result control takes up the group's whole client area and resizes
        ' with it.
        resultControl.Dock = DockStyle.Fill
        Return result
    End Function

End Class
