/*
 * Repository for AWS_AeroDynamicDataLegacy rows. Both lookups take serie, market area and nozzle
 * type; Get adds length, while GetByKey adds id and valid flag.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IAWS_AeroDynamicDataRepository : IRepository<AWS_AeroDynamicDataLegacy>, IDataLoaderRepository
	{
		AWS_AeroDynamicDataLegacy Get(string serie, string marketArea, string length, string nozzleType);
		AWS_AeroDynamicDataLegacy GetByKey(int iD, string serie, string marketArea, bool valid, string nozzleType);
	}
}
