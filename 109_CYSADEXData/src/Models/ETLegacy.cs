/*
 * Maps rows of [dbo].[ET] onto read-only properties, read by Column ordinal from a SELECT built
 * from the enum names. Lookups go through GetList with an appended condition. Get matches on
 * Serie, MarketArea and DischargeAngle and returns null when nothing matches. GetByKey adds Id and
 * Valid to the filter and throws when nothing matches. The columns from FAKTOR on are nullable
 * Doubles, unlike the numeric columns before them.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;
using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models
{
    public class ETLegacy : DataCollectionItem
    {
        /// <summary>
        /// The three EqualConditions go to AndCondition directly rather than through a list.
        /// FirstOrDefault returns null when no row matches, so callers must check the result. Valid
        /// is not part of this filter, so a matching row is returned whatever its Valid value.
        /// </summary>
        public static ETLegacy Get(string marketArea, string serie, double dischargeAngle, DbConnection cn)
        {
            return GetList(new AndCondition(new EqualCondition(Column.Serie, serie), new EqualCondition(Column.MarketArea, marketArea), new EqualCondition(Column.DischargeAngle, dischargeAngle)), cn).FirstOrDefault();
        }

		/// <summary>
		/// Expands to 'select Id, Serie, MarketArea, Valid, DischargeAngle, MAX_TEMP, FAKTOR,
		/// EXPONENT, V_EXPONENT, A0, A1, A2, TExponent from [dbo].[ET]'. Get is declared above this
		/// field, but it reads the field only when called, after the static initializer has run.
		/// </summary>
		private static string sql = String.Format("select {0} from [dbo].[ET]",
		string.Join(", ", Enum.GetNames(typeof (Column))));
		
		/// <summary>
		/// Values 0 to 12 give the SELECT position that each getter reads, so a new column goes at
		/// value 13.
		/// </summary>
		public enum Column : int
		{
			Id = 0,
			Serie = 1,
			MarketArea = 2,
			Valid = 3,
			DischargeAngle = 4,
			MAX_TEMP = 5,
			FAKTOR = 6,
			EXPONENT = 7,
			V_EXPONENT = 8,
			A0 = 9,
			A1 = 10,
			A2 = 11,
			TExponent = 12
			
		}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public ETLegacy()
		:base()
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public ETLegacy(IDataReader rdr)
		:base(rdr)
		{
		}
		
		[DisplayName("Id")]
		public virtual Int32 Id
		{
			get { return GetNonNullableValue<Int32>((int) Column.Id); }
			set { } 
		}

		[DisplayName("Serie")]
		public virtual String Serie
		{
			get { return GetStringValue((int) Column.Serie); }
			set { } 
		}

		[DisplayName("MarketArea")]
		public virtual String MarketArea
		{
			get { return GetStringValue((int) Column.MarketArea); }
			set { } 
		}

		[DisplayName("Valid")]
		public virtual Boolean Valid
		{
			get { return GetNonNullableValue<Boolean>((int) Column.Valid); }
			set { } 
		}

		[DisplayName("DischargeAngle")]
		public virtual Double DischargeAngle
		{
			get { return GetNonNullableValue<Double>((int) Column.DischargeAngle); }
			set { } 
		}

		[DisplayName("MAX_TEMP")]
		public virtual Double MAX_TEMP
		{
			get { return GetNonNullableValue<Double>((int) Column.MAX_TEMP); }
			set { } 
		}

		/// <summary>
		/// From FAKTOR through TExponent the properties are Double?, so they can report an absent
		/// value, which the properties above them cannot.
		/// </summary>
		[DisplayName("FAKTOR")]
		public virtual Double? FAKTOR
		{
			get { return GetNullableValue<Double>((int) Column.FAKTOR); }
			set { } 
		}

		[DisplayName("EXPONENT")]
		public virtual Double? EXPONENT
		{
			get { return GetNullableValue<Double>((int) Column.EXPONENT); }
			set { } 
		}

		[DisplayName("V_EXPONENT")]
		public virtual Double? V_EXPONENT
		{
			get { return GetNullableValue<Double>((int) Column.V_EXPONENT); }
			set { } 
		}

		[DisplayName("A0")]
		public virtual Double? A0
		{
			get { return GetNullableValue<Double>((int) Column.A0); }
			set { } 
		}

		[DisplayName("A1")]
		public virtual Double? A1
		{
			get { return GetNullableValue<Double>((int) Column.A1); }
			set { } 
		}

		[DisplayName("A2")]
		public virtual Double? A2
		{
			get { return GetNullableValue<Double>((int) Column.A2); }
			set { } 
		}

		[DisplayName("TExponent")]
		public virtual Double? TExponent
		{
			get { return GetNullableValue<Double>((int) Column.TExponent); }
			set { } 
		}


        internal static DataCollection<ETLegacy> GetList(DbConnection cn)
        {
            return new DataCollection<ETLegacy>(sql, cn);
        }
		   		   
        /// <summary>
        /// Appends whereCondition.ToQuery() straight after the table name; both Get and GetByKey
        /// pass their AndCondition through here.
        /// </summary>
        internal static DataCollection<ETLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
        {
            return new DataCollection<ETLegacy>(sql + whereCondition.ToQuery(), cn);
        }

        /// <summary>
        /// Filters on all five arguments, including Id and Valid. First() throws
        /// InvalidOperationException when no row matches every one of them.
        /// </summary>
        internal static ETLegacy GetByKey(int id, string serie, string marketArea, bool valid, double dischargeAngle, DbConnection cn)
        {
            return GetList(new AndCondition(new List<IWhereCondition> {
                new EqualCondition(Column.Id, id),
                new EqualCondition(Column.Serie, serie),
                new EqualCondition(Column.MarketArea, marketArea),
                new EqualCondition(Column.Valid, valid),
                new EqualCondition(Column.DischargeAngle, dischargeAngle)
            }.ToArray()), cn).First();
        }
    }
}
