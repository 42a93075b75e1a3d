Imports CYSADEX.Core.SpreadSheet
''' <summary>
''' Adds writable validity and selectability flags to IItem.
''' </summary>
Public Interface IPersistableItem
    Inherits IItem

#Region " Properties "

    ''' <summary>
    ''' Gets if valid or not
    ''' </summary>
    Property IsValid() As Boolean

    ''' <summary>
    ''' Gets or sets if Clickable for Selection
    ''' </summary>
    Property IsSelectable() As Boolean
#End Region

End Interface
