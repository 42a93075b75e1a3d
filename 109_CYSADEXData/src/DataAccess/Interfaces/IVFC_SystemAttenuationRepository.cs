/*
 * Adds to VFC_SystemAttenuationLegacy reads a single row by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IVFC_SystemAttenuationRepository : IRepository<VFC_SystemAttenuationLegacy>, IDataLoaderRepository
    {
        VFC_SystemAttenuationLegacy GetByKey(int id);
    }
}
