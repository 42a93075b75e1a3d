using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Read contract for the ProductWizardSearch_2_SilencerVariants table.
    /// </summary>
    public interface IProductWizardSearch_2_SilencerVariantsRepository : IRepository<ProductWizardSearch_2_SilencerVariantsLegacy>, IDataLoaderRepository
    {
        ProductWizardSearch_2_SilencerVariantsLegacy GetByKey(int id);
    }
}
