/*
 * Repository and data-loader contract for AirDiffusers_Aerodynamic_DataLegacy, with one record
 * fetched by integer id.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IAirDiffusers_Aerodynamic_DataRepository : IRepository<AirDiffusers_Aerodynamic_DataLegacy>, IDataLoaderRepository
    {
        AirDiffusers_Aerodynamic_DataLegacy GetByKey(int id);
    }
}
