' Builds a flat list of categories from an embedded XML resource: each element under the root
' becomes a parentless category, directly followed by its children as subcategories holding
' MinLWA, MaxLWA and LWA values. Names are translated except in the development environment.
Imports System.Xml

Public Class RoomCategoryFactory

#Region "Methods"

	Public Shared Function Create() As System.Collections.Generic.List(Of RoomCategory)
		Dim result As New System.Collections.Generic.List(Of RoomCategory)
		Dim document As New System.Xml.XmlDocument
		document.LoadXml(My.Resources.en13779)
		' Assumes the root element is the document's first node, so the resource must not start
		' with an XML declaration or comment.
		For Each oNode As XmlNode In document.ChildNodes(0)
			Dim oCategory As New RoomCategory
			Dim oKey As String = oNode.Attributes("Text").Value
			oCategory.Key = oKey
			oCategory.Name = RoomCategoryFactory.Translate(oKey)
			oCategory.ParentKey = Nothing
			result.Add(oCategory)
			For Each oChildNode As XmlNode In oNode.ChildNodes
				Dim oChildCategory As New RoomCategory With {
					.Value = New MinMaxValue()
				}
				Dim oChildKey As String = oChildNode.Attributes("Text").Value
				oChildCategory.ParentKey = oCategory.Key
				' Child keys join parent and child text with a backslash, e.g. "A" and "B" give
				' "A\B".
				oChildCategory.Key = String.Format("{0}\{1}", oChildCategory.ParentKey, oChildKey)
				oChildCategory.Value.MinValue = CDbl(oChildNode.Attributes("MinLWA").Value)
				oChildCategory.Value.MaxValue = CDbl(oChildNode.Attributes("MaxLWA").Value)
				oChildCategory.Value.Value = CDbl(oChildNode.Attributes("LWA").Value)
				oChildCategory.Name = RoomCategoryFactory.Translate(oChildKey)
				result.Add(oChildCategory)
			Next
		Next
		Return result
	End Function
	Private Shared Function Translate(text As String) As String
		If CYSADEX.Core.Extensions.EnvironmentHelper.InDevelopmentEnvironment Then
			Return text
		End If
		Return CommonServiceLocator.ServiceLocator.Current.GetInstance(Of ITranslatingService)().Translate(text)
	End Function
#End Region

End Class
