/*
 * Repository for heat exchanger rows with two lookups by series, market area and exchanger type.
 * The lookups differ in whether the Valid flag takes part and in which base lookup they use.
 */
using System.Collections.Generic;
using System.Linq;
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.Models;
using CYSADEX.Data.EFCore;


namespace CYSADEX.Data.EFCore.Repositories
{
    public class HeatExchangerRepository : BaseRepository<HeatExchanger>, IHeatExchangerRepository
    {
        public HeatExchangerRepository(CysadexCoreDbContext dbContext) : base(dbContext) { }

        public IEnumerable<HeatExchangerLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<HeatExchangerLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// Also requires Valid to equal the given flag, and uses the base First.
        /// </summary>
        public HeatExchangerLegacy GetByKey(string serie, string marketArea, bool valid, string hXType)
        {
            return First(x => x.Serie == serie && x.MarketArea == marketArea && x.Valid == valid && x.HXType == hXType);
        }

        /// <summary>
        /// Does not compare Valid, so rows with either flag value can match; uses FirstOrDefault.
        /// </summary>
        public HeatExchangerLegacy Get(string marketArea, string serie, string hxType)
        {
            return FirstOrDefault(x => x.MarketArea == marketArea && x.Serie == serie && x.HXType == hxType);
        }
    }
}
