/*
 * Adds to ProductWizardSearch_1_TypesLegacy reads a single row found by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IProductWizardSearch_1_TypesRepository : IRepository<ProductWizardSearch_1_TypesLegacy>, IDataLoaderRepository
    {
        ProductWizardSearch_1_TypesLegacy GetByKey(int id);
    }
}
