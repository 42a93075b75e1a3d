using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    /// <summary>
    /// Lookup contract for smoke extract damper acoustic data, addressed by ID.
    /// </summary>
    public interface ISmokeExtractDampers_Acoustic_DataRepository : IRepository<SmokeExtractDampers_Acoustic_DataLegacy>, IDataLoaderRepository
    {
        SmokeExtractDampers_Acoustic_DataLegacy GetByKey(int id);
    }
}
