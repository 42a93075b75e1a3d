/*
 * Reads SIL_MeasuredValues rows and returns them as SIL_MeasuredValuesLegacy. Besides pass-through
 * listing, filtering and ID lookup, it finds one measurement by the combination of market area,
 * product type, thickness and construction.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Models;
using System.Collections.Generic;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class SIL_MeasuredValuesRepository : BaseRepository<SIL_MeasuredValues>, ISIL_MeasuredValuesRepository
    {
        public SIL_MeasuredValuesRepository(CysadexCoreDbContext dbContext)
            : base(dbContext)
        {
        }

        public IEnumerable<SIL_MeasuredValuesLegacy> GetAll()
        {
            return base.GetAll();
        }

        public IEnumerable<SIL_MeasuredValuesLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public SIL_MeasuredValuesLegacy Get(string marketArea, string type, string thickness, string construction)
        {
            // Thickness arrives as text but is compared with the integer Thickness field, so it is
            // parsed first: "12" becomes 12. Null, non-numeric or out-of-range text makes
            // int.Parse throw before any query is built.
            var thicknessValue = int.Parse(thickness);
            // All four values must match exactly, and string matches are plain equality.
            // FirstOrDefault is used here, whereas GetByKey uses First.
            return this.FirstOrDefault(x => x.MarketArea == marketArea && x.ProductType == type && x.Thickness == thicknessValue && x.Construction == construction);
        }

        public SIL_MeasuredValuesLegacy GetByKey(int iD)
        {
            return this.First(x => x.ID == iD);
        }
    }
}
