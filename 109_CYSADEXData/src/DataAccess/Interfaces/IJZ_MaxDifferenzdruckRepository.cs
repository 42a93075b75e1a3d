/*
 * Repository and data-loader contract for JZ_MaxDifferenzdruckLegacy, with one record fetched by
 * variante.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IJZ_MaxDifferenzdruckRepository : IRepository<JZ_MaxDifferenzdruckLegacy>, IDataLoaderRepository
    {
        JZ_MaxDifferenzdruckLegacy GetJZMaxDifferenzDruckData(string variante);
    }
}
