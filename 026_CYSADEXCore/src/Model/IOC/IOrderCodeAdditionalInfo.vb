' A read-only title, value and unit triple for additional order-code information.
Namespace Model.IOC
Public Interface IOrderCodeAdditionalInfo

    ReadOnly Property Title As String

    ReadOnly Property Value As String

    ReadOnly Property Unit As String

End Interface
End Namespace
