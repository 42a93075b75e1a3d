/*
 * Repository and data-loader contract for Filter_KSFSLegacy, fetched by variante plus integer
 * breite, hoehe and tiefe.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFilter_KSFSRepository : IRepository<Filter_KSFSLegacy>, IDataLoaderRepository
    {
        Filter_KSFSLegacy GetFilterData(string variante, int breite, int hoehe, int tiefe);
    }
}
