/*
 * Extends TJN_KoeffizientenLegacy reads with GetTJNKoeffizientenData, which takes no arguments and
 * returns a single row.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface ITJN_KoeffizientenRepository : IRepository<TJN_KoeffizientenLegacy>, IDataLoaderRepository
    {

        TJN_KoeffizientenLegacy GetTJNKoeffizientenData();
    }
}
