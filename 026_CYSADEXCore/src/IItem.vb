''' <summary>
''' Describe an Item
''' </summary>
''' <remarks></remarks>
Public Interface IItem
    Inherits IIdentifiable

#Region " Properties "

    ''' <summary>
    ''' Gets or sets the Position Number
    ''' </summary>
    Property PositionNumber() As Integer

    ''' <summary>
    ''' Gets or sets the Position Name
    ''' </summary>
    Property PositionName() As String

#End Region

End Interface
