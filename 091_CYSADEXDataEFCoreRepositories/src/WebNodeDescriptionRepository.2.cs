/*
 * Builds the market-area view of a tree of web nodes. A country code is first resolved to its
 * market area, then the single root node's hierarchy is walked recursively. At each level, only
 * links for that market area whose child is not a default folder are kept. Each kept child's
 * Children is replaced by its filtered subtree. Its Series list is filtered the same way, and each
 * series gets a PimWebId from a matching medium. The filtered lists are written back onto the
 * entities themselves.
 */
using CYSADEX.Data.EFCore.Interfaces;
using CYSADEX.Data.Models;
using Microsoft.EntityFrameworkCore;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;

namespace CYSADEX.Data.EFCore.Repositories
{
    public sealed class WebNodeDescriptionRepository : BaseRepository<WebNodeDescription>, IWebNodeDescriptionRepository
    {
        private readonly DbSet<MarketAreaMapping> _marketAreaMappings;
        private readonly DbSet<Laendercodes> _countries;
        private readonly DbSet<MarketArea> _marketAreas;
        private readonly DbSet<WebNodeDescription> _nodeDescriptions;
        private readonly DbSet<Medium> _mediae;

        /// <summary>
        /// All five sets come from the same context that is passed to the base class, so every
        /// query here shares one context.
        /// </summary>
        public WebNodeDescriptionRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
            _countries = dbContext.Repository<Laendercodes>();
            _marketAreaMappings = dbContext.Repository<MarketAreaMapping>();
            _marketAreas = dbContext.Repository<MarketArea>();
            _nodeDescriptions = dbContext.Repository<WebNodeDescription>();
            _mediae = dbContext.Repository<Medium>();
        }

        public async Task<IList<WebNodeDescription>> GetAllForCountry(string countryIsoCode2L)
        {
            // SingleAsync throws when no country or more than one country has this code. The same
            // holds for the market area whose Name equals the country's Marketarea4Country.
            var land = await _countries.SingleAsync(c => c.ISO_3166_2letter_code == countryIsoCode2L);
            var marketArea = await _marketAreas.SingleAsync(ma => ma.Name == land.Marketarea4Country);
            return await GetAllForMarketArea(marketArea.Id);
        }

        public async Task<IList<WebNodeDescription>> GetAllForMarketArea(int marketAreaId)
        {
            // Single throws unless exactly one node is flagged IsRoot. The result is the root's
            // filtered direct children, each level ordered by SortOrder.
            var root = _nodeDescriptions.Single(n => n.IsRoot);
            var nodes = await CleanByMarketArea(root.Children, marketAreaId);
            return nodes.Select(c => c.Child).ToList();
        }

        private async Task<ICollection<WebNodeHierarchy>> CleanByMarketArea(ICollection<WebNodeHierarchy> children, int marketAreaId)
        {
            // The children are handled one after another through InSequence, and the order is
            // restored afterwards by SortOrder.
            return (await InSequence(children
                .Where(c => c.MarketAreaId == marketAreaId && c.Child.DefaultFolder == false)
                .Select(async c =>
                {
                    // The subtree is cleaned first and assigned back, so the entity's Children now
                    // holds only kept links, sorted by SortOrder.
                    c.Child.Children = await CleanByMarketArea(c.Child.Children, marketAreaId);
                    // Series lists that are null or empty are left untouched.
                    if (c.Child.Series?.Any() == true)
                    {
                        c.Child.Series = await InSequence(
                            c.Child.Series
                                .Where(s => s.MarketAreaId == marketAreaId)
                                .Select(async s =>
                                {
                                    var serie = s.Series;
                                    // Picks the type-1 medium with a non-empty PimId for this
                                    // series text and the shortest PictureTitles. PimWebId becomes
                                    // null when no such medium exists, overwriting any earlier
                                    // value.
                                    var medium = await _mediae
                                        .Where(m => m.Serie == s.Series.SerieText
                                                    && m.Typ == 1
                                                    && !string.IsNullOrEmpty(m.PimId))
                                        .OrderBy(m => m.PictureTitles.Length)
                                        .FirstOrDefaultAsync();
                                    serie.PimWebId = medium?.PimId;

                                    return s;
                                })
                        );
                    }

                    return c;
                })))
                .OrderBy(wnh => wnh.Child.SortOrder)
                .ToList();
        }

        /// <summary>
        /// Awaits the tasks in enumeration order and keeps results in that order. The Select
        /// feeding it is lazy, so each async lambda starts only when the loop reaches it. As a
        /// result, no two queries run on the DbContext at once, which EF Core does not allow.
        /// </summary>
        private static async Task<T[]> InSequence<T>(IEnumerable<Task<T>> tasks)
        {
            var results = new List<T>();
            foreach (var task in tasks)
            {
                results.Add(await task);
            }
            return results.ToArray();
        }
    }
}
