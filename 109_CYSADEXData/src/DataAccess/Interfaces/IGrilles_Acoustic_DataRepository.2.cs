/*
 * Repository and data-loader contract for Grilles_Acoustic_DataLegacy with an integer-id lookup.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IGrilles_Acoustic_DataRepository : IRepository<Grilles_Acoustic_DataLegacy>, IDataLoaderRepository
    {
        Grilles_Acoustic_DataLegacy GetByKey(int id);
    }
}
