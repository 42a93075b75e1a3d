/*
 * Extends Volumeflowcontrollers_Acoustic_DataLegacy reads with a single-row lookup by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IVolumeflowcontrollers_Acoustic_DataRepository : IRepository<Volumeflowcontrollers_Acoustic_DataLegacy>, IDataLoaderRepository
    {
        Volumeflowcontrollers_Acoustic_DataLegacy GetByKey(int id);
    }
}
