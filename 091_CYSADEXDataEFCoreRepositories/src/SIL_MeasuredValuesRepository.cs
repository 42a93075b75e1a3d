/*
 * Reads SIL_MeasuredValues rows as SIL_MeasuredValuesLegacy objects through BaseRepository. It
 * adds a lookup by four attributes that first turns the thickness text into a number.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.EFCore.Repositories
{
    public class SIL_MeasuredValuesRepository : BaseRepository<SIL_MeasuredValues>, ISIL_MeasuredValuesRepository
    {
        public SIL_MeasuredValuesRepository(CysadexCoreDbContext dbContext) : base(dbContext)
        {

        }

        /// <summary>
        /// Gets all.
        /// </summary>
        /// <returns>IEnumerable&lt;SIL_MeasuredValues&gt;.</returns>
        public new IEnumerable<SIL_MeasuredValuesLegacy> GetAll()
        {
            // Hides the base GetAll with the legacy element type.
            return base.GetAll();
        }

        /// <summary>
        /// Where the specified conditions.
        /// </summary>
        /// <param name="conditions">The conditions.</param>
        /// <returns>IEnumerable&lt;SIL_MeasuredValues&gt;.</returns>
        public new IEnumerable<SIL_MeasuredValuesLegacy> Where(IWhereCondition conditions)
        {
            return base.Where(conditions);
        }

        public SIL_MeasuredValuesLegacy Get(string marketArea, string type, string thickness, string construction)
        {
            // The text is parsed before the query so the lambda compares ints. For example, "25"
            // becomes 25, while null, non-numeric text or a value beyond int range throws here,
            // before any data access.
            int intThickness = int.Parse(thickness);

            return FirstOrDefault(x => x.MarketArea == marketArea && x.ProductType == type && x.Thickness == intThickness && x.Construction == construction);
        }

        public SIL_MeasuredValuesLegacy GetByKey(int iD)
        {
            // Key lookup on ID through the base First.
            return First(x => x.ID == iD);
        }
    }
}
