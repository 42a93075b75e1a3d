/*
 * Fetches a SIL_MeasuredValuesLegacy row either by integer ID or by market area, type, thickness
 * and construction, all passed as strings.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface ISIL_MeasuredValuesRepository : IRepository<SIL_MeasuredValuesLegacy>, IDataLoaderRepository
    {
        SIL_MeasuredValuesLegacy Get(string marketArea, string type, string thickness, string construction);
        SIL_MeasuredValuesLegacy GetByKey(int iD);
    }
}
