/*
 * Repository for LN nozzle rows. GetAll and Where pass through to BaseRepository, and GetByKey
 * picks one row by matching six text and flag columns together.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;
using System.Linq;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class LNNozzlesRepository : BaseRepository<LNNozzles>, ILNNozzlesRepository
    {
        public LNNozzlesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {
        }

        public IEnumerable<LNNozzlesLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<LNNozzlesLegacy> Where(DataConditions.Interfaces.IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public Models.LNNozzlesLegacy GetByKey(string serie, string marketArea, bool valid, string hXType, string hXNumber, string lN)
        {
            // All six values must match at once: series, market area, the Valid flag, HX type, HX
            // number and LN. Changing any one of them, for example the HX number, selects a
            // different row.
            return First(x => x.Serie == serie && x.MarketArea == marketArea && x.Valid == valid && x.HXType == hXType && x.HXNumber == hXNumber && x.LN == lN);
        }
    }
}
