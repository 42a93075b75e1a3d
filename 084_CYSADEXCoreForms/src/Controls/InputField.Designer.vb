Imports CYSADEX.Core
Imports CYSADEX.Core.Extensions
Imports CYSADEX.Core.Extensions.Win

Namespace Controls
Partial Class InputField
    Inherits System.Windows.Forms.UserControl

    Protected Overrides Sub Dispose(disposing As Boolean)
        If Not IsNothing(cmb) Then RemoveHandler cmb.Validating, AddressOf _InputField_Validating
        If Not IsNothing(cmb) Then RemoveHandler cmb.Validated, AddressOf _InputField_Validated

        If Not IsNothing(cmb) Then RemoveHandler cmb.SelectedIndexChanged, AddressOf InputField_SelectedIndexChanged
        If Not IsNothing(txt) Then RemoveHandler txt.NumbersOnlyTextBox_Validating, AddressOf _InputField_Validating
        If Not IsNothing(txt) Then RemoveHandler txt.NumbersOnlyTextBox_Validated, AddressOf _InputField_Validated
        If Not IsNothing(rbt) Then RemoveHandler rbt.Click, AddressOf InputField_Click
        If Not IsNothing(lblTitel) Then RemoveHandler lblTitel.Click, AddressOf InputField_Click
        If Not IsNothing(chk) Then RemoveHandler chk.Click, AddressOf InputField_Click
        RemoveHandler Me.Enter, AddressOf Me_Enter
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents lblDimension As System.Windows.Forms.Label
    Friend WithEvents lblRange As InputFieldLabel
    Friend WithEvents lblTitel As txLabel
    Friend WithEvents txtPnl As System.Windows.Forms.Panel
End Class
End Namespace
