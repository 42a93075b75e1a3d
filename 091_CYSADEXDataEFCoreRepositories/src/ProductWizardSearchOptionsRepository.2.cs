/*
 * Serves ProductWizardSearchOptions rows as ProductWizardSearchOptionsLegacy values. GetAll and
 * Where hand straight to the base repository, and GetByKey selects by Id.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    /// <summary>
    /// Repository handling specific queries for the ProductWizardSearchOptions entity
    /// </summary>
    public class ProductWizardSearchOptionsRepository : BaseRepository<ProductWizardSearchOptions>, CYSADEX.Data.DataAccess.Interfaces.IProductWizardSearchOptionsRepository
        {
        public ProductWizardSearchOptionsRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<ProductWizardSearchOptionsLegacy> GetAll()
        {
            return base.GetAll();
        }

        /// <summary>
        /// Hides the base Where with new. The condition object passes through unchanged, so the
        /// base decides the filtering.
        /// </summary>
        public new IEnumerable<ProductWizardSearchOptionsLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Looks up a single key, Id, through the base First helper.
        /// </summary>
        public ProductWizardSearchOptionsLegacy GetByKey(int id)
            {
            return First(x => x.Id == id);
            }
        }
    }
