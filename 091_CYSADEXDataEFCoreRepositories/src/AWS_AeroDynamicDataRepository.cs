/*
 * Repository for AWS_AeroDynamicData rows with a tolerant lookup that fixes the length for some
 * series, plus a strict lookup by the full key including Valid.
 */
namespace CYSADEX.Data.EFCore.Repositories
{
    using System.Collections.Generic;
    using System.Linq.Expressions;
    using DataAccess.Interfaces;
    using DataConditions.Interfaces;
    using Models;

    public class AWS_AeroDynamicDataRepository : BaseRepository<AWS_AeroDynamicData>, IAWS_AeroDynamicDataRepository
    {
        public AWS_AeroDynamicDataRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        { }

        /// <summary>
        /// Hides the base GetAll with a Legacy-typed result served from the base cache.
        /// </summary>
        public new IEnumerable<AWS_AeroDynamicDataLegacy> GetAll()
        {
            return base.GetAll();
        }

        public new IEnumerable<AWS_AeroDynamicDataLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public AWS_AeroDynamicDataLegacy Get(string serie, string marketArea, string length, string nozzleType)
        {
            // Series TDE always matches Length "1000" and BID matches "900", whatever length was
            // passed; other series use length. E.g. Get("BID", area, "1200", type) finds the "900"
            // row. Returns null when nothing matches.
            return FirstOrDefault(x => x.MarketArea == marketArea && x.Serie == serie && x.NozzleType == nozzleType && x.Length == ((serie == "TDE" ? "1000" : (serie == "BID" ? "900" : length))));
        }

        public AWS_AeroDynamicDataLegacy GetByKey(int iD, string serie, string marketArea, bool valid, string nozzleType)
        {
            // Valid is matched as passed, so invalid rows can be fetched; throws
            // InvalidOperationException when no row matches.
            return First(x => x.Id == iD && x.MarketArea == marketArea && x.Serie == serie && x.NozzleType == nozzleType && x.Valid == valid);
        }
    }
}
