/*
 * Loads [dbo].[Nozzles] rows into read-only NozzlesLegacy items: six text and flag columns
 * followed by three double values, a, b and di. The Column enum generates the select list and
 * supplies each getter's reader index, so its order is binding. GetByKey narrows the result to one
 * row by requiring all six leading columns to match at once.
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
    public class NozzlesLegacy : DataCollectionItem
    {
        /// <summary>
        /// Produces "select Serie, MarketArea, Valid, HXType, Type, State, a, b, di from
        /// [dbo].[Nozzles]", so a is index 6 and di is index 8.
        /// </summary>
        private static string sql = string.Format(
            "select {0} from [dbo].[Nozzles]",
            string.Join(", ", Enum.GetNames(typeof(Column))));

        [EditorBrowsable(EditorBrowsableState.Never)]
        public NozzlesLegacy(){}

        [EditorBrowsable(EditorBrowsableState.Never)]
        public NozzlesLegacy(IDataReader rdr) : base(rdr){}

        [DisplayName("Serie")]
        public virtual string Serie
        {
            get { return GetStringValue((int) Column.Serie); }
            set {}
        }
        
        [DisplayName("MarketArea")]
        public virtual string MarketArea
        {
            get { return GetStringValue((int) Column.MarketArea); }
            set {}
        }
        
        [DisplayName("Valid")]
        public virtual bool Valid
        {
            // Valid is part of the key in GetByKey, so passing false there looks up a row whose
            // Valid column is false.
            get { return GetNonNullableValue<bool>((int) Column.Valid); }
            set {}
        }
        
        [DisplayName("HXType")]
        public virtual string HXType
        {
            get { return GetStringValue((int) Column.HXType); }
            set {}
        }
        
        [DisplayName("Type")]
        public virtual string Type
        {
            get { return GetStringValue((int) Column.Type); }
            set {}
        }
        
        [DisplayName("State")]
        public virtual string State
        {
            get { return GetStringValue((int) Column.State); }
            set {}
        }
        
        [DisplayName("a")]
        public virtual double a
        {
            // The three trailing values are read as non-nullable doubles at ordinals 6, 7 and 8.
            get { return GetNonNullableValue<double>((int) Column.a); }
            set {}
        }
        
        [DisplayName("b")]
        public virtual double b
        {
            get { return GetNonNullableValue<double>((int) Column.b); }
            set {}
        }
        
        [DisplayName("di")]
        public virtual double di
        {
            get { return GetNonNullableValue<double>((int) Column.di); }
            set {}
        }

        internal static DataCollection<NozzlesLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<NozzlesLegacy>(sql, cn);
        }

        internal static DataCollection<NozzlesLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            // The condition text is appended directly after the table name with nothing between
            // them.
            return new DataCollection<NozzlesLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Six equalities are joined by an AndCondition, so every argument must match its column
        /// exactly; a null string argument is passed to EqualCondition unchanged. First throws when
        /// no row matches all six, and if several do, the row returned is not fixed because the
        /// query has no ORDER BY.
        /// </summary>
        internal static NozzlesLegacy GetByKey(string serie, string marketArea, bool valid, string hXType, string type, string state,DbConnection cn)
        {
		    return GetList(new AndCondition(
                            new List<IWhereCondition>{
                                new EqualCondition(Column.Serie, serie),
                                new EqualCondition(Column.MarketArea, marketArea),
                                new EqualCondition(Column.Valid, valid),
                                new EqualCondition(Column.HXType, hXType),
                                new EqualCondition(Column.Type, type),
                                new EqualCondition(Column.State, state),
                            }.ToArray()), cn).First();
        }

	    public enum Column
    	{
    		        Serie,
        		        MarketArea,
        		        Valid,
        		        HXType,
        		        Type,
        		        State,
        		        a,
        		        b,
        		        di,
        		    }
    }
}
