/*
 * Extends ProductWizardSearchOptionsLegacy reads with a single-row lookup by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IProductWizardSearchOptionsRepository : IRepository<ProductWizardSearchOptionsLegacy>, IDataLoaderRepository
    {
        ProductWizardSearchOptionsLegacy GetByKey(int id);
    }
}
