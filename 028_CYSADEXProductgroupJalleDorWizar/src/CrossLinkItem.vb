' Describes one cross-linking choice for a lookup list. It pairs a CrossLinking value with a text
' key whose translation becomes DisplayText. Only UiId and CrossLink are data members, so Tranlate
' rebuilds the text both in the constructor and after deserialization.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.JalleDor.Common
<Serializable, DataContract>
Public Class CrossLinkItem
   Implements Forms.ILookUpEditItem

   Public Property DisplayText As String Implements Forms.ILookUpEditItem.DisplayText
   <DataMember> Property UiId As String
   Public Overrides Function Equals(obj As Object) As Boolean
      If Not (TypeOf (obj) Is CrossLinkItem) Then Return False
      Dim other As CrossLinkItem = CType(obj, CrossLinkItem)
      Return _
         Me.CrossLink = other.CrossLink AndAlso
         Me.DisplayText = other.DisplayText AndAlso
         Me.UiId = other.UiId

   End Function

   Public Sub New(uiId As String, crossLink As CrossLinking)
      Me.UiId = uiId
      Me.CrossLink = crossLink
      Me.Tranlate()
   End Sub
   Public Sub Tranlate()
      Dim _translationService As ITranslatingService = CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)()
      _DisplayText = _translationService.Translate(Me.UiId)
   End Sub
   ''' <summary>
   ''' This runs after deserialization because DisplayText is not serialized. Without it, a restored
   ''' item would have no text, and Equals would then fail against freshly built items.
   ''' </summary>
   <OnDeserialized>
   Friend Sub Translate(context As StreamingContext)
      Me.Tranlate()
   End Sub
   <DataMember> Property CrossLink As CrossLinking

   Public Shared Function GetCrossLinkItems() As BindingList(Of CrossLinkItem)
      Dim cols As New BindingList(Of CrossLinkItem)
      cols.Add(New CrossLinkItem("CrossLinkItemDP", CrossLinking.DP))
      cols.Add(New CrossLinkItem("CrossLinkItemEthernet", CrossLinking.Ethernet))
      Return cols
   End Function
End Class
