/*
 * Adds to SerieLegacy reads one row by integer serie ID.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface ISerieRepository : IRepository<SerieLegacy>, IDataLoaderRepository
    {
        SerieLegacy GetByKey(int serieID);
    }
}
