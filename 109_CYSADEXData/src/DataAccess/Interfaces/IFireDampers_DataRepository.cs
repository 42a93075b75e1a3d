/*
 * Repository for FireDampers_DataLegacy rows. The calculation-data lookup takes serie, nullable
 * sizes and an isLipSealRegion flag.
 */
using CYSADEX.Data.Models;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFireDampers_DataRepository : IRepository<FireDampers_DataLegacy>, IDataLoaderRepository
	{
		FireDampers_DataLegacy GetCalcDataBySize(string serie, int? durchmesser, int? hoehe, int? breite, bool isLipSealRegion);
	}
}
