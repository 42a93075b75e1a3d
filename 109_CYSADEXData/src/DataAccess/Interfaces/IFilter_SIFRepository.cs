/*
 * Repository for Filter_SIFLegacy rows, found by variante and by horizontal and vertical options.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFilter_SIFRepository : IRepository<Filter_SIFLegacy>, IDataLoaderRepository
	{
		Filter_SIFLegacy GetFilterData(string variante, string horizontalOption, string verticalOption);
	}
}
