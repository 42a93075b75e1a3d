/*
 * Forwards GetAll and Where for ProductWizardSearch_1_Types to the base repository under Legacy
 * return types. GetByKey picks the row whose Id matches.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    /// <summary>
    /// Repository handling specific queries for the ProductWizardSearch_1_Types entity
    /// </summary>
    public class ProductWizardSearch_1_TypesRepository : BaseRepository<ProductWizardSearch_1_Types>, IProductWizardSearch_1_TypesRepository
        {
        public ProductWizardSearch_1_TypesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        /// <summary>
        /// The new keyword hides the base member rather than overriding it, so a caller typed as
        /// the base class still reaches the base GetAll.
        /// </summary>
        public new IEnumerable<ProductWizardSearch_1_TypesLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<ProductWizardSearch_1_TypesLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Compares only Id.
        /// </summary>
        public ProductWizardSearch_1_TypesLegacy GetByKey(int id)
            {
            return First(x => x.Id == id);
            }
        }
    }
