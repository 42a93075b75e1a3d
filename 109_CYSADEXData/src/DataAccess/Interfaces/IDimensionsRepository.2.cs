/*
 * Repository and data-loader contract for DimensionsLegacy: a sequence by ordercodeId, or one
 * record by dimensionsID.
 */
using System.Collections.Generic;
using System.Linq.Expressions;
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IDimensionsRepository : IRepository<DimensionsLegacy>, IDataLoaderRepository
    {
        IEnumerable<DimensionsLegacy> GetByOrderCodeId(int ordercodeId);

        DimensionsLegacy GetByKey(int dimensionsID);
    }
}
