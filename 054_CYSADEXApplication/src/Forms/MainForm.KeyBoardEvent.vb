' Declares, inside the partial MainForm, a delegate type for handlers that take a KeyEventArgs.
Namespace Forms
    Partial Public Class MainForm
        Inherits DevExpress.XtraEditors.XtraForm

        Public Delegate Sub KeyBoardEventEventHandler(e As KeyEventArgs)

    End Class
End Namespace
