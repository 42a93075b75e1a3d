''' <summary>
''' One product card image: its number, row span and sub-title.
''' </summary>
Public Interface IProductCardImageInfo
    ReadOnly Property Nr As Integer
    ReadOnly Property RowSpan As Integer
    ReadOnly Property SubImageTitle As String
End Interface
