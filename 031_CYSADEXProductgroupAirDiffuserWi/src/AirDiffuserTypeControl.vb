' Wraps a radio group offering three diffuser kinds, exposing the chosen one as DiffuserType and
' turning every edit-value change into an AirDiffuserTypeChanged event. Captions are translated on
' load, except in the development environment.
Imports System.ComponentModel

''' <summary>UserControl for setting air diffuser type.</summary>
<ToolboxItem(False)>
Public Class AirDiffuserTypeControl
    ''' <summary>Event triggered when air diffuser type is changed.</summary>
    Public Event AirDiffuserTypeChanged As EventHandler

    ''' <summary>Gets or sets selected air diffuser type.</summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property DiffuserType As CYSADEX.Productgroup.AirDiffuser.Wizards.Data.DiffuserType
        Get
            Return airdiffuserTypeRadioGroup.EditValue
        End Get
        Set(value As CYSADEX.Productgroup.AirDiffuser.Wizards.Data.DiffuserType)
            ' Compares as integers and skips the assignment when the value already matches, so
            ' setting the current type leaves the radio group untouched.
            If CInt(airdiffuserTypeRadioGroup.EditValue) <> value Then
                airdiffuserTypeRadioGroup.EditValue = CInt(value)
            End If
        End Set
    End Property

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    Private Sub Me_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UpdateLanguage()
    End Sub

    Private Sub airdiffuserTypeRadioGroup_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles airdiffuserTypeRadioGroup.EditValueChanged
        ' Fires for changes made by the user and by the DiffuserType setter alike; listeners read
        ' the new type from DiffuserType.
        RaiseEvent AirDiffuserTypeChanged(Me, New EventArgs)
    End Sub

    ''' <summary>Localizes control contents.</summary>
    Friend Sub UpdateLanguage()
        ' In the development environment translation is skipped, so the designer's captions
        ' remain.
        If CYSADEX.Core.Extensions.EnvironmentHelper.InDevelopmentEnvironment = False Then
            Dim l_translatingService As CYSADEX.Core.ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService)()
            groupControl.Text = l_translatingService.Translate("Air diffuser type")

            With airdiffuserTypeRadioGroup.Properties.Items
                ' Items are addressed by position, so the radio group needs at least three items
                ' in this order.
                .Item(0).Description = l_translatingService.Translate("Swirl diffusers")
                .Item(1).Description = l_translatingService.Translate("Ceiling diffusers")
                .Item(2).Description = l_translatingService.Translate("Slot diffusers")
            End With
        End If
    End Sub

End Class
