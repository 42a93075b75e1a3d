/*
 * Adds to ProductWizardSearchOCstructureLegacy reads one row found by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IProductWizardSearchOCstructureRepository : IRepository<ProductWizardSearchOCstructureLegacy>, IDataLoaderRepository
    {
        ProductWizardSearchOCstructureLegacy GetByKey(int id);
    }
}
