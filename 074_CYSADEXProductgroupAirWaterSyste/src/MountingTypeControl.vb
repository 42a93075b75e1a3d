' Wraps a radio group as a MountingType value and re-announces every edit of the selection through
' MountingTypeChanged. The radio group holds the enum as its Integer value, so the property
' converts in both directions, and SetLanguage replaces the group caption and option labels with
' translations looked up through the service locator.
Imports CommonServiceLocator
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions

Public Class MountingTypeControl
    Inherits XtraUserControl

    Public Event MountingTypeChanged As EventHandler

    Public Property MountingType As MountingType
        Get
            Return CType(mountingTypeRadioGroup.EditValue, Integer)
        End Get
        Set(value As MountingType)
            mountingTypeRadioGroup.EditValue = CInt(value)
        End Set
    End Property

    Private Sub OnLoadControl(sender As Object, e As EventArgs) Handles MyBase.Load
        If EnvironmentHelper.InDevelopmentEnvironment Then
        End If
    End Sub

    Private Sub OnMountingTypeChanged(sender As Object, e As EventArgs) Handles mountingTypeRadioGroup.EditValueChanged, mountingTypeRadioGroup.EditValueChanged
        MountingType = CType(mountingTypeRadioGroup.EditValue, Integer)

        RaiseEvent MountingTypeChanged(Me, New EventArgs())
    End Sub

    Friend Sub SetLanguage()
        Dim translatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)()

        groupControl.Text = translatingService.Translate("Installation")

        ' Labels are set by position, so the group needs at least two items, the first
        ' flush-mounted and the second freely suspended.
        With mountingTypeRadioGroup.Properties.Items
            .Item(0).Description = translatingService.Translate("flush-mounted")
            .Item(1).Description = translatingService.Translate("freely suspended")
        End With
    End Sub

End Class
