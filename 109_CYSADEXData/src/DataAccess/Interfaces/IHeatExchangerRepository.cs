/*
 * Repository and data-loader contract for HeatExchangerLegacy. Get takes marketArea before serie,
 * while GetByKey takes serie first and adds the valid flag.
 */
using CYSADEX.Data.Models;
using CYSADEX.Data.Models.Interfaces;

namespace CYSADEX.Data.DataAccess.Interfaces
{
    public interface IHeatExchangerRepository : IRepository<HeatExchangerLegacy>, IDataLoaderRepository
    {
        HeatExchangerLegacy Get(string marketArea, string serie, string hxType);

        HeatExchangerLegacy GetByKey(string serie, string marketArea, bool valid, string hXType);
    }
}
