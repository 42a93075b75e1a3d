/*
 * Reads ProductIteratorDefinition rows with UsedParts and IteratorKind loaded, and attaches a
 * detached instance back to the context. Every read and the attach lock the shared dbContext, so
 * callers on different threads that share this context take turns. The reads use no-tracking
 * queries, so the entities they return are detached, and changes to them are not saved until
 * AttachEntity is called.
 */
using CYSADEX.Data.EFCore.Interfaces;
using CYSADEX.Data.Models;
using Microsoft.EntityFrameworkCore;
using System;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
    /// <summary>
    /// Repository handling specific queries for the ProductIteratorDefinition entity
    ///
    /// </summary>
    public class ProductIteratorDefinitionRepository : BaseRepository<ProductIteratorDefinition>, CYSADEX.Data.EFCore.Interfaces.IProductIteratorDefinitionRepository
    {
        public ProductIteratorDefinitionRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// Matches on the related IteratorKind's Id, not on a foreign-key column, and on SerieId.
        /// Returns null when nothing matches.
        /// </summary>
        public ProductIteratorDefinition GetProductIterator (int kind, int serieId)
        {
            lock(dbContext)
            {
                return Query()
                            .AsNoTracking()
                            .Include(p => p.UsedParts)
                            .Include(i => i.IteratorKind)
                            .Include(s => s.Serie)
                            .FirstOrDefault(x => x.IteratorKind.Id == kind && x.SerieId == serieId);
            }
        }

        /// <summary>
        /// ToList runs inside the lock, so the query executes while the lock is held. Unlike the
        /// single-row lookups, this method does not include Serie.
        /// </summary>
        public IEnumerable<ProductIteratorDefinition> GetBySerie(int serieId)
        {
            lock(dbContext)
            {
                return Query()
                            .AsNoTracking()
                            .Include(p => p.UsedParts)
                            .Include(i => i.IteratorKind)
                            .Where(x => x.SerieId == serieId)
                            .ToList();
            }
        }

        public ProductIteratorDefinition GetById(Guid id)
        {
            lock(dbContext)
            {
                return Query()
                    .AsNoTracking()
                    .Include(p => p.UsedParts)
                    .Include(i => i.IteratorKind)
                    .Include(s => s.Serie)
                    .FirstOrDefault(x => x.Id == id);
            }
        }

        /// <summary>
        /// Returns a plain new instance, which this method does not attach.
        /// </summary>
        public ProductIteratorDefinition CreateEntity()
        {
            return new ProductIteratorDefinition();
        }

        /// <summary>
        /// This call locks the context, like the reads above.
        /// </summary>
        public void AttachEntity(ProductIteratorDefinition entity)
        {
            lock(dbContext)
            {
                dbContext.Repository<ProductIteratorDefinition>().Attach(entity);
            }
        }
    }
}
