/*
 * Adds to ProductWizardSearch_3_ControlComponentsLegacy reads a single row found by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IProductWizardSearch_3_ControlComponentsRepository : IRepository<ProductWizardSearch_3_ControlComponentsLegacy> , IDataLoaderRepository
    {
        ProductWizardSearch_3_ControlComponentsLegacy GetByKey(int id);
    }
}
