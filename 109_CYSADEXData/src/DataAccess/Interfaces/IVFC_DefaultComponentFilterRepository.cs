/*
 * Finds one VFC_DefaultComponentFilterLegacy row by the pair of series and control component
 * strings.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IVFC_DefaultComponentFilterRepository : IRepository<VFC_DefaultComponentFilterLegacy>, IDataLoaderRepository
    {
        VFC_DefaultComponentFilterLegacy GetByKey(string series, string controlComponent);
    }
}
