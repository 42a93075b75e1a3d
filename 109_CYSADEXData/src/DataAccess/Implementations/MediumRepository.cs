/*
 * Reads MediumLegacy rows and lists the ones for a single series, given either as a SerieLegacy
 * object or as its text. Both lookups end in this class's Where, which queries the model with a
 * connection from CreateConnection.
 */
using CYSADEX.Data.DataAccess.Implementations;
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.DataAccess.Implementations
{
    public class MediumRepository : Repository<MediumLegacy>, IMediumRepository
    {
        /// <summary>
        /// Uses the object's SerieText as the filter value. A null series throws a
        /// NullReferenceException before any query runs.
        /// </summary>
        public IEnumerable<MediumLegacy> GetBySeries(SerieLegacy series)
        {
            return GetBySeries(series.SerieText);
        }

        public IEnumerable<MediumLegacy> GetBySeries(string series)
            => Where(new EqualCondition(MediumLegacy.Column.Serie, series));

        public override IEnumerable<MediumLegacy> GetAll()
        {
            return CYSADEX.Data.Models.MediumLegacy.GetList(CreateConnection());
        }

        public override IEnumerable<MediumLegacy> Where(IWhereCondition whereCondition)
        {
            var conn = CreateConnection();
            return CYSADEX.Data.Models.MediumLegacy.GetList(whereCondition, conn);
        }
    }
}
