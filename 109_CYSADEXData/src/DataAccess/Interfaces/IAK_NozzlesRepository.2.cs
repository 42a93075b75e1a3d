/*
 * Repository and data-loader contract for AK_NozzlesLegacy: Get takes four strings, and GetByKey
 * takes the same four plus a leading valid flag.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IAK_NozzlesRepository : IRepository<AK_NozzlesLegacy>, IDataLoaderRepository
    {
        AK_NozzlesLegacy Get(string marketArea, string serie, string state, string type);

        AK_NozzlesLegacy GetByKey(bool valid, string marketArea, string serie, string state, string type);
    }
}
