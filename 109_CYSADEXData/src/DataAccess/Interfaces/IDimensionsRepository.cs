/*
 * Repository for DimensionsLegacy rows: every row for an order-code id, or one row by dimensions
 * id.
 */
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IDimensionsRepository : IRepository<DimensionsLegacy>, IDataLoaderRepository
	{
		IEnumerable<DimensionsLegacy> GetByOrderCodeId(int ordercodeId);
		DimensionsLegacy GetByKey(int dimensionsID);
	}
}
