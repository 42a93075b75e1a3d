' Builds a flat list of room categories from the embedded en13779 XML resource, with each group
' followed directly by its items. Display names go through Translate. Translate returns the raw
' text in the development environment. Otherwise it uses the supplied translating service, or one
' resolved from the service locator when none is passed.
Imports CommonServiceLocator

Namespace AirDiffuser

    ''' <summary>
    ''' Class to initialize the room category for the en13779/en15251
    ''' </summary>
    Public Class RoomCategoryFactory
        Public Shared Function Create(Optional translatingService As CYSADEX.Core.ITranslatingService = Nothing) As List(Of RoomCategory)
            Dim result As List(Of RoomCategory)

            'init
            result = New List(Of RoomCategory)

            'set the localized room description
            Dim doc = New Xml.XmlDocument()
            doc.LoadXml(My.Resources.Resources.en13779)

            ' Treats the children of the document's first node as groups. Every group and item
            ' node must carry a Text attribute, and item nodes also need MinLWA, MaxLWA and LWA;
            ' otherwise the attribute lookup returns Nothing and the .Value access throws.
            For Each groupNode As Xml.XmlNode In doc.ChildNodes(0)
                Dim group = New RoomCategory()

                Dim value = groupNode.Attributes("Text").Value
                group.Key = value
                group.Name = Translate(value, translatingService)
                ' Groups get no Value, so their Value stays Nothing; only items carry the LWA
                ' range.
                group.ParentKey = Nothing

                'add the group item
                result.Add(group)

                For Each itemNode As Xml.XmlNode In groupNode.ChildNodes

                    Dim item = New RoomCategory() With {.Value = New Core.MinMaxValue()}
                    Dim keyvalue = itemNode.Attributes("Text").Value
                    item.ParentKey = group.Key
                    ' Item keys join the group text and the item text with a backslash, so group A
                    ' and item B give A\B, and equal item texts under different groups still get
                    ' different keys.
                    item.Key = String.Format("{0}\{1}", item.ParentKey, keyvalue)
                    item.Value.MinValue = CDbl(itemNode.Attributes("MinLWA").Value)
                    item.Value.MaxValue = CDbl(itemNode.Attributes("MaxLWA").Value)
                    item.Value.Value = CDbl(itemNode.Attributes("LWA").Value)


                    item.Name = Translate(keyvalue, translatingService)

                    'add the item
                    result.Add(item)
                Next
            Next

            Return result
        End Function

        Private Shared Function Translate(ByVal text As String, Optional translatingService As Core.ITranslatingService = Nothing) As String
            If CYSADEX.Core.Extensions.EnvironmentHelper.InDevelopmentEnvironment Then
                Return text
            ElseIf translatingService Is Nothing Then
                Return ServiceLocator.Current.GetInstance(Of CYSADEX.Core.ITranslatingService).Translate(text)
            Else
                Return translatingService.Translate(text)
            End If
        End Function
    End Class
End Namespace
