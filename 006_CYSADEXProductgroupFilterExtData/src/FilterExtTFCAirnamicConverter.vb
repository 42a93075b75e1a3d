Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Model.Projects
Imports CYSADEX.Core.Services
Imports System.Xml.Linq

Partial Public Class FilterExtTFCAirnamicConverter

    ''' <summary>
    ''' True when the item's filter size (part "02" option "01") has a new size in ParseSize; the
    ''' construction (part "02" option "03") chooses between the new sizes.
    ''' </summary>
    Private Function NeedsToBeConverted(item As IItem, xmlDocument As XDocument, ByRef originalOrdercode As String, ByRef oldSize As String, ByRef newSize As String) As Boolean
        Dim data As TFCHEPAFilterData = ServiceLocator.Current.GetInstance(Of IProjectService).Load(Of TFCHEPAFilterData)(xmlDocument)
        Dim sizePart = data.OrderCode.GetPart("02")
        If sizePart Is Nothing OrElse sizePart.GetOption("01") Is Nothing Then Return False

        originalOrdercode = CType(item, IProductItem).OrderCode
        oldSize = sizePart.GetOption("01").CurrentPresentation
        newSize = ParseSize(oldSize, sizePart.GetOption("03"))
        Return newSize <> String.Empty
    End Function

End Class
