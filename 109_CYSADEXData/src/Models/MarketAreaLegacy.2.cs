/*
 * Loads [dbo].[MarketArea] rows into read-only MarketAreaLegacy items through DataCollection. The
 * select list comes from the Column enum in declaration order, and each getter reads the reader
 * column at its enum ordinal, so the enum, the query and the getters must stay in step. Filtered
 * lookups append a condition's ToQuery text to that query.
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
    public class MarketAreaLegacy : DataCollectionItem
    {
        /// <summary>
        /// Yields "select Id, Name from [dbo].[MarketArea]", so Id is read from column 0 and Name
        /// from column 1.
        /// </summary>
        private static string sql = string.Format(
            "select {0} from [dbo].[MarketArea]",
            string.Join(", ", Enum.GetNames(typeof(Column))));

        [EditorBrowsable(EditorBrowsableState.Never)]
        public MarketAreaLegacy(){}

        [EditorBrowsable(EditorBrowsableState.Never)]
        public MarketAreaLegacy(IDataReader rdr) : base(rdr){}

        [DisplayName("Id")]
        public virtual int Id
        {
            get { return GetNonNullableValue<int>((int) Column.Id); }
            // The setter is empty, so assignments are discarded and the getter still returns the
            // loaded value.
            set {}
        }
        
        [DisplayName("Name")]
        public virtual string Name
        {
            get { return GetStringValue((int) Column.Name); }
            set {}
        }

        internal static DataCollection<MarketAreaLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<MarketAreaLegacy>(sql, cn);
        }

        internal static DataCollection<MarketAreaLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is appended directly after the table name with nothing between
            // them, and a null whereCondition throws NullReferenceException.
            return new DataCollection<MarketAreaLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        internal static MarketAreaLegacy GetByKey(int id,DbConnection cn)
        {
		    // First throws InvalidOperationException when no row has this id.
		    return GetList(new AndCondition(
                            new List<IWhereCondition>{
                                new EqualCondition(Column.Id, id),
                            }.ToArray()), cn).First();
        }

	    public enum Column
    	{
    		        Id,
        		        Name,
        		    }
    }
}
