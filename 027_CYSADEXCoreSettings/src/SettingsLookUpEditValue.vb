''' <summary>
''' Pairs a shown text with a stored value for a lookup list; items sort and display by text, but
''' equality looks only at the value, so an item also equals a plain string carrying that value.
''' </summary>
Public Class SettingsLookUpEditValueTextComparer
  Implements IComparer(Of SettingsLookUpEditValue)

  Public Function Compare(x As SettingsLookUpEditValue, y As SettingsLookUpEditValue) As Integer Implements IComparer(Of SettingsLookUpEditValue).Compare
    Return x.Text.CompareTo(y.Text)
  End Function

End Class

Public Class SettingsLookUpEditValue

#Region "Properties and constructors"
  Public Property Text As String
  Public Property Value As String
#End Region

#Region "Object Overrides"
  ''' <summary>
  '''  compares equality of two SettingsLookupEditvalue - only values is compared
  ''' </summary>
  Public Overrides Function Equals(obj As Object) As Boolean
    If obj Is Nothing Then Return False
    ' An argument that is not an item is compared through its ToString, so an item whose Value is
    ' "EUR" equals the string "EUR".
    Return Me.Value = If(TypeOf (obj) Is SettingsLookUpEditValue, DirectCast(obj, SettingsLookUpEditValue).Value, obj.ToString)
  End Function

  ''' <summary>
  ''' Sets text for combobox
  ''' </summary>
  ''' <returns></returns>
  Public Overrides Function ToString() As String
    Return Text
  End Function
#End Region

End Class
