/*
 * Repository and data-loader contract for Filter_HEPA_TFPLegacy: two GetFilterData overloads, one
 * of which also takes diameter.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFilter_HEPA_TFPRepository : IRepository<Filter_HEPA_TFPLegacy>, IDataLoaderRepository
    {
        Filter_HEPA_TFPLegacy GetFilterData(string variante, string size, int diameter, int caseHeight);

        Filter_HEPA_TFPLegacy GetFilterData(string variante, string size, int caseHeight);
    }
}
