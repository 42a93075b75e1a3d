/*
 * Wraps the base repository for ProductWizardSearchTypes behind
 * IProductWizardSearchTypesRepository. It retypes GetAll and Where to the Legacy model and adds a
 * lookup by Id.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    /// <summary>
    /// Repository handling specific queries for the ProductWizardSearchTypes entity
    /// </summary>
    public class ProductWizardSearchTypesRepository : BaseRepository<ProductWizardSearchTypes>, IProductWizardSearchTypesRepository
        {
        public ProductWizardSearchTypesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<ProductWizardSearchTypesLegacy> GetAll()
        {
            return base.GetAll();
        }

        /// <summary>
        /// Passes the IWhereCondition through as given, so the base Where decides how a null
        /// condition is handled.
        /// </summary>
        public new IEnumerable<ProductWizardSearchTypesLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Looks up by Id using First.
        /// </summary>
        public ProductWizardSearchTypesLegacy GetByKey(int id)
            {
            return First(x => x.Id == id);
            }
        }
    }
