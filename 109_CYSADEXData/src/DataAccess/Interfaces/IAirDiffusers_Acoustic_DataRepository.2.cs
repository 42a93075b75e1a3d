/*
 * Repository and data-loader contract for AirDiffusers_Acoustic_DataLegacy with a lookup by
 * integer id.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IAirDiffusers_Acoustic_DataRepository : IRepository<AirDiffusers_Acoustic_DataLegacy>, IDataLoaderRepository
    {
        AirDiffusers_Acoustic_DataLegacy GetByKey(int id);
    }
}
