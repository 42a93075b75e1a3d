/*
 * Repository and data-loader contract for BEMASSUNGLegacy: Get by serie and marketArea, and
 * GetByKey adding iD and valid.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IBEMASSUNGRepository : IRepository<BEMASSUNGLegacy>, IDataLoaderRepository
    {
        BEMASSUNGLegacy Get(string serie, string marketArea);
        BEMASSUNGLegacy GetByKey(int iD, string serie, string marketArea, bool valid);
    }
}
