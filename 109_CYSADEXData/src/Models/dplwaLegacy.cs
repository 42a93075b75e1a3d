/*
 * Reads rows of the [dbo].[dplwa] table as objects whose properties cannot be written. The mapping
 * follows the same pattern as dpLegacy. The Column enum names, in declaration order, become the
 * select list of the static sql text, and each property reads the reader position equal to its
 * member's ordinal. Get and GetByKey combine EqualCondition filters in an AndCondition and pass it
 * to GetList, which appends the condition's text to sql and gives the result, with the connection,
 * to a DataCollection. The empty setters discard assignments, so only the row the item was built
 * from supplies values.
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
	public class dplwaLegacy : DataCollectionItem
	{
		/// <summary>
		/// There are 37 members, and order fixes the reader positions: Id is 0 and P8000_2 is 36.
		/// The first eleven members, Id through Device, have the same names and ordinals as in
		/// dpLegacy's enum. From DamperPosition onward the columns differ. Every name must match a
		/// column of [dbo].[dplwa], because it is emitted into the SQL unchanged.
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
			DamperPosition,
			Formel,
			LW_NC,
			A_EFF,
			LWA_Koeff_1,
			LWA_Koeff_2,
			LWA_Koeff_Octave_1,
			LWA_Koeff_Octave_2,
			DP_A,
			DP_B,
			/// <summary>
			/// The rest of the enum is pairs, _1 and _2, for each name from P63 to P8000. Their
			/// positions follow each other, so inserting a member earlier shifts every one of them.
			/// </summary>
			P63_1,
			P63_2,
			P125_1,
			P125_2,
			P250_1,
			P250_2,
			P500_1,
			P500_2,
			P1000_1,
			P1000_2,
			P2000_1,
			P2000_2,
			P4000_1,
			P4000_2,
			P8000_1,
			P8000_2,
		}

		/// <summary>
		/// Returns rows matching both MarketArea and Serie, regardless of Valid.
		/// </summary>
		public static DataCollection<dplwaLegacy> Get(string marketArea, string serie, DbConnection cn)
		{
			return dplwaLegacy.GetList(
					new AndCondition(
						new EqualCondition(dplwaLegacy.Column.MarketArea, marketArea),
						new EqualCondition(Column.Serie, serie)
					)
					, cn);
		}

		/// <summary>
		/// Narrows the two-argument overload further with an equality on SUPPLY_EXTRACT_AIR.
		/// </summary>
		public static DataCollection<dplwaLegacy> Get(string marketArea, string serie, string supplyExtractAir, DbConnection cn)
		{
			return dplwaLegacy.GetList(
				new AndCondition(
					new EqualCondition(dplwaLegacy.Column.MarketArea, marketArea),
					new EqualCondition(Column.Serie, serie),
					new EqualCondition(dplwaLegacy.Column.SUPPLY_EXTRACT_AIR, supplyExtractAir)
				)
				, cn
			);
		}

		/// <summary>
		/// Evaluates once, to "select Id, Serie, ..., P8000_2 from [dbo].[dplwa]", with no where
		/// clause. GetList appends any filter directly after the table name.
		/// </summary>
		static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(dplwaLegacy.Column)))} from [dbo].[dplwa]";

		[EditorBrowsable(EditorBrowsableState.Never)]
		public dplwaLegacy()
		{
		}

		/// <summary>
		/// This constructor, like the parameterless one, is hidden only from editor completion and
		/// stays public.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public dplwaLegacy(IDataReader rdr) : base(rdr) { }

		/// <summary>
		/// Id is long here, where dpLegacy uses int, and GetByKey takes a long so its filter
		/// matches this type.
		/// </summary>
		[DisplayName(@"Id")]
		public virtual long Id { get { return GetNonNullableValue<long>((int)Column.Id); } set { } }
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
		/// These flags are plain bool and are read with GetNonNullableValue, whereas dpLegacy
		/// exposes the same columns as bool?.
		/// </summary>
		[DisplayName(@"FrontDesignRound")]
		public virtual bool FrontDesignRound { get { return GetNonNullableValue<bool>((int)Column.FrontDesignRound); } set { } }
		[DisplayName(@"FrontDesignSquare")]
		public virtual bool FrontDesignSquare { get { return GetNonNullableValue<bool>((int)Column.FrontDesignSquare); } set { } }
		/// <summary>
		/// SlotSpigotDiameter is the only string here read with GetNullOrStringValue.
		/// </summary>
		[DisplayName(@"SlotSpigotDiameter")]
		public virtual string SlotSpigotDiameter { get { return GetNullOrStringValue((int)Column.SlotSpigotDiameter); } set { } }
		[DisplayName(@"Device")]
		public virtual string Device { get { return GetStringValue((int)Column.Device); } set { } }

		[DisplayName("DamperPosition")]
		public virtual short DamperPosition { get { return GetNonNullableValue<short>((int)Column.DamperPosition); } set { } }

		[DisplayName("Formel")]
		public virtual short Formel { get { return GetNonNullableValue<short>((int)Column.Formel); } set { } }

		[DisplayName("LW_NC")]
		public virtual double LW_NC { get { return GetNonNullableValue<double>((int)Column.LW_NC); } set { } }

		/// <summary>
		/// A_EFF is nullable in this type, though dpLegacy reads its A_EFF as a non-nullable
		/// double.
		/// </summary>
		[DisplayName("A_EFF")]
		public virtual double? A_EFF { get { return GetNullableValue<double>((int)Column.A_EFF); } set { } }

		[DisplayName("LWA_Koeff_1")]
		public virtual double LWA_Koeff_1 { get { return GetNonNullableValue<double>((int)Column.LWA_Koeff_1); } set { } }

		[DisplayName("LWA_Koeff_2")]
		public virtual double LWA_Koeff_2 { get { return GetNonNullableValue<double>((int)Column.LWA_Koeff_2); } set { } }

		/// <summary>
		/// The two octave coefficients are nullable, while LWA_Koeff_1 and LWA_Koeff_2 above are
		/// plain doubles. Callers must handle null only for these two.
		/// </summary>
		[DisplayName("LWA_Koeff_Octave_1")]
		public virtual double? LWA_Koeff_Octave_1 { get { return GetNullableValue<double>((int)Column.LWA_Koeff_Octave_1); } set { } }

		[DisplayName("LWA_Koeff_Octave_2")]
		public virtual double? LWA_Koeff_Octave_2 { get { return GetNullableValue<double>((int)Column.LWA_Koeff_Octave_2); } set { } }

		[DisplayName("DP_A")]
		public virtual double DP_A { get { return GetNonNullableValue<double>((int)Column.DP_A); } set { } }

		[DisplayName("DP_B")]
		public virtual double DP_B { get { return GetNonNullableValue<double>((int)Column.DP_B); } set { } }

		/// <summary>
		/// Every band value from P63_1 to P8000_2 is a nullable double, so a missing entry in any
		/// band comes back as null rather than a number.
		/// </summary>
		[DisplayName("P63_1")]
		public virtual double? P63_1 { get { return GetNullableValue<double>((int)Column.P63_1); } set { } }

		[DisplayName("P63_2")]
		public virtual double? P63_2 { get { return GetNullableValue<double>((int)Column.P63_2); } set { } }

		[DisplayName("P125_1")]
		public virtual double? P125_1 { get { return GetNullableValue<double>((int)Column.P125_1); } set { } }

		[DisplayName("P125_2")]
		public virtual double? P125_2 { get { return GetNullableValue<double>((int)Column.P125_2); } set { } }

		[DisplayName("P250_1")]
		public virtual double? P250_1 { get { return GetNullableValue<double>((int)Column.P250_1); } set { } }

		[DisplayName("P250_2")]
		public virtual double? P250_2 { get { return GetNullableValue<double>((int)Column.P250_2); } set { } }

		[DisplayName("P500_1")]
		public virtual double? P500_1 { get { return GetNullableValue<double>((int)Column.P500_1); } set { } }

		[DisplayName("P500_2")]
		public virtual double? P500_2 { get { return GetNullableValue<double>((int)Column.P500_2); } set { } }

		[DisplayName("P1000_1")]
		public virtual double? P1000_1 { get { return GetNullableValue<double>((int)Column.P1000_1); } set { } }

		[DisplayName("P1000_2")]
		public virtual double? P1000_2 { get { return GetNullableValue<double>((int)Column.P1000_2); } set { } }

		[DisplayName("P2000_1")]
		public virtual double? P2000_1 { get { return GetNullableValue<double>((int)Column.P2000_1); } set { } }

		[DisplayName("P2000_2")]
		public virtual double? P2000_2 { get { return GetNullableValue<double>((int)Column.P2000_2); } set { } }

		[DisplayName("P4000_1")]
		public virtual double? P4000_1 { get { return GetNullableValue<double>((int)Column.P4000_1); } set { } }

		[DisplayName("P4000_2")]
		public virtual double? P4000_2 { get { return GetNullableValue<double>((int)Column.P4000_2); } set { } }

		[DisplayName("P8000_1")]
		public virtual double? P8000_1 { get { return GetNullableValue<double>((int)Column.P8000_1); } set { } }

		[DisplayName("P8000_2")]
		public virtual double? P8000_2 { get { return GetNullableValue<double>((int)Column.P8000_2); } set { } }

		#region "Static helper functions"

		/// <summary>
		/// Uses sql unchanged, so every row of [dbo].[dplwa] is returned.
		/// </summary>
		internal static DataCollection<dplwaLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<dplwaLegacy>(sql, cn);
		}

		/// <summary>
		/// The condition's text is joined to sql with no separator, so ToQuery has to begin with
		/// the keyword and spacing. A null condition fails at the ToQuery call.
		/// </summary>
		internal static DataCollection<dplwaLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<dplwaLegacy>(sql + whereCondition.ToQuery(), cn);
		}

		/// <summary>
		/// All five values must match. The first matching row is returned, and an empty result
		/// makes First throw rather than return null.
		/// </summary>
		internal static dplwaLegacy GetByKey(
			 long id,
			 string serie,
			 string marketArea,
			 bool valid,
			 string sUPPLY_EXTRACT_AIR,
			DbConnection cn)
		{
			// The conditions are built as a list and passed to AndCondition as an array, which
			// differs only in form from the direct arguments used by Get.
			return dplwaLegacy.GetList(new AndCondition(new List<IWhereCondition> {
				new EqualCondition(dplwaLegacy.Column.Id, id),
				new EqualCondition(dplwaLegacy.Column.Serie, serie),
				new EqualCondition(dplwaLegacy.Column.MarketArea, marketArea),
				new EqualCondition(dplwaLegacy.Column.Valid, valid),
				new EqualCondition(dplwaLegacy.Column.SUPPLY_EXTRACT_AIR, sUPPLY_EXTRACT_AIR)
			}.ToArray()), cn).First();
		}

		#endregion
	}
}
