/*
 * Gives Legacy-typed read access to ProductWizardSearch_2_UnitVariants. GetAll and Where pass
 * through to the base repository, and GetByKey matches a single Id.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    /// <summary>
    /// Repository handling specific queries for the ProductWizardSearch_2_UnitVariants entity
    /// </summary>
    public class ProductWizardSearch_2_UnitVariantsRepository : BaseRepository<ProductWizardSearch_2_UnitVariants>, IProductWizardSearch_2_UnitVariantsRepository
        {
        public ProductWizardSearch_2_UnitVariantsRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<ProductWizardSearch_2_UnitVariantsLegacy> GetAll()
        {
            return base.GetAll();
        }

        /// <summary>
        /// Hides the base Where and returns its result as the Legacy sequence type the interface
        /// declares.
        /// </summary>
        public new IEnumerable<ProductWizardSearch_2_UnitVariantsLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Takes a single integer key, and the predicate compares only Id.
        /// </summary>
        public ProductWizardSearch_2_UnitVariantsLegacy GetByKey(int id)
            {
            return First(x => x.Id == id);
            }
        }
    }
