/*
 * Repository and data-loader contract for Filter_SCFLegacy. GetByKey takes decimal sizes with
 * variante fourth, while GetFilterData puts variante first and takes integer sizes.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFilter_SCFRepository : IRepository<Filter_SCFLegacy>, IDataLoaderRepository
    {
        Filter_SCFLegacy GetByKey(decimal hoehe, decimal breite, decimal tiefe, string variante, decimal spanntiefe);

        Filter_SCFLegacy GetFilterData(string variante, int hoehe, int breite, int tiefe, int spanntiefe);
    }
}
