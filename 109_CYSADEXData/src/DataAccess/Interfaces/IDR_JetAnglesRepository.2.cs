/*
 * Repository and data-loader contract for DR_JetAnglesLegacy, keyed by diameter and row.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IDR_JetAnglesRepository : IRepository<DR_JetAnglesLegacy>, IDataLoaderRepository
    {
        DR_JetAnglesLegacy GetByKey(int diameter, int row);
    }
}
