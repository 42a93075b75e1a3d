/*
 * Repository and data-loader contract for JZ_BerechnungLegacy, fetched by variante.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IJZ_BerechnungRepository : IRepository<JZ_BerechnungLegacy>, IDataLoaderRepository
    {
        JZ_BerechnungLegacy GetJZBerechnungData(string variante);
    }
}
