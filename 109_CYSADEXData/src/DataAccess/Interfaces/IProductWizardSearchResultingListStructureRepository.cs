/*
 * Adds to ProductWizardSearchResultingListStructureLegacy reads one row found by its integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IProductWizardSearchResultingListStructureRepository : IRepository<ProductWizardSearchResultingListStructureLegacy>, IDataLoaderRepository
    {
        ProductWizardSearchResultingListStructureLegacy GetByKey(int id);
    }
}
