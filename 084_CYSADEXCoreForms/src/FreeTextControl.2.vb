' Text editor for a free-text order-code option. Initialize copies the option's current string
' signature into Value and Text and sets the enabled state. Each later text change copies
' EditValue into Value and raises ValueChanged.
Imports DevExpress.XtraEditors.Repository
Imports CYSADEX.Core.Model
Imports CYSADEX.Core.Model.Enumeration
Imports CYSADEX.Core.Model.OC
Imports CYSADEX.Core.Model.IOC

''' <summary>
''' TextBox to edit Free text
''' </summary>
Class FreeTextControl
    Inherits DevExpress.XtraEditors.TextEdit

    Implements IOptionEditor


    Public Sub New()
        AllowNull = False

        ' This call is required by the designer.
        InitializeComponent()
    End Sub


#Region "IOptionEditor"

    Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Implements IOptionEditor.ValueChanged

    Friend Property OCOption As IOrderCodeOption Implements IOptionEditor.OCOption

    Property Value As String

    Property AllowNull As Boolean

    Public Sub Initialize() Implements IOptionEditor.Initialize
        'Die empfangene OCO 
        Dim OCO As OrderCodeOption = OCOption

        'init Value
        Me.Value = OCO.CurrentSignature.GetValue(Of String)
        OCO = Nothing
        ' If the signature gives Nothing, this line throws.
        Text = Me.Value.ToString

        ' Editing is possible only if the UI is unlocked and both the option and its parent option
        ' allow writing.
        If OCOption.LockUi Then Enabled = False Else Enabled = (OCOption.AccessState = AccessState.Write) AndAlso Me.OCOption.Parent.AccessState = AccessState.Write
    End Sub

    Protected Overrides Sub OnTextChanged(ByVal e As System.EventArgs)
        MyBase.OnTextChanged(e)

        Try
            ' This runs on every text change, including the one Initialize causes. Exceptions,
            ' such as a Nothing EditValue, are swallowed, so Value and the event are skipped.
            Me.Value = EditValue.ToString()
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
        Catch ex As Exception
        End Try

    End Sub

#End Region

    Protected Overrides Sub OnParentChanged(ByVal e As System.EventArgs)
        MyBase.OnParentChanged(e)
    End Sub

End Class
