/*
 * Finds one VFC_SeriesLegacy row by the pair of series and size strings.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IVFC_SeriesRepository : IRepository<VFC_SeriesLegacy>, IDataLoaderRepository
    {
        VFC_SeriesLegacy GetByKey(string series, string size);
    }
}
