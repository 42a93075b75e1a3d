Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports CommonServiceLocator
Imports NLog
Imports System.Runtime.Serialization
Imports System.IO

Namespace Model.Projects

  ''' <summary>
  ''' Root node of a project, holding customer data and per-part settings. Disposing it unsubscribes
  ''' it from the notification service.
  ''' </summary>
  <DataContract>
  <Serializable()>
  Public Class ProjectItem
    Inherits AbstractItem
    Implements IDisposable, IDeserializationCallback

#Region "Types"

#End Region

#Region "Members"

    Private _ProjectId As Guid
    Private _CustomerName As String = String.Empty
    Private _Contact As String = String.Empty
    Private _Planner As String = String.Empty
    Dim _MarketArea As String

    ''' <summary>
    ''' Serialized as a field. A new project starts at 1; the RecentNumber property itself is not a
    ''' DataMember.
    ''' </summary>
    <DataMember>
    Private _RecentNumber As Integer = 1

    Private _ProjectSettings As Dictionary(Of String, IProjectSetting)

#End Region

#Region "Constructors / Destructor"

    Public Sub New()
      Init()
    End Sub


    Public Sub New(title As String)
      MyBase.Title = title
      ' The changed flag is cleared after the title is set, so a project created with a title
      ' starts as unchanged.
      _PropertiesChanged = False

      Init()
    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' Gibt die Projekt-ID zurück oder legt diese fest.
    ''' </summary>
    <Category("Specific Data")>
    <DataMember>
    <RefreshProperties(System.ComponentModel.RefreshProperties.All)>
    Public Property ProjectId As Guid
      Get
        Return _ProjectId
      End Get
      Set(value As Guid)
        If _ProjectId = value Then Return

        _ProjectId = value
        NotifyPropertyChanged("ProjectId")
      End Set
    End Property
    ''' <summary>
    ''' Gibt den Namen des Kunden zurück oder legt diesen fest.
    ''' </summary>
    <Category("Specific Data")>
    <RefreshProperties(System.ComponentModel.RefreshProperties.All)>
    <DataMember()>
    Public Property CustomerName As String
      Get
        Return _CustomerName
      End Get
      Set(value As String)
        ' VB's <> treats Nothing and "" as equal, so switching between them raises no event.
        If _CustomerName <> value Then
          _CustomerName = value
          NotifyPropertyChanged("CustomerName")
        End If
      End Set
    End Property

    ''' <summary>
    ''' Gibt den Ansprechpartner zurück oder legt diesen fest.
    ''' </summary>
    <Category("Specific Data")>
    <RefreshProperties(System.ComponentModel.RefreshProperties.All)>
    <DataMember()>
    Public Property Contact As String
      Get
        Return _Contact
      End Get
      Set(value As String)
        If _Contact <> value Then
          _Contact = value
          NotifyPropertyChanged("Contact")
        End If
      End Set
    End Property

    ''' <summary>
    ''' Gibt den Planer zurück oder legt diesen fest.
    ''' </summary>
    <Category("Specific Data")>
    <RefreshProperties(System.ComponentModel.RefreshProperties.All)>
    <DataMember>
    Public Property Planner As String
      Get
        Return _Planner
      End Get
      Set(value As String)
        If _Planner <> value Then
          _Planner = value
          NotifyPropertyChanged("Planner")
        End If
      End Set
    End Property

    ''' <summary>
    ''' Gibt den Marktbereich zurück oder legt diesen fest.
    ''' </summary>
    <Category("Specific Data")>
    <RefreshProperties(System.ComponentModel.RefreshProperties.All)>
    <DataMember>
    Public Property MarketArea As String
      Get
        Return _MarketArea
      End Get
      Set(value As String)
        If _MarketArea <> value Then
          _MarketArea = value
          NotifyPropertyChanged("MarketArea")
        End If
      End Set
    End Property


    ''' <summary>
    ''' Created lazily with one default ProjectSetting per lab control part, keyed by the enum name.
    ''' A dictionary that is assigned or deserialized is used as is, even if parts are missing.
    ''' Assigning Nothing restores the defaults on the next read.
    ''' </summary>
    <DataMember>
    Public Property Settings As Dictionary(Of String, IProjectSetting)
      Get
        If _ProjectSettings Is Nothing Then
          _ProjectSettings = New Dictionary(Of String, IProjectSetting)
          _ProjectSettings.Add(ProjectSetting.LabControlParts.FumeCupboard.ToString, New ProjectSetting)
          _ProjectSettings.Add(ProjectSetting.LabControlParts.VariableSupply.ToString, New ProjectSetting)
          _ProjectSettings.Add(ProjectSetting.LabControlParts.ConstantSupply.ToString, New ProjectSetting)
          _ProjectSettings.Add(ProjectSetting.LabControlParts.AdditionalSupply.ToString, New ProjectSetting)
          _ProjectSettings.Add(ProjectSetting.LabControlParts.RoomControlOutput.ToString, New ProjectSetting)
          _ProjectSettings.Add(ProjectSetting.LabControlParts.RoomControlInput.ToString, New ProjectSetting)
        End If
        Return _ProjectSettings
      End Get
      Set(value As Dictionary(Of String, IProjectSetting))
        _ProjectSettings = value
      End Set
    End Property

    <Category("Runtime Information")>
    Public Property RecentNumber As Integer
      Get
        Return _RecentNumber
      End Get
      Set(value As Integer)
        _RecentNumber = value
      End Set
    End Property

    ''' <summary>
    ''' Not serialized; it is Nothing after loading until it is set again.
    ''' </summary>
    <IgnoreDataMember>
    <Category("Runtime Information")>
    Public Property SourceFile As FileInfo

#End Region

#Region "Methods"

#Region "public"

    Public Overrides Function IsAllowed(action As ItemAction) As Boolean
      ' The root accepts only AddChild and Paste. Adding siblings, cut, copy, move, delete and
      ' replace are refused. Any other action falls back to the base rule.
      Select Case action
        Case ItemAction.AddBefore, ItemAction.AddAfter
          Return False  ' Only child for project allowed
        Case ItemAction.AddChild
          Return True  ' Only child for project allowed


        ' GUI supress cut (copy) oder delete ROOT element
        ' Copy itself should be not allowed, cut and copy for sub items are allowing for functionality like search/preview/sort/filter
        Case ItemAction.Cut, ItemAction.Copy
          Return False

        Case ItemAction.Paste
          Return True


        Case ItemAction.Move, ItemAction.Delete
          Return False

        Case ItemAction.Replace

          Return False

      End Select

      Return MyBase.IsAllowed(action)
    End Function

    Public Function IsSaved() As Boolean
      ' Returns False in every case.
      Return False
    End Function

    ''' <summary>
    ''' Durchläuft und überprüft alle Elemente des Projektmomentenknoten und gibt die auftretenden Fehler als read-only Sammlung zurück.
    ''' </summary>
    Public Overrides Function Validate() As ReadOnlyCollection(Of Exceptions.ValidationException)
      ' Only the direct children's Validate results are collected; the project itself adds no
      ' checks.
      Dim result As New ReadOnlyCollection(Of Exceptions.ValidationException)(Items.Validate())

      Return result
    End Function

