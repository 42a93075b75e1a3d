/*
 * Builds the product web-node tree for one market area. A country code is first resolved to its
 * market area. The series mapped to that area are loaded and each one is given the PIM id of its
 * first product photo and a country of origin taken from older node-description rows. All nodes
 * and hierarchy links are then loaded untracked and wired into an in-memory graph, and the root's
 * direct children are returned. A separate query groups default signatures by series id.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Threading.Tasks;
using CYSADEX.Data.EFCore.Interfaces;
using CYSADEX.Data.Models;
using Microsoft.EntityFrameworkCore;

namespace CYSADEX.Data.EFCore.Repositories
{
    public sealed class WebNodeDescriptionRepository : BaseRepository<WebNodeDescription>, IWebNodeDescriptionRepository
    {
        /// <summary>
        /// DbSets taken from the context once in the constructor; every query below reads through
        /// them or through dbContext directly.
        /// </summary>
        private readonly DbSet<MarketAreaMapping> _marketAreaMappings;
        private readonly DbSet<Laendercodes> _countries;
        private readonly DbSet<MarketArea> _marketAreas;
        private readonly DbSet<WebNodeDescription> _nodeDescriptions;
        private readonly DbSet<Medium> _medias;
        private readonly DbSet<NodeDescription> _oldNodeDescription;
        private readonly DbSet<WebNodeSeries> _webNodeSeries;
        private readonly DbSet<WebNodeHierarchy> _webNodeHierarchy;


        public WebNodeDescriptionRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
            _countries = dbContext.Repository<Laendercodes>();
            _marketAreaMappings = dbContext.Repository<MarketAreaMapping>(); 
            _marketAreas = dbContext.Repository<MarketArea>();
            _nodeDescriptions = dbContext.Repository<WebNodeDescription>();
            _oldNodeDescription = dbContext.Repository<NodeDescription>();
            _medias = dbContext.Repository<Medium>();
            _webNodeSeries = dbContext.Repository<WebNodeSeries>();
            _webNodeHierarchy = dbContext.Repository<WebNodeHierarchy>();
        }

        /// <summary>
        /// Joins series to order codes, order-code parts and signatures, keeping only default
        /// signatures that have no option id. A series with several order codes or parts can
        /// collect several signatures under its key. A series with none is missing from the lookup,
        /// so indexing it yields an empty sequence.
        /// </summary>
        public async Task<ILookup<int, Signature>> GetSerieIdToDefaultLiteralSignatureAsync()
        {
            var optionPart1Literal = await dbContext.Repository<Serie>()
                .Join(
                    dbContext.Repository<OrderCode>(),
                        s => s.SerieID,
                        o => o.SerieID,
                        (s, o) => new { Serie = s, Ordercode = o })
                .Join(
                    dbContext.Repository<OrderCodePart>(),
                        so => so.Ordercode.OrderCodeID,
                        op => op.OrderCodeID,
                        (so, part) => new { so.Serie, so.Ordercode, Part = part })
                .Join(
                    dbContext.Repository<Signature>().Where(s => s.OrderCodeOptionID == null && s.SignatureDefault),
                        sop => sop.Part.OrderCodePartID,
                        s => s.OrderCodePartID,
                        (sop, s) => new { sop.Serie, Signature = s })
                .AsNoTracking()
                .ToListAsync();

            return optionPart1Literal.ToLookup(k => k.Serie.SerieID, v => v.Signature);
        }

        public async Task<IList<WebNodeDescription>> GetAllForCountry(string countryIsoCode2L)
        {
            // SingleAsync throws when no row or more than one row matches, both for the country
            // code and for the market-area name on the next line.
            var land = await this._countries.SingleAsync(c => c.ISO_3166_2letter_code == countryIsoCode2L);
            var marketArea = await this._marketAreas.SingleAsync(ma => ma.Name == land.Marketarea4Country);

            return await this.GetAllForMarketArea(marketArea.Id);
        }

        /// <summary>
        /// Series are attached to nodes by parent id before the tree is wired, so every node
        /// reached by BuildTree can pick up its series from the lookup.
        /// </summary>
        public async Task<IList<WebNodeDescription>> GetAllForMarketArea(int marketAreaId)
        {
            // Part 1: fill all the child-nodes with the "relevant series" (oly the relevant ones).
            var relevantSeriesForMarketArea = this.QueryAllSeriesForSelectedMarketArea(marketAreaId).AsNoTracking();

            // Fetch all relevant nodes
            var allRelevantSeries = await this.FetchUpdatedSeriesNodes(relevantSeriesForMarketArea);

            //Index all the series by their parent-id
            var parentToSeriesLookUp = allRelevantSeries.ToLookup(wns => wns.ParentId);

            // Fetch all the nodes (relevant and non-relevant)
            var allNodes = await _nodeDescriptions.AsNoTracking().ToDictionaryAsync(k => k.Id);

            // Fetch all the hierarchy-links of the tree
            var allParentChildLinks = await _webNodeHierarchy.AsNoTracking().ToListAsync();

            //Index all the WebNodeHierarchy-links by their parent-id
            var parentToChild = allParentChildLinks.ToLookup(k => k.ParentId);

            return BuildTree(allNodes, parentToChild, parentToSeriesLookUp);
        }

        /// <summary>
        /// Runs three queries over the same series query: media, old node descriptions and the
        /// series themselves. Rows are matched on series text rather than on ids. Because the input
        /// query is no-tracking, the values assigned in the loop stay in memory and are not tracked
        /// by the context.
        /// </summary>
        private async Task<List<WebNodeSeries>> FetchUpdatedSeriesNodes(IQueryable<WebNodeSeries> webNodeSeries)
        {
            //Fetch ProductImage-Ids belonged to the given series
            int productPhotoMediaType = 1;
            // Only media with a PIM id and type value 1 are used.
            var joinRelevantSeries = this._medias.Where(m => m.PimId != null && m.Typ == productPhotoMediaType);

            // ToLookup runs this query synchronously. Ordering by Number makes FirstOrDefault
            // below pick the lowest-numbered photo for each series text.
            var mediaeGrouped = webNodeSeries
                                    .Join(joinRelevantSeries, s => s.Series.SerieText, m => m.Serie, (_, m) => m)
                                    .OrderBy(m => m.Number)
                                    .ToLookup(m => m.Serie);

            var oldNodes = this._oldNodeDescription
                            .Join(webNodeSeries, n => n.Serie, s => s.Series.SerieText, (n, _) => n)
                            .ToLookup(n => n.Serie, n => n.CountryOfOrigin);

            var listOfPimRelevantSeries = await webNodeSeries.ToListAsync();

            foreach (var serie in listOfPimRelevantSeries)
            {
                // Indexing a lookup with a missing key gives an empty sequence, so a series
                // without photos gets a null PimWebId and one without an old node gets a default
                // CountryOfOrigin.
                var medias = mediaeGrouped[serie.Series.SerieText];
                serie.Series.PimWebId = medias.FirstOrDefault()?.PimId;
                serie.CountryOfOrigin = oldNodes[serie.Series.SerieText].FirstOrDefault();
            }

            return listOfPimRelevantSeries;
        }

        /// <summary>
        /// Returns an unexecuted query, and the Include is what makes Series non-null in the loop
        /// above. A series mapped to the same area more than once appears once per mapping.
        /// </summary>
        private IQueryable<WebNodeSeries> QueryAllSeriesForSelectedMarketArea(int marketAreaId)
        {
            return this._marketAreaMappings
                        .Where(mam => mam.MarketAreaID == marketAreaId)
                        .Join(this._webNodeSeries.Include(wns => wns.Series),
                              mam => mam.SerieID,
                              wns => wns.SeriesId,
                              (_, wns) => wns);
        }

        /// <summary>
        /// Builds the tree and returns children of the root node.
        /// </summary>
        /// <param name="nodes">Index of all nodes.</param>
        /// <param name="parentToChild">Lookup tree that defines hierarchy</param>
        /// <param name="parentIdToSeriesLookup">Lookup that indexes the series by their parent-id.</param>
        /// <returns></returns>
        private static IList<WebNodeDescription> BuildTree(Dictionary<System.Guid, WebNodeDescription> nodes,
                                                            ILookup<System.Guid, WebNodeHierarchy> parentToChild,
                                                            ILookup<System.Guid, WebNodeSeries> parentIdToSeriesLookup)
        {
            // Result: List of child-nodes of the root-node (one level down of the root).
            WebNodeDescription root = null;

            // Iterate over all parent3child hierarchy links tat are sorted by the parent sort-order
            foreach (var parentNode in parentToChild.OrderBy(k => nodes[k.Key].SortOrder))
            {
                // find the parent-node, make it fit build the tree
                var parent = addParent(nodes[parentNode.Key]);

                // Every node comes from the shared dictionary, so a node seen first as a child is
                // the same instance when it is visited later as a parent, and its subtree stays
                // attached.
                addSeriesToParent(parent, parentIdToSeriesLookup);

                foreach (var link in parentNode.OrderBy(k => nodes[k.ChildId].SortOrder))
                {
                    // find the child-node, make it fit for build the tree
                    var child = addParent(nodes[link.ChildId]);

                    addSeriesToParent(child, parentIdToSeriesLookup);

                    // Because links are visited in sorted order, each parent's Children list is
                    // filled in ascending child SortOrder.
                    addChildToParent(link, parent, child);

                    // the result is the child-list from the root node.
                    if (parent.IsRoot)
                    {
                        // If several root parents have children, the last one visited wins. A root
                        // with no links never sets this.
                        root = parent;
                    }
                }
            }

            // With no root found, the method returns an empty list instead of null.
            return root?.Children.Select(x => x.Child).ToList() 
                ?? System.Array.Empty<WebNodeDescription>().ToList();
        }

        private static void addChildToParent(WebNodeHierarchy link, WebNodeDescription parent, WebNodeDescription child)
        {
            link.Parent = parent;
            link.Child = child;

            if (parent.Children == null)
            {
                parent.Children = new System.Collections.Generic.LinkedList<WebNodeHierarchy>();
            }

            parent.Children.Add(link);
        }

        /// <summary>
        /// Makes sure both collections exist and returns the same instance, so the caller keeps
        /// working on the dictionary entry.
        /// </summary>
        private static WebNodeDescription addParent(WebNodeDescription node)
        {
            if (node.Children == null)
            {
                node.Children = new List<WebNodeHierarchy>();
            }

            if (node.Parents == null)
            {
                node.Parents = new List<WebNodeHierarchy>();
            }

            return node;
        }

        /// <summary>
        /// if node has no series add all series that refers to this node.
        /// </summary>
        private static void addSeriesToParent(WebNodeDescription node, ILookup<System.Guid, WebNodeSeries> parentIdToSeriesLookup)
        {
            // A non-null Series means the node was filled on an earlier visit. This makes repeated
            // calls for nodes reached through several links do nothing.
            if (node.Series != null)
            {
                return;
            }

            if (parentIdToSeriesLookup.Contains(node.Id))
            {
                // A null SortOrder sorts last. For example, sort orders 3, null and 1 give the
                // order 1, 3, null.
                var series = parentIdToSeriesLookup[node.Id]
                                .OrderBy(x => x.SortOrder.GetValueOrDefault(int.MaxValue))
                                .ToList();

                // Gives each series a back reference to the node that holds it.
                series.ForEach(s => s.Parent = node);

                node.Series = series;
            }
            else
            {
                // Nodes with no series get an empty collection, so the null check above also skips
                // them on later visits.
                node.Series = new Collection<WebNodeSeries>();
            }
        }
    }
}
