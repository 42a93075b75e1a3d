' Edits a free text order code option with a DevExpress text box. Initialize loads the option's
' current string and sets whether the box is enabled. After that, every text change copies the
' edit value into Value and raises ValueChanged.
Imports DevExpress.XtraEditors
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.IOC
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Settings

Class FreeTextControl
    Inherits TextEdit
    Implements IOptionEditor

    Public Event ValueChanged As EventHandler Implements IOptionEditor.ValueChanged
    Friend Property OCOption As IOrderCodeOption Implements IOptionEditor.OCOption

    Public Property Value As String

    Property AllowNull As Boolean = False
    Public Sub Initialize() Implements IOptionEditor.Initialize
        Dim oc = CType(OCOption, OrderCodeOption)
        Value = oc.CurrentSignature.GetValue(Of String)
        oc = Nothing

        Text = Value.ToString
        ' As in the number editor, the box is enabled only if the UI is not locked and both access
        ' states are 0.
        If OCOption.LockUi Then
            Me.Enabled = False
        Else
            Me.Enabled = OCOption.AccessState = 0 AndAlso OCOption.Parent.AccessState = 0
        End If
    End Sub

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        Try
            ' When EditValue is Nothing, ToString throws and the catch skips both the update and
            ' the event.
            Value = Me.EditValue.ToString
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides Sub OnParentChanged(e As EventArgs)
        MyBase.OnParentChanged(e)
    End Sub

End Class
