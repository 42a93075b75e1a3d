Imports System.ComponentModel
Imports CYSADEX.Core.Attributes

''' <summary>
''' Describes an Product Item
''' </summary>
''' <remarks></remarks>
Public Interface IProductItem
    Inherits IItem

#Region " Methods "
    ''' <summary>
    ''' Get the Path for this Item
    ''' </summary>
    ''' <param name="escape">Escape the Titles or not</param>
    ''' <returns>FileName.Title.Title....Title</returns>
    ''' <remarks></remarks>
    Function GetPath(Optional ByVal escape As Boolean = False) As String
#End Region

#Region " Properties "

    ''' <summary>
    ''' Gets or sets the Title
    ''' </summary>
    <System.ComponentModel.DisplayName("Position Name"), GridDisplayNameAttibute("Position Name")>
    Property Title() As String

    ''' <summary>
    ''' Gets or sets the OrderCode
    ''' </summary>
    <GridEditable(False), DisplayName("Order code"), GridDisplayNameAttibute("Order code")>
    Property OrderCode() As String

    ''' <summary>
    ''' Gets or sets the Quantity
    ''' </summary>
    <NumericData(0, True), GridEditable(True), DisplayName("Quantity"), GridDisplayNameAttibute("Quantity")>
    Property Quantity() As Integer

    ''' <summary>
    ''' Get the full path (e.g. FileName\Title\Title...\Title)
    ''' </summary>
    ''' <remarks></remarks>
    <GridEditable(False), DisplayName("Project path"), GridDisplayNameAttibute("Project path")>
    ReadOnly Property Path() As String

#End Region

End Interface
