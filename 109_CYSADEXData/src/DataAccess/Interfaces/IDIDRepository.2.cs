/*
 * Repository and data-loader contract for DIDLegacy. Three Get overloads return sequences by
 * marketArea with serie, with serie and nozzle, or with the integer airDischargeType; GetByKey
 * returns one record.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IDIDRepository : IRepository<DIDLegacy>, IDataLoaderRepository
    {
        IEnumerable<DIDLegacy> Get(string marketArea, string serie);

        IEnumerable<DIDLegacy> Get(string marketArea, string serie, string nozzle);

        IEnumerable<DIDLegacy> Get(string marketArea, int airDischargeType);

        DIDLegacy GetByKey(int iD, string serie, string nozzle, string marketArea, bool valid);
    }
}
