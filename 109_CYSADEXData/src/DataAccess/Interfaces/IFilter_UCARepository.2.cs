/*
 * Repository and data-loader contract for Filter_UCALegacy whose GetFilterData returns an
 * IFilter_Casting.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFilter_UCARepository : IRepository<Filter_UCALegacy>, IDataLoaderRepository
    {
        IFilter_Casting GetFilterData(string variante, string nenngroesse);
    }
}
