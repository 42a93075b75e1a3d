Imports DevExpress.XtraEditors

Namespace Controls

    Partial Class MessageBoxWithCheckbox

        Public chkShownState As New CheckBox
        Friend WithEvents pbtCancel As New DevExpress.XtraEditors.SimpleButton
        Friend WithEvents pbtOK As New DevExpress.XtraEditors.SimpleButton

    End Class

End Namespace
