/*
 * A Legacy-typed repository for ProductWizardSelectionCriteria. GetAll and Where defer to the base
 * repository, and GetByKey returns the row with a given Id.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    /// <summary>
    /// Repository handling specific queries for the ProductWizardSelectionCriteria entity
    /// </summary>
    public class ProductWizardSelectionCriteriaRepository : BaseRepository<ProductWizardSelectionCriteria>, CYSADEX.Data.DataAccess.Interfaces.IProductWizardSelectionCriteriaRepository
        {
        public ProductWizardSelectionCriteriaRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<ProductWizardSelectionCriteriaLegacy> GetAll()
        {
            return base.GetAll();
        }

        /// <summary>
        /// The IWhereCondition goes to the base Where without change, so this class adds no
        /// filtering of its own.
        /// </summary>
        public new IEnumerable<ProductWizardSelectionCriteriaLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Matches on Id through First.
        /// </summary>
        public ProductWizardSelectionCriteriaLegacy GetByKey(int id)
            {
            return First(x => x.Id == id);
            }
        }
    }
