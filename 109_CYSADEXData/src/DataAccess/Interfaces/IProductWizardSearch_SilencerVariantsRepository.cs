/*
 * Extends ProductWizardSearch_SilencerVariantsLegacy reads with a single-row lookup by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IProductWizardSearch_SilencerVariantsRepository : IRepository<ProductWizardSearch_SilencerVariantsLegacy>, IDataLoaderRepository
    {
        ProductWizardSearch_SilencerVariantsLegacy GetByKey(int id);
    }
}
