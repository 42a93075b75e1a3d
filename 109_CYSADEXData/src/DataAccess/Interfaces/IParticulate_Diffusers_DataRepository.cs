/*
 * Extends Particulate_Diffusers_DataLegacy reads with a single-row lookup by integer id.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IParticulate_Diffusers_DataRepository : IRepository<Particulate_Diffusers_DataLegacy>, IDataLoaderRepository
    {
        Particulate_Diffusers_DataLegacy GetByKey(int id);
    }
}
