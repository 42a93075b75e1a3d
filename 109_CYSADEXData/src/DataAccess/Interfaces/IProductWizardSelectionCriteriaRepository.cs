/*
 * Adds to ProductWizardSelectionCriteriaLegacy reads one row found by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IProductWizardSelectionCriteriaRepository : IRepository<ProductWizardSelectionCriteriaLegacy>, IDataLoaderRepository
    {
        ProductWizardSelectionCriteriaLegacy GetByKey(int id);
    }
}
