#Region " Imports "

Imports System.ComponentModel
Imports System.Runtime.Serialization
Imports CYSADEX.Core.Validation
Imports CYSADEX.Productgroup.LabControl.Common

#End Region

#Region " Class SupplyExtractAirDataCollection "

<Serializable(), DataContract()> _
Public Class SupplyExtractAirDataCollection(Of T As AbstractWizardData)
  Inherits AbstractWizardData
  Implements IList(Of T), System.Collections.IList

#Region "fields"

  Private Shared ReadOnly Log As NLog.ILogger = NLog.LogManager.GetLogger(GetType(SupplyExtractAirDataCollection(Of T)).FullName)
  Private Shared ReadOnly LogType As String = "SupplyExtractAirDataCollection"

  <DataMember()> _
  Private _SupplyExtractAirDataList As List(Of T)
  ''' <summary>
  ''' Not a DataMember, so it is recomputed lazily by TypeName after deserialization.
  ''' </summary>
  Private _TypeName As String 'not seriallized
  <NonSerialized()> Private _Validations As ValidationCollection
  Private myRessourcesDisposed As Boolean = False

#End Region

#Region "Constructors"

  Public Sub New()
    MyBase.New()
    InitData()
  End Sub

  Private Sub InitData()

    If _SupplyExtractAirDataList Is Nothing Then _SupplyExtractAirDataList = New List(Of T)

  End Sub

#End Region

#Region "Properties"

  ''' <summary>
  ''' Indicates whether any subitem is dirty
  ''' </summary>
  Public Overrides ReadOnly Property IsDirty() As Boolean
    Get
      ' The collection's own flag is checked first. The child scan only runs when it is clean and
      ' stops at the first dirty child.
      Dim result = MyBase.IsDirty
      If Not result Then
        For Each supplyExtractAirData In Me
          If supplyExtractAirData.IsDirty Then Return True
        Next

      End If
      Return result
    End Get
  End Property

#Region " InputValidation "

  Public Overrides ReadOnly Property IsValid() As Boolean
    Get
      ' Collection-level results are checked before the children. The first invalid child ends the
      ' scan.
      Dim result As Boolean = CollectiveValidations.isValid
      If result Then
        For Each data As T In Me
          If Not data.IsValid Then
            result = False
            Exit For
          End If
        Next
      End If
      Return result
    End Get
  End Property

  Public Overrides ReadOnly Property IsImmediateSolutionRequired() As Boolean
    Get
      Dim result As Boolean = CollectiveValidations.IsImmediateSolutionRequired
      If Not result Then
        For Each data As T In Me
          ' A child counts only when it is itself invalid and also requires an immediate solution.
          If Not data.IsValid AndAlso data.IsImmediateSolutionRequired Then
            result = True
            Exit For
          End If
        Next
      End If
      Return result
    End Get
  End Property

  Public Overrides ReadOnly Property Validations() As Core.Validation.ValidationCollection
    Get
      ' A new collection is built on every call: the collection-level entries first, then each
      ' child's entries in list order.
      Dim errors As New List(Of Core.Validation.Validation)
      errors.AddRange(CollectiveValidations.Validations)
      For Each suppplyExtractAirData In Me
        errors.AddRange(suppplyExtractAirData.Validations.Validations)
      Next
      Return New ValidationCollection(errors)
    End Get
  End Property

  Protected Overridable ReadOnly Property CollectiveValidations() As ValidationCollection
    Get

      ' Created on first use, since _Validations is not serialized and is Nothing after
      ' deserialization.
      If _Validations Is Nothing Then _Validations = New ValidationCollection
      Return _Validations

    End Get
  End Property

