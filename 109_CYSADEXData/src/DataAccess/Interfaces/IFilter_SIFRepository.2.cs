/*
 * Repository and data-loader contract for Filter_SIFLegacy, fetched by variante, horizontalOption
 * and verticalOption.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;
using System.Linq.Expressions;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFilter_SIFRepository : IRepository<Filter_SIFLegacy>, IDataLoaderRepository
    {
        Filter_SIFLegacy GetFilterData(string variante, string horizontalOption, string verticalOption);
    }
}
