/*
 * Repository for product definitions keyed by Guid. Reads go through BaseRepository, while
 * UpdateDefinition locks the shared dbContext, loads a tracked row, changes it and saves it within
 * the lock.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class ProductDefinitionRepository : BaseRepository<ProductDefinition>, IProductDefinitionRepository
    {
        public ProductDefinitionRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<ProductDefinitionLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<ProductDefinitionLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.ProductDefinitionLegacy GetByKey(Guid id)
        {
            // The Guid is compared with the entity's Id column through the base class's First.
            return First(x => x.Id == id);
        }

        /// <summary>
        /// Replaces the universal definition XML of one product and stamps its version string. An
        /// unknown id does nothing and reports nothing.
        /// </summary>
        public void UpdateDefinition(Guid id, string DefinitionXml)
        {
            lock (dbContext)
            {
                // The row is read through TrackingQuery, so the later assignments are on the
                // instance that Update and SaveChanges act on.
                var productDefinition = TrackingQuery().FirstOrDefault(x => x.Id == id);

                if (productDefinition == null)
                {
                    // Nothing is written, and the caller cannot tell a missing id from a
                    // successful update.
                    return;
                }

                productDefinition.DefinitionXml_Universal = DefinitionXml;
                productDefinition.Version = "2.0.0.0";
                dbContext.Repository<ProductDefinition>().Update(productDefinition);
                // SaveChanges writes both assignments in one call, inside the lock, so no other
                // locked use of the context runs between the change and the save.
                dbContext.SaveChanges();
            }
        }
    }
}
