' Tree item whose TypeCode is ClassificationItem; since that is not ProductItem, the inherited
' IsAllowed refuses Replace.
Imports CYSADEX.Core.Model.Projects.AbstractItem
Imports System.Runtime.Serialization

Namespace Model.Projects
<Serializable()>
<System.Runtime.Serialization.DataContract()>
Public Class ClassificationItem
    Inherits AbstractItem

    Public Overrides Function IsAllowed(ByVal action As ItemAction) As Boolean

        Return MyBase.IsAllowed(action)
    End Function

  
End Class
End Namespace
