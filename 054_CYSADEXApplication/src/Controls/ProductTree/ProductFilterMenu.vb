' A popup filter menu that shows one check item per child of the first parentless visible product
' node, ordered by SortOrder, followed by a "See all" item. Each item starts checked unless its
' node name is in the hidden-nodes store. Toggling an item raises NodeFilterChanged with that node
' and its new checked state, which the owner uses to show or hide the node. "See all" rebuilds the
' items and checks every one. Captions are translated whenever the menu opens.
Imports System.ComponentModel
Imports DevExpress.XtraBars
Imports CYSADEX.Core
Imports CYSADEX.Data.Models
Imports CommonServiceLocator

Namespace Controls.ProductTree

    Friend Class ProductFilterMenu
        Inherits PopupMenu


#Region " Events "

        Protected Sub OnNodeFilterChanged(args As NodeFilterChangedEventArgs)
            RaiseEvent NodeFilterChanged(Me, args)
        End Sub

        Public Event NodeFilterChanged As EventHandler(Of NodeFilterChangedEventArgs)

        ''' <summary>
        ''' Captions are translated again on every opening, so they follow the current language of
        ''' the translating service.
        ''' </summary>
        Protected Overrides Sub OnBeforePopup(e As CancelEventArgs)
            Translate()

            e.Cancel = False
        End Sub

#End Region

#Region " Constructor "

        Public Sub New(parentManager As BarManager)
            Manager = parentManager

            InitItems()
        End Sub

#End Region

#Region " Menu Items "

        ''' <summary>
        ''' Its string Tag is what Translate uses to tell this item apart from the node items.
        ''' </summary>
        Private WithEvents mnuViewProjectFilterAll As New BarButtonItem With {.ButtonStyle = BarButtonStyle.Default, .Tag = "See all"}

#End Region

#Region " Event Handlers "

        Private Sub mnuViewProjectFilter_DownChanged(sender As Object, e As ItemClickEventArgs)
            Dim mnuItem = CType(e.Item, BarButtonItem)
            ' This cast only works for node items, which is why the "See all" item is never wired
            ' to this handler.
            Dim nd = CType(mnuItem.Tag, NodeDescriptionLegacy)

            OnNodeFilterChanged(New NodeFilterChangedEventArgs(nd, mnuItem.Down))
        End Sub

        Private Sub mnuViewProjectFilterAll_ItemClick(sender As Object, e As ItemClickEventArgs) _
            Handles mnuViewProjectFilterAll.ItemClick

            CheckAll()
        End Sub

#End Region

#Region " Helper Methods "

        ''' <summary>
        ''' Cached delegate so ConvertAll can build the menu items from node descriptions.
        ''' </summary>
        Private Shared ReadOnly NodeDescription2CheckItem As Converter(Of NodeDescriptionLegacy, BarButtonItem) = _
            AddressOf GetCheckItem

        Private Sub InitItems()
            ' First throws unless at least one visible node has no parent.
            Dim items = GetFirstLevelNodes().ToList.ConvertAll(NodeDescription2CheckItem).ToArray

            ItemLinks.Clear()
            ItemLinks.AddRange(items)
            ' The handlers are attached before "See all" is added, so the string-tagged item never
            ' reaches the node-only DownChanged handler.
            InitEventHandlers()
            ItemLinks.Add(mnuViewProjectFilterAll)
            Translate()
        End Sub

        Private Sub InitEventHandlers()
            For Each l As BarBaseButtonItemLink In ItemLinks
                AddHandler l.Item.DownChanged, AddressOf mnuViewProjectFilter_DownChanged
            Next
        End Sub

        Private Shared Function GetCheckItem(input As NodeDescriptionLegacy) As BarButtonItem
            Dim hiddenNodes = ProductService.HiddenNodesStore
            ' Down is true when the node is not hidden; a node whose name is in the store starts
            ' unchecked.
            Dim mnuItem As New BarButtonItem With {.ButtonStyle = BarButtonStyle.Check,
                .Caption = input.Titel, .Tag = input, .Down = hiddenNodes.Contains(input.Name) = False}

            Return mnuItem
        End Function

        Friend Sub CheckAll()
            ' Rebuilding first picks up the current hidden-nodes store before the items are
            ' checked.
            InitItems()

            For Each l As BarBaseButtonItemLink In ItemLinks
                If l.Item.ButtonStyle = BarButtonStyle.Check AndAlso l.Item.Down = False Then
                    ' Setting Down raises DownChanged, so each newly checked node raises
                    ' NodeFilterChanged with Visible set to true.
                    l.Item.Down = True
                End If
            Next
        End Sub

        Private Sub Translate()
            Dim ts As ITranslatingService = ServiceLocator.Current.GetInstance(Of ITranslatingService)

            For Each l As BarBaseButtonItemLink In ItemLinks
                ' Only the "See all" item has a string Tag, so only it starts a separate group.
                If TypeOf l.Item.Tag Is String Then
                    l.Item.Caption = ts.Translate(l.Item.Tag.ToString)
                    l.BeginGroup = True
                Else
                    l.Item.Caption = ts.Translate(CType(l.Item.Tag, NodeDescriptionLegacy).Titel)
                End If
            Next

        End Sub

        Private Function GetFirstLevelNodes() As IEnumerable(Of NodeDescriptionLegacy)
            Dim descriptions = ProductService.GetVisibleNodes()
            Return ProductService.GetVisibleChildNodes(descriptions.Where(Function(i) i.Parent Is Nothing).First.Name,
                    False, descriptions)?.OrderBy(Function(n) n.SortOrder)
        End Function

#End Region

#Region " Event Arguments "

        ''' <summary>
        ''' Carries the toggled node and its new checked state, where true means the node should be
        ''' shown.
        ''' </summary>
        Friend Class NodeFilterChangedEventArgs
            Inherits EventArgs

            Private ReadOnly _NodeDescription As NodeDescriptionLegacy
            Private ReadOnly _Visible As Boolean

            Sub New(nodeDescription As NodeDescriptionLegacy, visible As Boolean)
                _NodeDescription = nodeDescription
                _Visible = visible
            End Sub

            Public ReadOnly Property NodeDescription As NodeDescriptionLegacy
                Get
                    Return _NodeDescription
                End Get
            End Property

            Public ReadOnly Property Visible As Boolean
                Get
                    Return _Visible
                End Get
            End Property

        End Class

#End Region

    End Class

End Namespace
