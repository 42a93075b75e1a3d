''' <summary>
''' Broker message carrying a product sub-item together with its parent item.
''' </summary>
Public Class ProductSubItemChangedMessage
  Implements IMessage
  Public Parent As Model.Projects.AbstractItem
  Public SubItem As Model.Projects.ProductSubItem
  Public Sub New(parent As Model.Projects.AbstractItem, subItem As Model.Projects.ProductSubItem)
    Me.Parent = parent
    Me.SubItem = subItem
  End Sub
End Class
