' Project-tree node holding wizard data through the persistable base item, with a Title that
' raises a change notification. Clone returns the base clone cast to WizardItem, and Validate
' reports no errors.
Imports System.Collections.ObjectModel
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Model.Positions
Imports CYSADEX.Core.Model.Projects
Imports System.ComponentModel
Imports NLog

Namespace Model.Projects

  <DataContract>
  <Serializable()>
  Public Class WizardItem
    Inherits PersistableItem(Of IWizardData)


#Region "Properties"

    ''' <summary>
    ''' Gibt einen benutzerdefinierten Titel für den Projektknoten zurück oder legt diesen fest.
    ''' </summary>
    <DataMember()>
    <Category("Common Data")>
    <RefreshProperties(RefreshProperties.All)>
    <ComponentModel.Description("Gibt einen benutzerdefinierten Titel für den Projektknoten zurück oder legt diesen fest.")>
    Public Overrides Property Title As String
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

#End Region

#Region "Constructor"

    Sub New()

    End Sub


#End Region

#Region "Methods"
    Public Overrides Function Clone() As AbstractItem
      ' CType throws an InvalidCastException when the base clone is not a WizardItem, so a clone
      ' of another type fails here instead of being returned.
      Return CType(MyBase.Clone(), WizardItem)
    End Function

    Public Overrides Function Validate() As ReadOnlyCollection(Of Exceptions.ValidationException)
      ' The static list is never filled, so the collection returned is always empty.
      Static result As New List(Of Exceptions.ValidationException)

      Return New ReadOnlyCollection(Of Exceptions.ValidationException)(result)
    End Function

#End Region
  End Class
End Namespace
