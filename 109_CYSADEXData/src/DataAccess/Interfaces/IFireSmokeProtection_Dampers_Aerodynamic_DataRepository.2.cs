/*
 * Repository and data-loader contract for FireSmokeProtection_Dampers_Aerodynamic_DataLegacy,
 * adding only a lookup by integer id.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFireSmokeProtection_Dampers_Aerodynamic_DataRepository : IRepository<FireSmokeProtection_Dampers_Aerodynamic_DataLegacy>, IDataLoaderRepository
    {
        FireSmokeProtection_Dampers_Aerodynamic_DataLegacy GetByKey(int id);
    }
}
