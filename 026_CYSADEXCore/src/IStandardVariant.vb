''' <summary>
''' Standard variant of an order code, with state, state message, and parent series and order code.
''' </summary>
Public Interface IStandardVariant
    ReadOnly Property OrdercodeText As String
    ReadOnly Property State As String
    ReadOnly Property StateMessage As String
    ReadOnly Property StandardVariant As String
    ReadOnly Property ParentSeries As String
    ReadOnly Property ParentOrdercode As String

End Interface
