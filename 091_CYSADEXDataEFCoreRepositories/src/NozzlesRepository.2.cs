/*
 * Repository for nozzle rows. Listing and filtering pass through to BaseRepository, and GetByKey
 * selects one row by a combination of series, market area, validity, HX type and state.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class NozzlesRepository : BaseRepository<Nozzles>, INozzlesRepository
    {
        public NozzlesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<NozzlesLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<NozzlesLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        /// <summary>
        /// The row is found by series, market area, the Valid flag, HX type and State, all compared
        /// for exact equality together.
        /// </summary>
        public Models.NozzlesLegacy GetByKey(string serie, string marketArea, bool valid, string hXType, string type, string state)
        {
            return First(x => x.Serie == serie && x.MarketArea == marketArea && x.Valid == valid && x.HXType == hXType && x.State == state);
        }
    }
}