#End Region


  ''' <summary>
  ''' Returns a string which holds the typename of the contained entries in the collection
  ''' It is not serialized and will be dynamicly computed when the collection will be serialized or there will be an attempt to access the entries in a generic way.
  ''' </summary>
  Private ReadOnly Property TypeName() As String
    Get
      ' The name is worked out once and cached for the instance. The match is on the exact type,
      ' so a subclass of a listed type yields "UnknownDeviceType".
      If _TypeName Is Nothing Then
        'no many entries used => no dictionary
        Select Case GetType(T)
          Case GetType(FumeCupboardData)
            _TypeName = "FumeCupboards"
          Case GetType(VariableSupplyExtractAirData)
            _TypeName = "VariableDevices"
          Case GetType(ConstantSupplyExtractAirData)
            _TypeName = "ConstantDevices"
          Case GetType(AdditionalSupplyExtractAirData)
            _TypeName = "AdditionalDevices"
          Case GetType(RoomControlOutputData)
            _TypeName = "OutputDevices"
          Case GetType(RoomControlInputData)
            _TypeName = "InputDevices"
          Case Else
            _TypeName = "UnknownDeviceType"
        End Select

      End If

      Return _TypeName
    End Get
  End Property

#End Region

#Region "Serialization"

  ''' <summary>
  ''' Called on deserializing - we initialize the data
  ''' </summary>
  <OnDeserializing()> _
  Private Sub OnDeserializing(ByVal context As StreamingContext)

    ' Serialization does not run New or field initializers here, so without this call
    ' _SupplyExtractAirDataList would stay Nothing until the DataMember value is assigned.
    InitData()

  End Sub

  ''' <summary>
  ''' Called on deserialized - we attach the change handler to the childs
  ''' </summary>
  <OnDeserialized()> _
  Private Sub OnDeserialized(ByVal context As StreamingContext)


    ' Handlers are not part of the serialized data, so each deserialized child must be
    ' re-subscribed. Otherwise its edits would no longer reach OnDataChanged.
    For Each suppplyExtractAirData In _SupplyExtractAirDataList
      If TypeOf (suppplyExtractAirData) Is INotifyPropertyChanged Then
        'remove to be sure not bound twice
        RemoveHandler DirectCast(suppplyExtractAirData, INotifyPropertyChanged).PropertyChanged, AddressOf OnDataChanged
        AddHandler DirectCast(suppplyExtractAirData, INotifyPropertyChanged).PropertyChanged, AddressOf OnDataChanged
      End If
    Next

  End Sub

#End Region

