/*
 * Finds one VFC_Volumeflows_VFLLegacy row by a unit string and an integer size.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IVFC_Volumeflows_VFLRepository : IRepository<VFC_Volumeflows_VFLLegacy>, IDataLoaderRepository
    {
        VFC_Volumeflows_VFLLegacy GetByKey(string unit, int size);
    }
}
