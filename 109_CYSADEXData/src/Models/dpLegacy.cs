/*
 * Reads rows of the [dbo].[dp] table as objects whose properties cannot be written. The Column
 * enum drives both halves of the mapping: its names, joined in declaration order, form the select
 * list of the static sql text, and each property reads its value from the reader position given by
 * casting its Column member to int. The public Get overloads and the internal GetByKey build an
 * AndCondition of EqualCondition filters and pass it to GetList. GetList appends the condition's
 * query text to sql and gives the result, with the connection, to a DataCollection. The property
 * setters do nothing, so values come only from the row the item was built from.
 */
using System;
using System.Linq;
using System.Data;
using System.Collections.Generic;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using System.Data.Common;
using CYSADEX.Data.DataConditions.Interfaces;
using System.ComponentModel;

namespace CYSADEX.Data.Models
{
	public class dpLegacy : DataCollectionItem
	{
		/// <summary>
		/// Member order matters: the select list is generated in this order and each property reads
		/// by the member's ordinal, so Id is position 0 and Temp is position 31. Each name is also
		/// emitted into the SQL exactly as written, so it must match a column of [dbo].[dp]. Adding
		/// or moving a member shifts the query and the reads together, but a name with no matching
		/// column makes the query fail.
		/// </summary>
		public enum Column : int
		{
			Id,
			Serie,
			MarketArea,
			Valid,
			SUPPLY_EXTRACT_AIR,
			AeroDynamicKey,
			HorizontalVertical,
			FrontDesignRound,
			FrontDesignSquare,
			SlotSpigotDiameter,
			Device,
			ZETA_DA,
			D,
			LAENGE,
			A_EFF,
			FORMEL,
			ZETA,
			DP_C1,
			DP_C2,
			DP_C3,
			LWA_C1,
			LWA_C2,
			LWA_C3,
			LWA_C4,
			NC_C1,
			NC_C2,
			NC_C3,
			NC_C4,
			KORR,
			RELSPEC,
			NREC,
			Temp,
		}

		/// <summary>
		/// Only rows matching both MarketArea and Serie come back. Valid is not filtered, so rows
		/// with either Valid value are included.
		/// </summary>
		public static DataCollection<dpLegacy> Get(string marketArea, string serie, DbConnection cn)
		{
			return dpLegacy.GetList(
					new AndCondition(
						new EqualCondition(dpLegacy.Column.MarketArea, marketArea),
						new EqualCondition(Column.Serie, serie)
					)
					, cn);
		}

		/// <summary>
		/// Same as the two-argument overload, with a further equality on SUPPLY_EXTRACT_AIR joined
		/// into the same AND.
		/// </summary>
		public static DataCollection<dpLegacy> Get(string marketArea, string serie, string supplyExtractAir, DbConnection cn)
		{
			return dpLegacy.GetList(
				new AndCondition(
					new EqualCondition(dpLegacy.Column.MarketArea, marketArea),
					new EqualCondition(Column.Serie, serie),
					new EqualCondition(dpLegacy.Column.SUPPLY_EXTRACT_AIR, supplyExtractAir)
				)
				, cn
			);
		}

