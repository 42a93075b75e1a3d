/*
 * Forwards reads for ProductWizardSearch_SilencerVariants to the base repository under Legacy
 * types and adds a lookup by Id.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    /// <summary>
    /// Repository handling specific queries for the ProductWizardSearch_SilencerVariants entity
    /// </summary>
    public class ProductWizardSearch_SilencerVariantsRepository : BaseRepository<ProductWizardSearch_SilencerVariants>, IProductWizardSearch_SilencerVariantsRepository
    {
        public ProductWizardSearch_SilencerVariantsRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public new IEnumerable<ProductWizardSearch_SilencerVariantsLegacy> GetAll()
        {
            return base.GetAll();
        }

        /// <summary>
        /// Hides the base Where and forwards the condition unchanged.
        /// </summary>
        public new IEnumerable<ProductWizardSearch_SilencerVariantsLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// This is an explicit implementation of IProductWizardSearch_SilencerVariantsRepository.
        /// GetByKey is therefore reachable only through a reference of that interface type, not
        /// through the class itself.
        /// </summary>
        ProductWizardSearch_SilencerVariantsLegacy IProductWizardSearch_SilencerVariantsRepository.GetByKey(int id)
            {
            return First(x => x.Id == id);
            }
        }
    }
