/*
 * Repository and data-loader contract for Filter_KSFSSPLegacy, fetched by variante plus integer
 * breite, hoehe and tiefe.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFilter_KSFSSPRepository : IRepository<Filter_KSFSSPLegacy>, IDataLoaderRepository
    {
        Filter_KSFSSPLegacy GetFilterData(string variante, int breite, int hoehe, int tiefe);
    }
}
