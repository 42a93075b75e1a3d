/*
 * Lets a VFC_Acoustic_CoefficientsLegacy row be fetched by a single acoustic_Key string.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IVFC_Acoustic_CoefficientsRepository : IRepository<VFC_Acoustic_CoefficientsLegacy>, IDataLoaderRepository
    {
        VFC_Acoustic_CoefficientsLegacy GetByKey(string acoustic_Key);
    }
}