#Region "Methods"
  ''' <summary>
  ''' Adds the given AirData at the end of the current collection
  ''' </summary>
  ''' <param name="item">The AirData to be added at the end of the current collection</param>
  Public Sub Add(ByVal item As T) Implements System.Collections.Generic.ICollection(Of T).Add
    ' The handler is attached before the item is stored, so changes made by code reacting to the
    ' ADD event are already forwarded.
    If TypeOf (item) Is INotifyPropertyChanged Then AddHandler DirectCast(item, INotifyPropertyChanged).PropertyChanged, AddressOf OnDataChanged
    _SupplyExtractAirDataList.Add(item)
    SetDirty(New CollectionChangedEventArgs(Of T)(TypeName, item, CollectionChangedEventArgs(Of T).OperationType.ADD))
  End Sub

  ''' <summary>
  ''' Clears the collection inclusive the dispose of the containing elements
  ''' </summary>
  ''' <remarks>When WizardData entries contain resources, Dispose will be called as well</remarks>
  Public Sub Clear() Implements System.Collections.Generic.ICollection(Of T).Clear

    Dim itemsAvail = _SupplyExtractAirDataList.Count > 0
    For Each item As T In _SupplyExtractAirDataList
      'remove event handler
      If TypeOf (item) Is INotifyPropertyChanged Then RemoveHandler DirectCast(item, INotifyPropertyChanged).PropertyChanged, AddressOf OnDataChanged
      'dispose the ressources
      item.Dispose()
    Next
    ' The items are copied out before the list is emptied, so the REMOVE event still carries every
    ' removed entry. For example, three items give one event holding all three.
    Dim allItems As T() = _SupplyExtractAirDataList.ToArray
    _SupplyExtractAirDataList.Clear()
    ' An empty list raises nothing, because itemsAvail was taken before clearing. During Dispose
    ' the notification is suppressed as well.
    If itemsAvail AndAlso Not myRessourcesDisposed Then SetDirty(New CollectionChangedEventArgs(Of T)(TypeName, allItems, CollectionChangedEventArgs(Of T).OperationType.REMOVE))
  End Sub

  Public Function Contains(ByVal item As T) As Boolean Implements System.Collections.Generic.ICollection(Of T).Contains
    Return _SupplyExtractAirDataList.Contains(item)
  End Function

  Public Sub CopyTo(ByVal array() As T, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of T).CopyTo
    _SupplyExtractAirDataList.CopyTo(array, arrayIndex)
  End Sub

  Public ReadOnly Property Count() As Integer Implements System.Collections.Generic.ICollection(Of T).Count
    Get
      Return _SupplyExtractAirDataList.Count
    End Get
  End Property

  Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.Generic.ICollection(Of T).IsReadOnly
    Get
      Return DirectCast(_SupplyExtractAirDataList, System.Collections.Generic.ICollection(Of T)).IsReadOnly
    End Get
  End Property

  ''' <summary>
  ''' Removes the given value from the collection
  ''' </summary>
  ''' <param name="item">Value to remove from the collection</param>
  ''' <returns>True on success, false on error</returns>
  ''' <remarks>This method calls the dispose of the removed element</remarks>
  Public Function Remove(ByVal item As T) As Boolean Implements System.Collections.Generic.ICollection(Of T).Remove

    'remove event handler
    If TypeOf (item) Is INotifyPropertyChanged Then RemoveHandler DirectCast(item, INotifyPropertyChanged).PropertyChanged, AddressOf OnDataChanged
    Dim result As Boolean = _SupplyExtractAirDataList.Remove(item)

    If result Then
      'dispose the ressources
      item.Dispose()
      SetDirty(New CollectionChangedEventArgs(Of T)(TypeName, item, CollectionChangedEventArgs(Of T).OperationType.REMOVE))
    End If
    Return result
  End Function

  Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of T) Implements System.Collections.Generic.IEnumerable(Of T).GetEnumerator
    Return _SupplyExtractAirDataList.GetEnumerator
  End Function

  Public Function IndexOf(ByVal item As T) As Integer Implements System.Collections.Generic.IList(Of T).IndexOf
    Return _SupplyExtractAirDataList.IndexOf(item)
  End Function

  Public Sub Insert(ByVal index As Integer, ByVal item As T) Implements System.Collections.Generic.IList(Of T).Insert
    If TypeOf (item) Is INotifyPropertyChanged Then AddHandler DirectCast(item, INotifyPropertyChanged).PropertyChanged, AddressOf OnDataChanged
    _SupplyExtractAirDataList.Insert(index, item)
    SetDirty(New CollectionChangedEventArgs(Of T)(TypeName, item, CollectionChangedEventArgs(Of T).OperationType.ADD))
  End Sub

  Default Public Property Item(ByVal index As Integer) As T Implements System.Collections.Generic.IList(Of T).Item
    Get
      Return CType(_SupplyExtractAirDataList.Item(index), T)
    End Get
    Set(ByVal value As T)

      ' The replaced item is only detached here; unlike RemoveAt it is not disposed.
      If TypeOf (_SupplyExtractAirDataList.Item(index)) Is INotifyPropertyChanged Then RemoveHandler DirectCast(_SupplyExtractAirDataList.Item(index), INotifyPropertyChanged).PropertyChanged, AddressOf OnDataChanged
      If TypeOf (value) Is INotifyPropertyChanged Then AddHandler DirectCast(value, INotifyPropertyChanged).PropertyChanged, AddressOf OnDataChanged
      _SupplyExtractAirDataList.Item(index) = value
      SetDirty(New CollectionChangedEventArgs(Of T)(TypeName, value, CollectionChangedEventArgs(Of T).OperationType.EXCHANGE))
    End Set
  End Property

  ''' <summary>
  ''' Removes the entry at a given index
  ''' </summary>
  ''' <param name="index">Index of entry to be removed</param>
  ''' <remarks>This method calls the dispose of removed element</remarks>
  Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.Generic.IList(Of T).RemoveAt

    ' Item(index) is read before anything changes, so an invalid index throws before any handler
    ' is removed or anything is disposed.
    If TypeOf (_SupplyExtractAirDataList.Item(index)) Is INotifyPropertyChanged Then RemoveHandler DirectCast(_SupplyExtractAirDataList.Item(index), INotifyPropertyChanged).PropertyChanged, AddressOf OnDataChanged
    Dim item As T = _SupplyExtractAirDataList.Item(index)

    'dispose the ressources
    item.Dispose()

    ' The item is disposed before it leaves the list, and the REMOVE event then carries the
    ' already disposed instance.
    _SupplyExtractAirDataList.RemoveAt(index)
    SetDirty(New CollectionChangedEventArgs(Of T)(TypeName, item, CollectionChangedEventArgs(Of T).OperationType.REMOVE))
  End Sub

  ''' <summary>
  ''' Returns the enumerator of the collection
  ''' </summary>
  ''' <returns>A System.Collections.IEnumerator that can be used to iterate through the collection</returns>
  Public Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
    Return DirectCast(_SupplyExtractAirDataList, System.Collections.IEnumerable).GetEnumerator
  End Function

  ''' <summary>
  ''' Copy the elements of the collection to an Array, starting at a particular Array index
  ''' </summary>
  ''' <param name="array">The one-dimensional Array that is the destination of the elements copied from collection. The Array must have ZERO-based indexing.</param>
  ''' <param name="index">The ZERO-based index in array at which copying begins.</param>
  Public Sub CopyTo1(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
    DirectCast(_SupplyExtractAirDataList, System.Collections.ICollection).CopyTo(array, index)
  End Sub

  ''' <summary>
  ''' Number of elements contained in the collection
  ''' </summary>
  Private ReadOnly Property Count1() As Integer Implements System.Collections.ICollection.Count
    Get
      Return DirectCast(_SupplyExtractAirDataList, System.Collections.ICollection).Count
    End Get
  End Property

  ''' <summary>
  ''' Gets a value indicating whether access to the collection is synchronized (thread-safe).
  ''' </summary>
  ''' <remarks>This property will not be serialized</remarks>
  Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
    Get
      Return (DirectCast(_SupplyExtractAirDataList, System.Collections.ICollection).IsSynchronized)
    End Get
  End Property

  ''' <summary>
  ''' Gets an object that can be used to synchronize access to the collection.
  ''' </summary>
  ''' <remarks>This property will not be serialized</remarks>
  Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
    Get
      Return (DirectCast(_SupplyExtractAirDataList, System.Collections.ICollection).SyncRoot)
    End Get
  End Property

  ''' <summary>
  ''' Adds the given AirData at the end of the current collection
  ''' </summary>
  ''' <param name="value">The AirData to be added at the end of the current collection</param>
  Public Function Add1(ByVal value As Object) As Integer Implements System.Collections.IList.Add
    If TypeOf (value) Is INotifyPropertyChanged Then AddHandler DirectCast(value, INotifyPropertyChanged).PropertyChanged, AddressOf OnDataChanged
    ' List(Of T) rejects any value that is not a T through this non-generic path.
    Dim retVal As Integer = DirectCast(_SupplyExtractAirDataList, System.Collections.IList).Add(value)
    SetDirty(New CollectionChangedEventArgs(Of Object)(TypeName, value, CollectionChangedEventArgs(Of Object).OperationType.ADD))
    Return retVal
  End Function


  Public Overridable Sub Clear1() Implements System.Collections.IList.Clear

    For Each item As T In _SupplyExtractAirDataList
      'remove event handler
      If TypeOf (item) Is INotifyPropertyChanged Then RemoveHandler DirectCast(item, INotifyPropertyChanged).PropertyChanged, AddressOf OnDataChanged
      'dispose the ressources
      item.Dispose()
    Next
    Dim allItems() As T = _SupplyExtractAirDataList.ToArray
    DirectCast(_SupplyExtractAirDataList, System.Collections.IList).Clear()
    ' The removed items reach the event as one array wrapped in an object array, not as separate
    ' entries. This path raises the event even when the list was empty or the collection is being
    ' disposed.
    SetDirty(New CollectionChangedEventArgs(Of Object)(TypeName, New Object() {allItems}, CollectionChangedEventArgs(Of Object).OperationType.REMOVE))
  End Sub

  ''' <summary>
  ''' Indicates whether the collection contains the given AirData or not
  ''' </summary>
  ''' <param name="value">AirData to check if it's part of the collection or not</param>
  Public Function Contains1(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
    Return DirectCast(_SupplyExtractAirDataList, System.Collections.IList).Contains(value)
  End Function

  ''' <summary>
  ''' Determines the index of a specific AirData in the collection
  ''' </summary>
  ''' <param name="value">The AirData to search for</param>
  ''' <returns>The index of AirData if found; otherwise, -1</returns>
  Public Function IndexOf1(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
    Return DirectCast(_SupplyExtractAirDataList, System.Collections.IList).IndexOf(value)
  End Function

  Public Sub Insert1(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
    If TypeOf (value) Is INotifyPropertyChanged Then AddHandler DirectCast(value, INotifyPropertyChanged).PropertyChanged, AddressOf OnDataChanged
    DirectCast(_SupplyExtractAirDataList, System.Collections.IList).Insert(index, value)
    SetDirty(New CollectionChangedEventArgs(Of Object)(TypeName, value, CollectionChangedEventArgs(Of Object).OperationType.ADD))
  End Sub

  ''' <summary>
  ''' Gets a value indicating whether the IList has a fixed size.
  ''' </summary>
  ''' <remarks>This property will not be serialized</remarks>
  Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
    Get
      Return (DirectCast(_SupplyExtractAirDataList, System.Collections.IList).IsFixedSize)
    End Get
  End Property

  ''' <summary>
  ''' Gets a value indicating whether the IList is read-only.
  ''' </summary>
  ''' <remarks>This property will not be serialized</remarks>
  Private ReadOnly Property IsReadOnly1() As Boolean Implements System.Collections.IList.IsReadOnly
    Get
      Return (DirectCast(_SupplyExtractAirDataList, System.Collections.IList).IsReadOnly)
    End Get
  End Property

  Private Property _Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
    Get
      Return DirectCast(_SupplyExtractAirDataList, System.Collections.IList).Item(index)
    End Get
    Set(ByVal value As Object)
      ' The handler is swapped from the old entry to the new one before the slot is overwritten,
      ' so only the current occupant stays subscribed.
      If TypeOf (_SupplyExtractAirDataList.Item(index)) Is INotifyPropertyChanged Then RemoveHandler DirectCast(_SupplyExtractAirDataList.Item(index), INotifyPropertyChanged).PropertyChanged, AddressOf OnDataChanged
      If TypeOf (value) Is INotifyPropertyChanged Then AddHandler DirectCast(value, INotifyPropertyChanged).PropertyChanged, AddressOf OnDataChanged
      DirectCast(_SupplyExtractAirDataList, System.Collections.IList).Item(index) = value
      SetDirty(New CollectionChangedEventArgs(Of Object)(TypeName, value, CollectionChangedEventArgs(Of Object).OperationType.EXCHANGE))
    End Set
  End Property

  ''' <summary>
  ''' Removes the given value from the collection
  ''' </summary>
  ''' <param name="value">Value to remove from the collection</param>
  ''' <remarks>This method calls the dispose of removed element</remarks>
  Public Sub Remove1(ByVal value As Object) Implements System.Collections.IList.Remove

    If Not DirectCast(_SupplyExtractAirDataList, System.Collections.IList).Contains(value) Then Return
    If TypeOf (value) Is INotifyPropertyChanged Then RemoveHandler DirectCast(value, INotifyPropertyChanged).PropertyChanged, AddressOf OnDataChanged
    'dispose the ressources
    If TypeOf (value) Is IDisposable Then DirectCast(value, IDisposable).Dispose()
    DirectCast(_SupplyExtractAirDataList, System.Collections.IList).Remove(value)

    SetDirty(New CollectionChangedEventArgs(Of Object)(TypeName, value, CollectionChangedEventArgs(Of Object).OperationType.REMOVE))
  End Sub

  ''' <summary>
  ''' Removes the entry at a given index
  ''' </summary>
  ''' <param name="index">Index of entry to be removed</param>
  ''' <remarks>This method calls the dispose of removed element</remarks>
  Public Overridable Sub RemoveAt1(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
    If TypeOf (_SupplyExtractAirDataList.Item(index)) Is INotifyPropertyChanged Then RemoveHandler DirectCast(_SupplyExtractAirDataList.Item(index), INotifyPropertyChanged).PropertyChanged, AddressOf OnDataChanged
    Dim item As T = _SupplyExtractAirDataList.Item(index)
    'dispose the ressources
    item.Dispose()
    DirectCast(_SupplyExtractAirDataList, System.Collections.IList).RemoveAt(index)
    SetDirty(New CollectionChangedEventArgs(Of Object)(TypeName, item, CollectionChangedEventArgs(Of Object).OperationType.REMOVE))
  End Sub

#End Region

#Region "Utility/Helper"

  ''' <summary>
  ''' Returns the underlying list of the collection
  ''' </summary>
  Public Function GetList() As List(Of T)
    ' This returns the live list itself. Changes made through it raise no collection events and
    ' attach or detach no change handlers.
    Return _SupplyExtractAirDataList
  End Function


#End Region

#Region "Event Handlers"

  'forward events from childs
  ''' <summary>
  ''' Adds the given FumeCupboards at the end of the current collection
  ''' </summary>
  ''' <param name="items">The FumeCupboards to add to the collection</param>
  ''' <remarks>To ensure that the changed event of the collection got fired in the holding layout it's neccessary to call this method instead of calling AddRange directly</remarks>
  Public Sub AddRange(ByVal items As List(Of T))
    For Each item As T In items
      Add(item)
    Next
    ' Each Add already raised its own ADD change, and this adds one more notification for the
    ' whole range. For example, three items give three ADD events plus this one. An empty list
    ' raises nothing.
    If items.Count > 0 Then SetDirty(TypeName)
  End Sub

  Friend Sub Reset(ByVal items As List(Of T))
    Clear()
    ' New items bypass Add, so no ADD event is raised for them. The Clear above still disposes the
    ' previous entries and reports their removal.
    For Each entry In items
      If TypeOf (entry) Is INotifyPropertyChanged Then AddHandler DirectCast(entry, INotifyPropertyChanged).PropertyChanged, AddressOf OnDataChanged
    Next
    _SupplyExtractAirDataList.AddRange(items)
  End Sub

  Private Sub OnDataChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs)
    ' Child edits are raised as PROPERTY_CHANGE events rather than through SetDirty, so the
    ' collection's own dirty flag is not set. IsDirty still reports them through the child scan.
    RaisePropertyChangedEvent(New CollectionChangedEventArgs(Of T)(e.PropertyName, CType(sender, T), CollectionChangedEventArgs(Of T).OperationType.PROPERTY_CHANGE))
  End Sub

#End Region

#Region "Dispose"
  Protected Overrides Sub Dispose(disposing As Boolean)
    Try
      If Not myRessourcesDisposed Then
        If disposing Then
          ' The flag is set before Clear() runs further down, so Clear sees it and raises no
          ' REMOVE change while the collection is being torn down. Moving this line after Clear()
          ' would send a change notification from a disposing object.
          myRessourcesDisposed = True
          ' The base class is disposed before the entries are cleared and disposed, and before the
          ' list is dropped.
          MyBase.Dispose(True)
          If _Validations IsNot Nothing Then
            _Validations.Dispose()
          End If
          Clear()
          ' After disposal the list is Nothing, so any further member access that uses it will
          ' fail.
          _SupplyExtractAirDataList = Nothing
          _Validations = Nothing
        End If
      End If
    Catch ex As Exception
      ' Failures during disposal are logged and swallowed, so Dispose never throws to the caller.
      ' The rest of the teardown may then be skipped.
      Log.Error(ex)
    End Try
  End Sub
#End Region

End Class

#End Region
