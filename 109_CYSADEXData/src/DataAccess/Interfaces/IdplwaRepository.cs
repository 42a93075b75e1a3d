/*
 * Get returns a sequence of dplwaLegacy rows by market area and serie, and an overload also takes
 * supplyExtractAir. GetByKey returns one row and, unlike the one in Idp, takes its ID as a long.
 */
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IdplwaRepository : IRepository<dplwaLegacy>, IDataLoaderRepository
    {
        IEnumerable<dplwaLegacy> Get(string marketArea, string serie);
        IEnumerable<dplwaLegacy> Get(string marketArea, string serie, string supplyExtractAir);
        dplwaLegacy GetByKey(long iD, string serie, string marketArea, bool valid, string sUPPLY_EXTRACT_AIR);
    }
}
