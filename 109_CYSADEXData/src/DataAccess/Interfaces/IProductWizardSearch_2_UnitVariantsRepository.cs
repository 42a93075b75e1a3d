/*
 * Extends ProductWizardSearch_2_UnitVariantsLegacy reads with a single-row lookup by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IProductWizardSearch_2_UnitVariantsRepository : IRepository<ProductWizardSearch_2_UnitVariantsLegacy>, IDataLoaderRepository
    {
        ProductWizardSearch_2_UnitVariantsLegacy GetByKey(int id);
    }
}
