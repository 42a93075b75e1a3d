' Builds the lists of product nodes shown to the user, using settings and repositories fetched
' through the service locator. GetVisibleNodes and GetProducts choose their source the same way:
' internal users whose market area is FENTARIO get every node sorted by SortOrder, and everyone
' else gets the nodes of their market area. Both then retitle CA-2014_CZ nodes outside Germany and
' Switzerland and drop test-only nodes. GetVisibleNodes keeps nodes that lead to a product through
' ContainsProducts, while GetProducts keeps only nodes that have a series. HiddenNodesStore reads
' and persists the names of nodes the user has hidden.
Imports CommonServiceLocator
Imports CYSADEX.Core
Imports CYSADEX.Core.Settings
Imports CYSADEX.Core.Settings.Data
Imports CYSADEX.Data.DataAccess.Interfaces
Imports CYSADEX.Data.Models

Friend Class ProductService

    ''' <summary>
    ''' The private constructor prevents instances, so the class is used only through its shared
    ''' members.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' Produkte, die vom Anwender ausgeblendet werden sollen.
    ''' </summary>
    Friend Shared Property HiddenNodesStore As List(Of String)
        Get
            Return ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsApplicationData)().HiddenNodes
        End Get
        Set(value As List(Of String))
            With ServiceLocator.Current.GetInstance(Of ISettingsService)()
                ' The setter writes into the unsaved settings object and saves immediately, so
                ' every assignment is persisted.
                .GetUnsavedSettings(Of SettingsApplicationData)().HiddenNodes = value
                .Save(Of SettingsApplicationData)()
            End With
        End Set
    End Property

    Friend Shared Function GetVisibleNodes() As IEnumerable(Of NodeDescriptionLegacy)
        Dim lstNodes As IEnumerable(Of NodeDescriptionLegacy)
        Dim country As String = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsUnitsData)().CountryObject.Marketarea4Country


        ' Only internal users whose market area is FENTARIO (any case) get the whole catalogue
        ' sorted by SortOrder. Everyone else gets the nodes of their market area.
        If (ServiceLocator.Current.GetInstance(Of IEnvironmentService).HasUserInternalRights) AndAlso (country.Equals("FENTARIO", StringComparison.InvariantCultureIgnoreCase)) Then
            lstNodes = ServiceLocator.Current.GetInstance(Of INodeDescriptionRepository).GetAll().OrderBy(Function(n) n.SortOrder)
        Else
            lstNodes = ServiceLocator.Current.GetInstance(Of INodeDescriptionByMarketAreaRepository).GetAllByMarketArea(country)
        End If

        ' Changes the node objects themselves. The country test here is exact and
        ' case-sensitive, unlike the FENTARIO test.
        For Each node In lstNodes
            'Hack für TechCool (wird im ProductListView wieder geändert!)
            If node.Serie = "CA-2014_CZ" And Not New String() {"Germany", "Switzerland"}.Contains(country) Then
                node.Titel = "CAH"
            End If
        Next

        lstNodes = lstNodes.Where(Function(n) Not n.OnlyTest)

        ' ContainsProducts searches the already filtered list, so test-only children never make a
        ' category count as non-empty. X-FAN and the three named replacement controllers are kept
        ' even without products.
        Dim nodes As List(Of CYSADEX.Data.Models.NodeDescriptionLegacy) = lstNodes.Where(Function(i) ContainsProducts(i, lstNodes) OrElse i.Titel = "X-FAN" OrElse
            {"ReplacementControllerLABCONTROL", "ReplacementControllerFENTARIOUniversal", "ReplacementControllerVaryControl"}.Contains(i.Name)).ToList()

        ' Leere Kategorien entfernen
        Return nodes
    End Function

    ''' <summary>
    ''' Liefert alle Producte die zur Verfügung stehen.
    ''' </summary>
    Friend Shared Function GetProducts() As IEnumerable(Of CYSADEX.Data.Models.NodeDescriptionLegacy)
        Dim lstNodes As IEnumerable(Of NodeDescriptionLegacy)
        Dim country As String = ServiceLocator.Current.GetInstance(Of ISettingsService)().GetSettings(Of SettingsUnitsData)().CountryObject.Marketarea4Country

        If (ServiceLocator.Current.GetInstance(Of IEnvironmentService).HasUserInternalRights) AndAlso (country.Equals("FENTARIO", StringComparison.InvariantCultureIgnoreCase)) Then
            lstNodes = ServiceLocator.Current.GetInstance(Of CYSADEX.Data.DataAccess.Interfaces.INodeDescriptionRepository).GetAll().OrderBy(Function(n) n.SortOrder)
        Else
            lstNodes = ServiceLocator.Current.GetInstance(Of CYSADEX.Data.DataAccess.Interfaces.INodeDescriptionByMarketAreaRepository).GetAllByMarketArea(country)
        End If

        For Each node In lstNodes
            'Hack für TechCool (wird im ProductListView wieder geändert!)
            If node.Serie = "CA-2014_CZ" And Not New String() {"Germany", "Switzerland"}.Contains(country) Then
                node.Titel = "CAH"
                ' Unlike GetVisibleNodes, this also overwrites SerieAlias.
                node.SerieAlias = "CAH"
            End If
        Next

        ' A series made only of whitespace is dropped here, although ContainsProducts, which uses
        ' IsNullOrEmpty, would count it as a product.
        Return lstNodes.Where(Function(n) Not String.IsNullOrWhiteSpace(n.Serie) AndAlso
                                 Not n.OnlyTest)
    End Function

    ''' <summary>
    ''' Returns only the direct children whose Parent equals parentName. A null list throws, and a
    ''' recursive request throws NotImplementedException.
    ''' </summary>
    Friend Shared Function GetVisibleChildNodes(parentName As String, recursive As Boolean, nodes As IEnumerable(Of NodeDescriptionLegacy)) As IEnumerable(Of NodeDescriptionLegacy)
        If nodes Is Nothing Then
            Throw New ArgumentNullException()
        End If

        If recursive Then
            Throw New NotImplementedException()
        End If
        Return nodes.Where(Function(n) n.Parent = parentName)
    End Function

    ''' <summary>
    ''' A node counts if it has a series itself or if any descendant does. For example, category A
    ''' with no series has subcategory B with no series, and B holds C with Serie "X": A fails, its
    ''' children fail, the recursion into B finds C, and the result is True.
    ''' </summary>
    Private Shared Function ContainsProducts(currentNode As NodeDescriptionLegacy, nodeCollection As IEnumerable(Of NodeDescriptionLegacy)) As Boolean
        If Not String.IsNullOrEmpty(currentNode.Serie) Then Return True

        Dim children = GetChildren(currentNode, nodeCollection).ToList()
        If children.Where(Function(i) Not String.IsNullOrEmpty(i.Serie)).ToList().Count > 0 Then
            Return True
        End If

        Return children.Where(Function(i) String.IsNullOrEmpty(i.Serie)).ToList().Any(Function(i) ContainsProducts(i, nodeCollection))

    End Function

    Private Shared Function GetChildren(currentNode As NodeDescriptionLegacy, nodeCollection As IEnumerable(Of NodeDescriptionLegacy)) As IEnumerable(Of NodeDescriptionLegacy)
        ' Children are matched by name, so a node's Parent must hold the parent's Name.
        Return nodeCollection.Where(Function(i) i.Parent = currentNode.Name)
    End Function

End Class
