/*
 * Repository for DIDLegacy rows. The Get overloads return sequences by market area plus serie,
 * serie and nozzle, or air discharge type, and GetByKey returns one row.
 */
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IDIDRepository : IRepository<DIDLegacy>, IDataLoaderRepository
	{
		IEnumerable<DIDLegacy> Get(string marketArea, string serie);
		IEnumerable<DIDLegacy> Get(string marketArea, string serie, string nozzle);
		IEnumerable<DIDLegacy> Get(string marketArea, int airDischargeType);
		DIDLegacy GetByKey(int iD, string serie, string nozzle, string marketArea, bool valid);
	}
}
