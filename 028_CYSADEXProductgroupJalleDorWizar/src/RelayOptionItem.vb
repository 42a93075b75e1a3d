' Represents a relay count choice for a lookup list, showing the number itself as display text
' without any translation. RelayOptionItems offers the counts 0, 1 and 2.
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports CYSADEX.Core
Imports CYSADEX.Productgroup.JalleDor.Common
<Serializable, DataContract>
Public Class RelayOptionItem
   Implements Forms.ILookUpEditItem


   <DataMember> Dim _displayText As String
   Public Property DisplayText As String Implements Forms.ILookUpEditItem.DisplayText
      Get
         Return _displayText
      End Get
      Set(ByVal value As String)
         _displayText = value
      End Set
   End Property

   <DataMember> Property Number As Integer
   Public Sub New(number As Integer)
      Me.Number = number
      Me._displayText = number.ToString
   End Sub
   Public Overrides Function Equals(obj As Object) As Boolean
      If Not (TypeOf (obj) Is RelayOptionItem) Then Return False
      Dim other As RelayOptionItem = CType(obj, RelayOptionItem)
      ' Both fields must match. Because DisplayText is settable and serialized, an item whose text
      ' was changed no longer equals a fresh item with the same Number.
      Return (Number = other.Number AndAlso DisplayText = other.DisplayText)
   End Function

   Public Shared Function RelayOptionItems() As BindingList(Of RelayOptionItem)
      Dim cols As New BindingList(Of RelayOptionItem)
      cols.Add(New RelayOptionItem(0))
      cols.Add(New RelayOptionItem(1))
      cols.Add(New RelayOptionItem(2))
      Return cols
   End Function


End Class
