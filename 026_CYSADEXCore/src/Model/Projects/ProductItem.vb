' Project-tree node for one product, carrying a quantity and an order code on top of the
' persistable base item. Its setters raise a change notification only when the new value differs
' from the stored one. Path is rebuilt on every read into a backslash-separated string of the
' titles of the item's ancestors, found by walking the Parent chain.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.Model.Positions
Imports NLog

Namespace Model.Projects

  <DataContract>
  <Serializable()>
  Public Class ProductItem
    Inherits PersistableItem(Of IProductData)
    Implements IProductItem


    <DataMember>
    Dim _Quantity As Integer

    Dim _OrderCode As String

#Region "Constructor"

    Sub New()
    End Sub


#End Region
#Region "Properties"

    ''' <summary>
    ''' Gibt einen benutzerdefinierten Titel für den Projektknoten zurück oder legt diesen fest.
    ''' </summary>
    <DataMember>
    <ComponentModel.Description("Gibt einen benutzerdefinierten Titel für den Projektknoten zurück oder legt diesen fest.")>
    Public Overrides Property Title As String Implements IProductItem.Title
      Get
        Return _Title
      End Get
      Set(value As String)
        If _Title <> value Then
          _Title = value
          NotifyPropertyChanged("Title")
        End If
      End Set
    End Property

    <DataMember>
    <Category("Specific Data")>
    <DisplayName("Quantity")>
    <GridDisplayNameAttibute("Quantity")>
    Public Property Quantity As Integer Implements IProductItem.Quantity
      Get
        Return _Quantity
      End Get
      Set
        If _Quantity = Value Then Return
        _Quantity = Value
        NotifyPropertyChanged("Quantity")
      End Set
    End Property

    <DataMember>
    <Category("Specific Data")>
    <DisplayName("Bestellschlüssel")>
    <GridDisplayNameAttibute("Order code")>
    Public Property OrderCode As String Implements IProductItem.OrderCode
      Get
        Return _OrderCode
      End Get
      Set
        If _OrderCode = Value Then Return
        _OrderCode = Value
        NotifyPropertyChanged("OrderCode")
      End Set
    End Property

    <IgnoreDataMember>
    <DisplayName("Gruppierung")>
    <GridDisplayNameAttibute("Project path")>
    Public ReadOnly Property Path As String Implements IProductItem.Path
      Get
        ' Path always uses the unescaped form of the ancestor titles.
        Return GetPath(False)
      End Get
    End Property

#End Region

#Region "Methods"
    Public Overrides Function Clone() As AbstractItem
      Return MyBase.Clone()
    End Function

    Public Overrides Function Validate() As ReadOnlyCollection(Of Exceptions.ValidationException)
      ' The list is created once and never filled here, so validating a product item always
      ' reports no errors.
      Static result As New List(Of Exceptions.ValidationException)

      Return New ReadOnlyCollection(Of Exceptions.ValidationException)(result)
    End Function

    ''' <summary>
    ''' Gets the full path of the item by parsing to the root. 
    ''' </summary>
    ''' <param name="escape">childtitle\roottitle --> childtitle¶roottitle</param>
    Public Function GetPath(Optional escape As Boolean = False) As String Implements IProductItem.GetPath

      ' The item's own title is not part of the path: only ancestors are collected, nearest first,
      ' then reversed. Example: a product under node B under root A gives A\B.
      Dim result As New List(Of String)
      Dim parentToAdd = Parent
      While parentToAdd IsNot Nothing
        ' With escape set, backslashes and slashes inside a title become ¶ so they cannot be
        ' confused with the separator; a title X/Y becomes X¶Y.
        result.Add(If(escape, parentToAdd.Title.Replace("\", "¶").Replace("/", "¶"), parentToAdd.Title))
        parentToAdd = parentToAdd.Parent
      End While

      result.Reverse()
      Return String.Join("\", result)
    End Function

#End Region

    ''' <summary>
    ''' Product items report that they are not in wizard mode, unlike ProductSubItem.
    ''' </summary>
    Public Overrides ReadOnly Property IsWizardMode As Boolean
      Get
        Return False
      End Get
    End Property
  End Class
End Namespace
