/*
 * Adds to TJN_MassangabenLegacy reads a single row selected by an integer groesse.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface ITJN_MassangabenRepository : IRepository<TJN_MassangabenLegacy>, IDataLoaderRepository
    {

        TJN_MassangabenLegacy GetTJNMassangabenData(int groesse);
    }
}
