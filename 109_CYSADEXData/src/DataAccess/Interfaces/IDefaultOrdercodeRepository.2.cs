/*
 * Repository and data-loader contract for Legacy_DefaultOrdercodeLegacy: Get takes serie only, and
 * GetByKey takes serie with defaultOrdercode.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IDefaultOrdercodeRepository : IRepository<Legacy_DefaultOrdercodeLegacy>, IDataLoaderRepository
    {
        Legacy_DefaultOrdercodeLegacy Get(string serie);
        Legacy_DefaultOrdercodeLegacy GetByKey(string serie, string defaultOrdercode);
    }
}
