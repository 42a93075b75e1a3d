' Forms the base node of a project tree. Each item holds a child collection, a parent link and a
' doubly linked chain of previous and next siblings. Title and Remarks changes set a dirty flag
' and raise PropertyChanged, unless the shared ProjectLoading flag is set. TypeCode finds the item
' kind by parsing the runtime class name against ItemType. Clone copies a whole subtree, while
' MemberwiseCopy copies one node. Delete and Reparent bridge the sibling chain before leaving the
' parent's collection. Construction and deserialization give an item a new Guid only when its Id
' is empty.
Imports System.ComponentModel
Imports CYSADEX.Core.Model.Base
Imports CYSADEX.Core.Exceptions
Imports System.Runtime.Serialization
Imports System.Collections.ObjectModel

Namespace Model.Projects

    <Serializable()>
    <System.Runtime.Serialization.DataContract()>
    <DefaultProperty("Title")>
    Public MustInherit Class AbstractItem
        Inherits Item
        Implements INotifyPropertyChanged
        Implements IDeserializationCallback

        <NonSerialized()>
        Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

        ''' <summary>
        ''' Many members are aliases sharing one value, and TypeCode parses by class name, so any
        ''' alias name works as a class name. For example, a class named Room gets WizardItem (4)
        ''' and one named Equipment gets ProductItem (3).
        ''' </summary>
        Public Enum ItemType
            <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
            Unknown = 0

            <Global.System.ComponentModel.Description("Ein CYSADEX Projekt.")>
            ProjectItem = 1

            <Global.System.ComponentModel.Description("Eine Gliederungsebene.")>
            ClassificationItem = 2

            <Global.System.ComponentModel.Description("Ein Produkt mit eigener Datenhaltung.")>
            ProductItem = 3

            <Global.System.ComponentModel.Description("Eine Zusammenfassung mehrerer Produkte zu einer Einheit. Z. B. ein Raum aus einem Assistenten.")>
            WizardItem = 4

            <Global.System.ComponentModel.Description("Ein Produkt ohne eigene Datenhaltung unterhalb eines übergeordneten Produktes oder Raumes.")>
            ProductSubItem = 5

            FreePositionItem = 6
            UnknownItem = Unknown
            Classification = ClassificationItem
            Product = ProductItem
            Wizard = WizardItem
            SubPosition = ProductSubItem
            ItemType_ProjectFolder = ProjectItem
            ItemType_ProductFolder = ClassificationItem
            ''' <summary>
            ''' A customer level above the projects; no item of this type is made.
            ''' </summary>
            ItemType_CustomerFolder = 7
            TypeOs = ProductItem
            TYPE_CATEGORY = ClassificationItem
            TYPE_CONTAINER = WizardItem
            TYPE_PRODUCT = ProductItem
            Project = ProjectItem
            Root = ProjectItem
            [Function] = ClassificationItem
            GroupItem = ClassificationItem
            Positions = ProductItem
            SubItem = ProductSubItem
            ContainerItem = WizardItem
            Container = WizardItem
            Text = FreePositionItem
            AMA = 8
            ConfigurationResult = 9
            Equipment = ProductItem
            Accessory = ProductSubItem
            ControlModule = ProductSubItem
            Room = WizardItem
            ''' <summary>
            ''' A system level of the printed project tree; no item of this type is made.
            ''' </summary>
            [System] = 10
        End Enum

        ''' <summary>
        ''' Insert has the same value as AddChild, so IsAllowed overrides treat the two alike.
        ''' </summary>
        Public Enum ItemAction
            AddChild
            AddBefore
            AddAfter
            Cut
            Copy
            Paste
            Move
            Delete
            Replace
            Insert = AddChild
        End Enum

        ''' <summary>
        ''' Created with this item as owner; the Items getter puts the owner back whenever the
        ''' collection's Parent is Nothing.
        ''' </summary>
        Private _Items As New ProjectItems(Me)


        ''' <summary>
        ''' Keeps an existing Id, so a deserialized item keeps its identity and only an empty Guid
        ''' is replaced.
        ''' </summary>
        Private Sub InitData()
            If (Id = System.Guid.Empty) Then
                Id = System.Guid.NewGuid()
            End If

        End Sub

        Public Sub New()
            InitData()
        End Sub

        Private Sub OnDeserializing()
            InitData()
        End Sub

        ''' <summary>
        ''' Runs after the item is deserialized, so an item whose data had no Id still gets a fresh
        ''' Guid.
        ''' </summary>
        Public Overridable Sub OnDeserialization(sender As Object) Implements IDeserializationCallback.OnDeserialization
            OnDeserializing()
        End Sub
        Protected Sub OnPropertyChanged(ByVal args As PropertyChangedEventArgs)
            RaiseEvent PropertyChanged(Me, args)

        End Sub


        ''' <summary>
        ''' Shared by every item. While it is True, NotifyPropertyChanged neither marks items dirty
        ''' nor raises PropertyChanged, so loading a project does not leave every node looking
        ''' changed.
        ''' </summary>
        <System.Runtime.Serialization.IgnoreDataMember()>
        Protected Shared ProjectLoading As Boolean = False

        <System.Runtime.Serialization.DataMember()>
        <Category("Structure")>
        <Description("Gibt die verkettete Liste untergeordneter Projektknoten zurück")>
        <[ReadOnly](True)>
        Public Property Items() As ProjectItems
            Get

                If _Items.Parent Is Nothing Then
                    _Items.Parent = Me
                End If

                Return _Items
            End Get
            Set(value As ProjectItems)
                _Items = value
            End Set
        End Property

        <System.Runtime.Serialization.DataMember()>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <Category("Structure")>
        <Description("Gibt den übergeordneten Projektknoten zurück.")>
        <[ReadOnly](True)>
        Public Property Parent() As AbstractItem

        <System.Runtime.Serialization.DataMember()>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <Category("Structure")>
        <Description("Gibt den vorherigen Projektknoten auf gleicher Schachtelungsebene zurück.")>
        <[ReadOnly](True)>
        Public Property PreviousSibling() As AbstractItem

        <System.Runtime.Serialization.DataMember()>
        <TypeConverter(GetType(ExpandableObjectConverter))>
        <Category("Structure")>
        <Description("Gibt den folgenden Projektknoten auf gleicher Schachtelungsebene zurück.")>
        <[ReadOnly](True)>
        Public Property NextSibling() As AbstractItem

        Protected _Title As String

        <System.Runtime.Serialization.DataMember()>
        <Category("Common Data")>
        <RefreshProperties(RefreshProperties.All)>
        <Description("Gibt einen benutzerdefinierten Titel für den Projektknoten zurück oder legt diesen fest.")>
        Public Overridable Property Title() As String
            Get
                Return _Title
            End Get
            Set(value As String)
                ' Assigning the value the property already holds does nothing, so it neither marks
                ' the item dirty nor raises an event.
                If Not (_Title = value) Then
                    _Title = value
                    NotifyPropertyChanged("Title")
                End If

            End Set
        End Property

        Private _Remarks As String

        <System.Runtime.Serialization.DataMember()>
        <Category("Common Data")>
        <RefreshProperties(RefreshProperties.All)>
        <Description("Gibt die Beschreibung des Projektknotens aus dem Projekteigenschaften-Dialog zurück oder legt diese fest.")>
        Public Property Remarks() As String
            Get
                Return _Remarks
            End Get
            Set(value As String)
                If Not (_Remarks = value) Then
                    _Remarks = value
                    NotifyPropertyChanged("Remarks")
                End If

            End Set
        End Property

        <System.Runtime.Serialization.IgnoreDataMember()>
        <Category("Runtime Information")>
        Public ReadOnly Property TypeCode() As ItemType
            Get
                Try


                    ' The class name must exactly match an ItemType member name. For example,
                    ' ClassificationItem gives 2. A name that matches no member makes Enum.Parse
                    ' throw, and the catch turns that into Unknown.
                    Return CType([System].Enum.Parse(GetType(ItemType), Me.GetType().Name), ItemType)
                Catch ex As Exception
                    Return ItemType.Unknown

                End Try
            End Get
        End Property

        ''' <summary>
        ''' The item's own dirty flag. NotifyPropertyChanged sets it; only SetPropertiesChanged
        ''' clears it.
        ''' </summary>
        <CLSCompliant(False)>
        Protected Friend _PropertiesChanged As Boolean

        <System.Runtime.Serialization.IgnoreDataMember()>
        <Category("Runtime Information")>
        Public ReadOnly Property PropertiesChanged() As Boolean
            Get
                Return _PropertiesChanged
            End Get
        End Property

        Public Sub SetPropertiesChanged(ByVal value As Boolean)
            _PropertiesChanged = value
        End Sub

        ''' <summary>
        ''' MemberwiseClone copies fields shallowly. The tree links are then cleared and each child
        ''' is cloned recursively into a fresh collection. The result is a detached copy of the
        ''' whole subtree that still shares any other referenced objects with the original.
        ''' </summary>
        Public Overridable Function Clone() As AbstractItem
            Dim ret As AbstractItem = CType(MemberwiseClone(), AbstractItem)
            ret.NextSibling = Nothing
            ret.PreviousSibling = Nothing
            ret.Parent = Nothing
            ret.Items = New ProjectItems(ret)

            For Each handle As AbstractItem In Items
                ret.Items.AddExisting(handle.Clone())
            Next

            Return ret

        End Function

        ''' <summary>
        ''' Same detaching as Clone, but the copy starts with an empty child collection.
        ''' </summary>
        Public Overridable Function MemberwiseCopy() As AbstractItem

            Dim ret As AbstractItem = CType(MemberwiseClone(), AbstractItem)
            ret.NextSibling = Nothing
            ret.PreviousSibling = Nothing
            ret.Parent = Nothing
            ret.Items = New ProjectItems(ret)

            Return ret

        End Function

        ''' <summary>
        ''' Deletes children depth first, then links the previous and next siblings to each other,
        ''' then leaves the parent's collection. The item's own sibling fields are left as they
        ''' were.
        ''' </summary>
        Public Sub Delete()

            ' Alle abhängigen Kinder löschen
            If Items.Count() > 0 Then
                ' Each child's Delete removes it from this collection, so the next child moves to
                ' index 0. The bound is fixed when the loop starts, so three children mean three
                ' deletions of Item(0).
                For i As Integer = 0 To Items.Count - 1
                    Items.Item(0).Delete()
                Next
            End If


            Dim nextItem As AbstractItem = NextSibling
            Dim tmpPrevious As AbstractItem = PreviousSibling

            If Not nextItem Is Nothing Then
                nextItem.PreviousSibling = tmpPrevious
            End If

            If Not tmpPrevious Is Nothing Then
                tmpPrevious.NextSibling = nextItem
            End If

            If Not Parent Is Nothing Then
                Parent.Items.Remove(Me)
            End If


        End Sub


        ''' <summary>
        ''' Replace is allowed only when TypeCode is ProductItem; every other action is allowed.
        ''' </summary>
        Public Overridable Function IsAllowed(ByVal action As ItemAction) As Boolean
            Select Case action
                Case ItemAction.Replace
                    Return (Me.TypeCode = ItemType.ProductItem)
                Case Else
                    Return True
            End Select
        End Function

        ''' <summary>
        ''' Checks every descendant recursively, so one changed grandchild makes each ancestor up to
        ''' this item dirty.
        ''' </summary>
        Public Overridable Function IsDirty() As Boolean
            Dim dirtyitems As IEnumerable(Of AbstractItem) = Items.Where(Function(i) i.IsDirty())

            Return _PropertiesChanged OrElse dirtyitems.Count() > 0
        End Function

        Public Overridable ReadOnly Property IsWizardMode() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Sub Reparent(ByVal newParent As AbstractItem)

            ' Bridges the gap this item leaves in the sibling chain before it moves, so old
            ' neighbours point to each other.
            Dim nextItem As AbstractItem = NextSibling
            Dim tmpPrevious As AbstractItem = PreviousSibling

            If (Not (nextItem Is Nothing)) Then
                nextItem.PreviousSibling = tmpPrevious
            End If

            If (Not (tmpPrevious Is Nothing)) Then
                tmpPrevious.NextSibling = nextItem
            End If

            PreviousSibling = Nothing
            NextSibling = Nothing

            ' Uses Parent without a null check, so the item must already have a parent before
            ' Reparent is called.
            Dim itemParent As AbstractItem = Parent
            itemParent.Items.Remove(Me)
            newParent.Items.AddExisting(Me)
        End Sub


        Public Overrides Function ToString() As String
            Return String.Format("{0}: {1}", Me.GetType().Name, Title)
        End Function

        ''' <summary>
        ''' The Static list is created once per instance and nothing here adds to it, so the base
        ''' result is always empty.
        ''' </summary>
        Public Overridable Function Validate() As ReadOnlyCollection(Of ValidationException)
            Static list As List(Of ValidationException) = New List(Of ValidationException)
            Return New ReadOnlyCollection(Of ValidationException)(list)
        End Function

        ''' <summary>
        ''' Starts at the parent, not this item, and climbs until a node implements
        ''' IPersistableItem. For example, a sub item under a product under a classification returns
        ''' the product; Nothing is returned once the root is passed.
        ''' </summary>
        Protected Friend Function GetPersistableItem() As IPersistableItem
            Dim _paritem As AbstractItem = Parent

            If _paritem Is Nothing Then
                Return Nothing
            End If

            Dim persitem As IPersistableItem = TryCast(_paritem, IPersistableItem)

            If Not persitem Is Nothing Then
                Return persitem
            Else
                Return _paritem.GetPersistableItem()
            End If

        End Function

        ''' <summary>
        ''' Unlike OnPropertyChanged, this sets the dirty flag and respects ProjectLoading.
        ''' </summary>
        Protected Sub NotifyPropertyChanged(ByVal info As String)
            If Not ProjectLoading Then
                _PropertiesChanged = True


                RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(info))
            End If
        End Sub
    End Class

End Namespace
