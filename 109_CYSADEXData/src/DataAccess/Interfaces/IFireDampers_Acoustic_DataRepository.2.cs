/*
 * Repository and data-loader contract for FireDampers_Acoustic_DataLegacy with an integer-id
 * lookup.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFireDampers_Acoustic_DataRepository : IRepository<FireDampers_Acoustic_DataLegacy>, IDataLoaderRepository
    {
        FireDampers_Acoustic_DataLegacy GetByKey(int id);
    }
}
