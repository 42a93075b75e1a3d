/*
 * Repository for Filter_UCALegacy rows whose GetFilterData returns the IFilter_Casting interface,
 * not the model type.
 */
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
	public interface IFilter_UCARepository : IRepository<CYSADEX.Data.Models.Filter_UCALegacy>, IDataLoaderRepository
	{
		IFilter_Casting GetFilterData(string variante, string nenngroesse);
	}
}
