using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the ProductWizardSearch_1_SilencerTypes table.
    /// </summary>
    public interface IProductWizardSearch_1_SilencerTypesRepository : IRepository<ProductWizardSearch_1_SilencerTypesLegacy>, IDataLoaderRepository
    {
        ProductWizardSearch_1_SilencerTypesLegacy GetByKey(int id);
    }
}
