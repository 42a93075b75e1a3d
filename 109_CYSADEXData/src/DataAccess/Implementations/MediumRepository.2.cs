/*
 * Reads medium rows through MediumLegacy and adds lookups by series that build an equality
 * condition and send it through Where.
 */
using CYSADEX.Data.DataAccess.Interfaces;
using System.Collections.Generic;
using CYSADEX.Data.ClassMapping;
using CYSADEX.Data.Models;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System.Data.Common;

namespace CYSADEX.Data.DataAccess.Implementations
{
    /// <summary>CYSADEX6.DataAccess MediumRepository</summary>
    public class MediumRepository : Repository<MediumLegacy>, IMediumRepository
    {
        /// <summary>
        /// Uses the series' SerieText as the filter value, so a null series throws
        /// NullReferenceException before any query runs.
        /// </summary>
        public IEnumerable<MediumLegacy> GetBySeries(SerieLegacy series)
        {
            return GetBySeries(series.SerieText);
        }
        /// <summary>
        /// Builds an equality test on the Serie column and routes it through this class's Where, so
        /// the query runs through the same GetList path as any other condition.
        /// </summary>
        public IEnumerable<MediumLegacy> GetBySeries(string series)
        {
            return Where(new EqualCondition(MediumLegacy.Column.Serie, series));
        }
        public override System.Collections.Generic.IEnumerable<MediumLegacy> GetAll()
        {
                return MediumLegacy.GetList(CreateConnection());
        }
        
		public override IEnumerable<MediumLegacy> Where(IWhereCondition whereCondition)
        {
            DbConnection connection = CreateConnection();
                return MediumLegacy.GetList(whereCondition, connection);
        }
    }
}