		/// <summary>
		/// Built once, when the type is initialised, as "select Id, Serie, MarketArea, Valid, ...,
		/// Temp from [dbo].[dp]". It has no where clause of its own.
		/// </summary>
		static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(dpLegacy.Column)))} from [dbo].[dp]";

		/// <summary>
		/// EditorBrowsable only hides these constructors from editor completion. They remain public
		/// and callable.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public dpLegacy()
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public dpLegacy(IDataReader rdr) : base(rdr) { }

		/// <summary>
		/// The getter reads the current row at the Column ordinal, and the empty setter discards
		/// any assignment. Columns exposed as plain value types go through GetNonNullableValue.
		/// Columns exposed as nullable types go through GetNullableValue, so a missing value can
		/// surface as null.
		/// </summary>
		[DisplayName(@"Id")]
		public virtual int Id { get { return GetNonNullableValue<int>((int)Column.Id); } set { } }
		[DisplayName(@"Serie")]
		public virtual string Serie { get { return GetStringValue((int)Column.Serie); } set { } }
		[DisplayName(@"MarketArea")]
		public virtual string MarketArea { get { return GetStringValue((int)Column.MarketArea); } set { } }
		[DisplayName(@"Valid")]
		public virtual bool Valid { get { return GetNonNullableValue<bool>((int)Column.Valid); } set { } }
		[DisplayName(@"SUPPLY_EXTRACT_AIR")]
		public virtual string SUPPLY_EXTRACT_AIR { get { return GetStringValue((int)Column.SUPPLY_EXTRACT_AIR); } set { } }
		[DisplayName(@"AeroDynamicKey")]
		public virtual string AeroDynamicKey { get { return GetStringValue((int)Column.AeroDynamicKey); } set { } }
		[DisplayName(@"HorizontalVertical")]
		public virtual string HorizontalVertical { get { return GetStringValue((int)Column.HorizontalVertical); } set { } }
		/// <summary>
		/// These two flags are bool?, so a missing value shows as null. The same columns in
		/// dplwaLegacy are plain bool.
		/// </summary>
		[DisplayName(@"FrontDesignRound")]
		public virtual bool? FrontDesignRound { get { return GetNullableValue<bool>((int)Column.FrontDesignRound); } set { } }
		[DisplayName(@"FrontDesignSquare")]
		public virtual bool? FrontDesignSquare { get { return GetNullableValue<bool>((int)Column.FrontDesignSquare); } set { } }
		/// <summary>
		/// SlotSpigotDiameter is the only string column in this type read with GetNullOrStringValue
		/// rather than GetStringValue.
		/// </summary>
		[DisplayName(@"SlotSpigotDiameter")]
		public virtual string SlotSpigotDiameter { get { return GetNullOrStringValue((int)Column.SlotSpigotDiameter); } set { } }
		[DisplayName(@"Device")]
		public virtual string Device { get { return GetStringValue((int)Column.Device); } set { } }
		[DisplayName(@"ZETA_DA")]
		public virtual string ZETA_DA { get { return GetStringValue((int)Column.ZETA_DA); } set { } }

		[DisplayName("D")]
		public virtual double D { get { return GetNonNullableValue<double>((int)Column.D); } set { } }

		/// <summary>
		/// LAENGE is the only nullable numeric property in this type. Every other number is read as
		/// non-nullable.
		/// </summary>
		[DisplayName("LAENGE")]
		public virtual short? LAENGE { get { return GetNullableValue<short>((int)Column.LAENGE); } set { } }

		[DisplayName("A_EFF")]
		public virtual double A_EFF { get { return GetNonNullableValue<double>((int)Column.A_EFF); } set { } }

		[DisplayName("FORMEL")]
		public virtual short FORMEL { get { return GetNonNullableValue<short>((int)Column.FORMEL); } set { } }

		[DisplayName("ZETA")]
		public virtual double ZETA { get { return GetNonNullableValue<double>((int)Column.ZETA); } set { } }

		[DisplayName("DP_C1")]
		public virtual double DP_C1 { get { return GetNonNullableValue<double>((int)Column.DP_C1); } set { } }

		[DisplayName("DP_C2")]
		public virtual double DP_C2 { get { return GetNonNullableValue<double>((int)Column.DP_C2); } set { } }

		[DisplayName("DP_C3")]
		public virtual double DP_C3 { get { return GetNonNullableValue<double>((int)Column.DP_C3); } set { } }

		[DisplayName("LWA_C1")]
		public virtual double LWA_C1 { get { return GetNonNullableValue<double>((int)Column.LWA_C1); } set { } }

		[DisplayName("LWA_C2")]
		public virtual double LWA_C2 { get { return GetNonNullableValue<double>((int)Column.LWA_C2); } set { } }

		[DisplayName("LWA_C3")]
		public virtual double LWA_C3 { get { return GetNonNullableValue<double>((int)Column.LWA_C3); } set { } }

		[DisplayName("LWA_C4")]
		public virtual double LWA_C4 { get { return GetNonNullableValue<double>((int)Column.LWA_C4); } set { } }

		[DisplayName("NC_C1")]
		public virtual double NC_C1 { get { return GetNonNullableValue<double>((int)Column.NC_C1); } set { } }

		[DisplayName("NC_C2")]
		public virtual double NC_C2 { get { return GetNonNullableValue<double>((int)Column.NC_C2); } set { } }

		[DisplayName("NC_C3")]
		public virtual double NC_C3 { get { return GetNonNullableValue<double>((int)Column.NC_C3); } set { } }

		[DisplayName("NC_C4")]
		public virtual double NC_C4 { get { return GetNonNullableValue<double>((int)Column.NC_C4); } set { } }

		[DisplayName("KORR")]
		public virtual double KORR { get { return GetNonNullableValue<double>((int)Column.KORR); } set { } }

		[DisplayName("RELSPEC")]
		public virtual string RELSPEC { get { return GetStringValue((int)Column.RELSPEC); } set { } }

		[DisplayName("NREC")]
		public virtual double NREC { get { return GetNonNullableValue<double>((int)Column.NREC); } set { } }

		[DisplayName("Temp")]
		public virtual short Temp { get { return GetNonNullableValue<short>((int)Column.Temp); } set { } }

		#region "Static helper functions"

		/// <summary>
		/// Without a condition, the query text is sql alone, so every row of the table is returned.
		/// </summary>
		internal static DataCollection<dpLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<dpLegacy>(sql, cn);
		}

		/// <summary>
		/// The condition text is appended directly after the table name with no separator, so
		/// ToQuery must supply the leading keyword and spacing. A null condition fails on the
		/// ToQuery call before any query runs.
		/// </summary>
		internal static DataCollection<dpLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<dpLegacy>(sql + whereCondition.ToQuery(), cn);
		}

		/// <summary>
		/// Matches all five key values at once and takes the first row. If no row matches, First
		/// throws instead of returning null, and any further matches are ignored.
		/// </summary>
		internal static dpLegacy GetByKey(
			 int id,
			 string serie,
			 string marketArea,
			 bool valid,
			 string sUPPLY_EXTRACT_AIR,
			DbConnection cn)
		{
			// The conditions are gathered in a list and turned into an array for AndCondition,
			// whereas the Get overloads pass them to AndCondition directly.
			return dpLegacy.GetList(new AndCondition(new List<IWhereCondition> {
				new EqualCondition(dpLegacy.Column.Id, id),
				new EqualCondition(dpLegacy.Column.Serie, serie),
				new EqualCondition(dpLegacy.Column.MarketArea, marketArea),
				new EqualCondition(dpLegacy.Column.Valid, valid),
				new EqualCondition(dpLegacy.Column.SUPPLY_EXTRACT_AIR, sUPPLY_EXTRACT_AIR)
			}.ToArray()), cn).First();
		}

		#endregion
	}
}
