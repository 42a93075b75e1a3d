/*
 * Looks up QLD_Regression_octavebandLegacy rows with a single integer frequency as the whole key.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IQLD_Regression_octavebandRepository : IRepository<QLD_Regression_octavebandLegacy>, IDataLoaderRepository
    {
        QLD_Regression_octavebandLegacy GetByKey(int frequency);
    }
}
