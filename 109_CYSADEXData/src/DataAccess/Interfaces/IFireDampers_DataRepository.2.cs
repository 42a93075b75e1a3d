/*
 * Repository and data-loader contract for FireDampers_DataLegacy, with calculation data by serie,
 * nullable sizes and an isLipSealRegion flag.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IFireDampers_DataRepository : IRepository<FireDampers_DataLegacy>, IDataLoaderRepository
    {
        FireDampers_DataLegacy GetCalcDataBySize(string serie, int? durchmesser, int? hoehe, int? breite, bool isLipSealRegion);
    }
}
