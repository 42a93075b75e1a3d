' Callback signature returning a Boolean and handing back a message and DevExpress error type by
' reference.
Namespace Controls
Public Delegate Function CustomErrorValidator(ByRef message As String, ByRef type As DevExpress.XtraEditors.DXErrorProvider.ErrorType) As Boolean
End Namespace
