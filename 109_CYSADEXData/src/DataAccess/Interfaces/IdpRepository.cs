/*
 * Get returns a sequence of dpLegacy rows by market area, serie and supplyExtractAir; GetByKey
 * returns a single row and needs the integer ID and vALID as well.
 */
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IdpRepository : IRepository<dpLegacy>, IDataLoaderRepository
    {
        IEnumerable<dpLegacy> Get(string marketArea, string serie, string supplyExtractAir);
        dpLegacy GetByKey(int iD, string sERIE, string marketArea, bool vALID, string sUPPLY_EXTRACT_AIR);
    }
}
