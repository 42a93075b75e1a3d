/*
 * Reads ProductDefinition records through the base repository and looks one up by its Guid Id. It
 * also rewrites the universal definition XML of one stored record.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;
using Microsoft.EntityFrameworkCore;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
	public class ProductDefinitionRepository : BaseRepository<ProductDefinition>, IProductDefinitionRepository
	{
		public ProductDefinitionRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

		public new IEnumerable<ProductDefinitionLegacy> GetAll()
		{
			return base.GetAll();
		}

		public new IEnumerable<ProductDefinitionLegacy> Where(IWhereCondition conditions)
		{
			return base.Where(conditions);
		}

		public ProductDefinitionLegacy GetByKey(Guid id)
		{
			return First(x => x.Id == id);
		}

		/// <summary>
		/// Loads a tracked entity under the context lock so that SaveChanges writes the change. An
		/// unknown ID returns without saving anything. Each successful call also sets Version to
		/// the fixed string below, replacing whatever value was stored.
		/// </summary>
		public void UpdateDefinition(Guid id, string DefinitionXml)
		{
			lock (dbContext)
			{
				var entity = TrackingQuery().FirstOrDefault(x => x.Id == id);
				if (entity == null)
				{
					return;
				}

				entity.DefinitionXml_Universal = DefinitionXml;
				entity.Version = "2.0.0.0";
				dbContext.Repository<ProductDefinition>().Update(entity);
				dbContext.SaveChanges();
			}
		}
	}
}
