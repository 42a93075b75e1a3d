/*
 * Repository and data-loader contract for FilterTypeLegacy, keyed by serie, variante and
 * filtertyp.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFilterTypeRepository : IRepository<FilterTypeLegacy>, IDataLoaderRepository
    {
        FilterTypeLegacy GetByKey(string serie, string variante, string filtertyp);
    }
}
