/*
 * Repository and data-loader contract for Filter_HEPALegacy: two GetFilterData overloads, one of
 * which also takes diameter.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFilter_HEPARepository : IRepository<Filter_HEPALegacy>, IDataLoaderRepository
    {
        Filter_HEPALegacy GetFilterData(string variante, string size, int diameter, int caseHeight);

        Filter_HEPALegacy GetFilterData(string variante, string size, int caseHeight);
    }
}
