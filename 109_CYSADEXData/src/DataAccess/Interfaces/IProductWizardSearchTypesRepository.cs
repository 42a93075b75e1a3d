/*
 * Extends ProductWizardSearchTypesLegacy reads with one row by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IProductWizardSearchTypesRepository : IRepository<ProductWizardSearchTypesLegacy>, IDataLoaderRepository
    {
        ProductWizardSearchTypesLegacy GetByKey(int id);
    }
}
