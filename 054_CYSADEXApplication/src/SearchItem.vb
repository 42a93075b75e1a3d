''' <summary>
''' Turns one legacy product node into a search record by copying its name, series alias, group,
''' test-only flag and country of origin. Its title is translated through the given service. It
''' counts as generic only when the plug-in name exactly matches GENERIC_ADAPTER, compared
''' case-sensitively.
''' </summary>
Friend Class SearchItem
    ''' <summary>
    ''' One search entry per product node; the description is the node's translated title.
    ''' </summary>
    Friend Sub New(node As CYSADEX.Data.Models.NodeDescriptionLegacy, translationService As CYSADEX.Core.ITranslatingService)
        Name = node.Name
        SerieAlias = node.SerieAlias
        Description = translationService.Translate(node.Titel)
        ProductGroup = node.ProductGroup
        Generic = String.Equals(node.PlugInName, "GENERIC_ADAPTER")
        OnlyTest = node.OnlyTest
        Origin = node.CountryOfOrigin
    End Sub
    Public Property Name As String
    Public Property SerieAlias As String
    Public Property Description As String
    Public Property ProductGroup As String
    Public Property Generic As Boolean
    Public Property OnlyTest As Boolean
    Public Property Origin As String
End Class
