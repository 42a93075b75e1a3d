' Carries one project item to project tree event handlers, as plain event data or, in the
' cancellable variant, with a Cancel flag handlers can set.
Imports System.ComponentModel

Namespace Controls.ProjectTree
Public Class ItemEventArgs
   Inherits EventArgs

   Private ReadOnly _Item As CYSADEX.Core.Model.Projects.AbstractItem

   ''' <summary>
   ''' Friend, so only code in this assembly can create these arguments; the item is stored as
   ''' given, including Nothing.
   ''' </summary>
   Friend Sub New(ByVal item As CYSADEX.Core.Model.Projects.AbstractItem)
      _Item = item
   End Sub

   Public ReadOnly Property Item() As CYSADEX.Core.Model.Projects.AbstractItem
      Get
         Return _Item
      End Get
   End Property
End Class

Public Class ItemCancelEventArgs
   Inherits CancelEventArgs
   Private ReadOnly _Item As CYSADEX.Core.Model.Projects.AbstractItem

   ''' <summary>
   ''' Cancel starts False, as set by CancelEventArgs.
   ''' </summary>
   Friend Sub New(ByVal item As CYSADEX.Core.Model.Projects.AbstractItem)
      _Item = item
   End Sub

   Public ReadOnly Property Item() As CYSADEX.Core.Model.Projects.AbstractItem
      Get
         Return _Item
      End Get
   End Property
End Class
End Namespace