#End Region

#Region "friend"
    ''' <summary>
    ''' Setzt alle TriggeredUpdatedCommands nach einem Speichervorgang zurück
    ''' </summary>
    Public Sub AcceptChanges()
      ' Clears the changed flag on the project and every descendant. Call this after a save so
      ' later edits are detected again.
      SetUnchanged(Me)
    End Sub

    ''' <summary>
    ''' Recursion depth equals the tree depth.
    ''' </summary>
    Private Sub SetUnchanged(item As AbstractItem)
      ' alle compontentbase Elemente des Projekts, für die der UpdatedCommand auf nicht trigered gesetzt werden muss
      item.SetPropertiesChanged(False)

      ' Rekursiv alle Subitems suchen 
      For Each [sub] In item.Items
        SetUnchanged([sub])
      Next
    End Sub

#End Region

#Region "private"

    Private Sub Init()
    End Sub

#End Region

#End Region

#Region "Deserialization"

    Private Sub OnDeserialized()
      Init()

    End Sub

    Public Overrides Sub OnDeserialization(sender As Object) Implements IDeserializationCallback.OnDeserialization
      ' Base deserialization runs before Init.
      MyBase.OnDeserialization(sender)
      OnDeserialized()
    End Sub


#End Region

#Region "Interface IDisposible"

    Private disposedValue As Boolean ' To detect redundant calls

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
      ' Runs once. Later calls do nothing, because disposedValue is set even when disposing is
      ' False.
      If Not Me.disposedValue Then
        If disposing Then
          ' Instanz von NotificationService holen, die den Singleton verwaltet.

          Dim notificationService As INotificationService = ServiceLocator.Current.GetInstance(Of INotificationService)()
          ' GetInstance throws when the service can't be resolved; only a Nothing result is
          ' skipped here.
          If notificationService IsNot Nothing Then
            ' Bei NotificationService abmelden.
            notificationService.RemoveSubscriber(Me)
          End If
        End If

        ' free other state (unmanaged objects).
      End If
      Me.disposedValue = True
    End Sub

    ' IDisposable
    Public Sub Dispose() Implements IDisposable.Dispose
      ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
      Dispose(True)
      GC.SuppressFinalize(Me)
    End Sub

#End Region

  End Class

End Namespace
