/*
 * Loads ProductIteratorDefinition records with AsNoTracking, including their used parts and
 * iterator kind and, for single lookups, their serie. The returned objects are not tracked, so
 * AttachEntity is how a caller hands one back to the context. Every context call is wrapped in a
 * lock on the shared context.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.EFCore.Interfaces;
using CYSADEX.Data.Models;
using Microsoft.EntityFrameworkCore;
using System;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
	public class ProductIteratorDefinitionRepository : BaseRepository<ProductIteratorDefinition>, IProductIteratorDefinitionRepository
	{
		public ProductIteratorDefinitionRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

		/// <summary>
		/// Returns null when no definition matches both the iterator kind ID and the serie ID.
		/// </summary>
		public ProductIteratorDefinition GetProductIterator(int kind, int serieId)
		{
			lock (dbContext)
			{
				return Query()
					.AsNoTracking()
					.Include(p => p.UsedParts)
					.Include(i => i.IteratorKind)
					.Include(s => s.Serie)
					.FirstOrDefault(x => x.IteratorKind.Id == kind && x.SerieId == serieId);
			}
		}
		public IEnumerable<ProductIteratorDefinition> GetBySerie(int serieId)
		{
			lock (dbContext)
			{
				// ToList runs the query while the lock is held. Returning the deferred query would
				// run it later, outside the lock.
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
			lock (dbContext)
			{
				return Query()
					.AsNoTracking()
					.Include(p => p.UsedParts)
					.Include(i => i.IteratorKind)
					.Include(s => s.Serie)
					.FirstOrDefault(x => x.Id == id);
			}
		}

		public ProductIteratorDefinition CreateEntity()
		{
			return new ProductIteratorDefinition();
		}

		/// <summary>
		/// Attaching starts tracking the entity, so later changes can be saved by the context.
		/// </summary>
		public void AttachEntity(ProductIteratorDefinition entity)
		{
			lock (dbContext)
			{
				dbContext.Repository<ProductIteratorDefinition>().Attach(entity);
			}
		}
	}
}
