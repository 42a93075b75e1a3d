/*
 * Repository and data-loader contract for Grilles_Aerodynamic_DataLegacy with an integer-id
 * lookup.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IGrilles_Aerodynamic_DataRepository : IRepository<Grilles_Aerodynamic_DataLegacy>, IDataLoaderRepository
    {
        Grilles_Aerodynamic_DataLegacy GetByKey(int id);
    }
}
