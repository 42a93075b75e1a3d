' Project-tree node for a product inside a wizard configuration, whose effective quantity comes
' from a stored product quantity and a multiplier. Each instance gets a new Guid and a factor of 1
' in its constructor. On deserialization the base callback runs before the local hook. It refuses
' every item action, reports wizard mode and builds its Path from ancestor titles exactly as
' ProductItem does.
Imports System.Collections.ObjectModel
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Attributes
Imports CYSADEX.Core.Model.Projects
Imports System.ComponentModel
Imports NLog

Namespace Model.Projects

  <DataContract>
  <Serializable()>
  Public Class ProductSubItem
    Inherits AbstractItem
    Implements IProductItem, IPersistableItem, IDeserializationCallback


#Region "Properties"

    <DataMember>
    Public Property IsValid As Boolean = True Implements IPersistableItem.IsValid


    <DataMember(IsRequired:=False, EmitDefaultValue:=True)>
    Public Property IsSelectable As Boolean = True Implements IPersistableItem.IsSelectable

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

        Dim wizardBase = Parent
        While (wizardBase IsNot Nothing) AndAlso (TypeOf wizardBase IsNot WizardItem)
          wizardBase = wizardBase.Parent
        End While
      End Set
    End Property

    Public Property Factor As Integer
      Get
        Return _factor
      End Get
      Set(value As Integer)
        If _factor = value Then Return
        _factor = value
        NotifyPropertyChanged("Factor")
      End Set
    End Property

    <Category("Specific Data")>
    <DataMember>
    Public Property ProductQuantity As Integer

    <IgnoreDataMember>
    <Category("Specific Data")>
    <GridDisplayNameAttibute("Quantity")>
    Public Property Quantity As Integer Implements IProductItem.Quantity
      Get
        ' Quantity is computed on each read: ProductQuantity 3 with Factor 2 yields 6. It is
        ' excluded from serialization because both of its parts are stored separately.
        Return _factor * ProductQuantity
      End Get
      Set(value As Integer)
        ' Assigning Quantity stores nothing. It only raises a change notification so that bindings
        ' re-read the derived value.
        NotifyPropertyChanged("Quantity")
      End Set
    End Property

    Private _OrderCode As String

    <DataMember>
    <Category("Specific Data")>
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

    <DataMember>
    <Category("Persistance Data")>
    Public Property Guid As Guid

    Public WizardData As Model.Positions.IWizardData

#End Region

#Region "Constructor"

    Sub New()
      InitData()
    End Sub

    Private Sub InitData()
      ' Guid and factor are set here, not in field initializers. A factor of 1 makes Quantity
      ' equal ProductQuantity until another factor is set.
      Guid = System.Guid.NewGuid()
      _factor = 1
    End Sub

    Private Sub OnDeserializing()
    End Sub

    Public Overrides Sub OnDeserialization(sender As Object) Implements IDeserializationCallback.OnDeserialization
      ' The base class callback runs first, so base state is restored before the local hook, which
      ' is empty.
      MyBase.OnDeserialization(sender)
      OnDeserializing()
    End Sub

    Public Overrides Function Validate() As ReadOnlyCollection(Of Exceptions.ValidationException)
      Dim validationCollection As New List(Of Exceptions.ValidationException)
      Return New ReadOnlyCollection(Of Exceptions.ValidationException)(validationCollection)
    End Function

#End Region

#Region "Methods"
    Public Overrides Function IsAllowed(action As ItemAction) As Boolean
      ' Returning False for every action blocks all editing operations on sub items, whatever the
      ' action.
      Return False
    End Function

    <IgnoreDataMember>
    <GridDisplayNameAttibute("Project path")>
    Public ReadOnly Property Path As String Implements IProductItem.Path
      Get
        Return GetPath(False)
      End Get
    End Property
#End Region

    ''' <summary>
    ''' _factor is serialized as a data member, so the Factor multiplier survives a round trip even
    ''' though the Factor property has no DataMember attribute.
    ''' </summary>
    <Category("Specific Data")>
    <DataMember>
    Private _factor As Integer
    Public Overrides ReadOnly Property IsWizardMode As Boolean
      Get
        Return True
      End Get
    End Property

    Public Overloads Function GetPersistableItem() As IPersistableItem
      Return MyBase.GetPersistableItem()
    End Function

    ''' <summary>
    ''' Gets the full path of the item by parsing to the root. 
    ''' </summary>
    ''' <param name="escape">childtitle\roottitle --> childtitle¶roottitle</param>
    Public Function GetPath(Optional escape As Boolean = False) As String Implements IProductItem.GetPath

      Dim result As New List(Of String)
      Dim parentToAdd = Parent
      ' Same ancestor walk as in ProductItem: the item's own title is left out, and the root title
      ' comes first after the list is reversed.
      While parentToAdd IsNot Nothing
        result.Add(If(escape, parentToAdd.Title.Replace("\", "¶").Replace("/", "¶"), parentToAdd.Title))
        parentToAdd = parentToAdd.Parent
      End While

      result.Reverse()
      Return String.Join("\", result)
    End Function
  End Class
End Namespace
