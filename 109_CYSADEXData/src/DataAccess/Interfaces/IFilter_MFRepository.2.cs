/*
 * Repository and data-loader contract for Filter_MFLegacy. GetByKey takes decimals ordered breite,
 * hoehe, tiefe, while GetFilterData takes integers ordered hoehe, breite, tiefe.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFilter_MFRepository : IRepository<Filter_MFLegacy>, IDataLoaderRepository
    {
        Filter_MFLegacy GetByKey(decimal breite, decimal hoehe, decimal tiefe);

        Filter_MFLegacy GetFilterData(int hoehe, int breite, int tiefe);
    }
}
