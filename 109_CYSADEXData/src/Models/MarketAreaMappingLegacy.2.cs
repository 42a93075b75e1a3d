/*
 * Loads [dbo].[MarketAreaMapping] rows into read-only items through DataCollection; each row pairs
 * a SerieID with a MarketAreaID. The Column enum drives both the generated select list and the
 * ordinal each getter reads, so its order must match the getters. GetByKey requires both ids to
 * match at once, combining two equality conditions in an AndCondition.
 */
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;

namespace CYSADEX.Data.Models
{
    public class MarketAreaMappingLegacy : DataCollectionItem
    {
        /// <summary>
        /// Yields "select SerieID, MarketAreaID from [dbo].[MarketAreaMapping]"; SerieID is read
        /// from column 0 and MarketAreaID from column 1.
        /// </summary>
        private static string sql = string.Format(
            "select {0} from [dbo].[MarketAreaMapping]",
            string.Join(", ", Enum.GetNames(typeof(Column))));

        [EditorBrowsable(EditorBrowsableState.Never)]
        public MarketAreaMappingLegacy(){}

        [EditorBrowsable(EditorBrowsableState.Never)]
        public MarketAreaMappingLegacy(IDataReader rdr) : base(rdr){}

        [DisplayName("SerieID")]
        public virtual int SerieID
        {
            get { return GetNonNullableValue<int>((int) Column.SerieID); }
            set {}
        }
        
        [DisplayName("MarketAreaID")]
        public virtual int MarketAreaID
        {
            get { return GetNonNullableValue<int>((int) Column.MarketAreaID); }
            set {}
        }

        internal static DataCollection<MarketAreaMappingLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<MarketAreaMappingLegacy>(sql, cn);
        }

        internal static DataCollection<MarketAreaMappingLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // A condition on SerieID alone returns every mapping row for that serie, one item per
            // market area.
            return new DataCollection<MarketAreaMappingLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static MarketAreaMappingLegacy GetByKey(int serieID, int marketAreaID,DbConnection cn)
        {
		    // Both equalities must hold, and First throws InvalidOperationException if the pair
		    // does not exist.
		    return GetList(new AndCondition(
                            new List<IWhereCondition>{
                                new EqualCondition(Column.SerieID, serieID),
                                new EqualCondition(Column.MarketAreaID, marketAreaID),
                            }.ToArray()), cn).First();
        }

	    public enum Column
    	{
    		        SerieID,
        		        MarketAreaID,
        		    }
    }
}
