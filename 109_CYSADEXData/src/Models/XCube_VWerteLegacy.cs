/*
 * Maps rows of the XCube_VWerte table to objects that expose a string Typ and a run of decimal
 * min/max values. The Column enum fixes both the selected columns and the index each getter reads.
 * Callers load many rows with GetList, with or without a filter, or one row with GetByKey.
 * GetByKey builds an equality filter on Typ, loads through GetList and keeps the first match.
 */
using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using System;
using System.Data.Common;
using System.Linq;
using System.ComponentModel;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// Data object for XCube_VWerte
	/// </summary>
	public class XCube_VWerteLegacy : DataCollectionItem
	{
		/// <summary>
		/// Evaluated once when the type initialises. Enum.GetNames yields the twenty member names
		/// in ordinal order, so the select list runs Typ, V_min, V_max, V1_min and so on up to
		/// V9_min.
		/// </summary>
		static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[XCube_VWerte]";
		
		/// <summary>
		/// Ordinals are positions in the select list: Typ is 0, V_min 1, V_max 2, then each Vn_min
		/// is 2n+1 and each Vn_max is 2n+2, so V3_min is 7 and V8_max is 18. Inserting a member
		/// shifts every later index in both the query and the getters together.
		/// </summary>
		public enum Column
		{
			Typ,
			V_min,
			V_max,
			V1_min,
			V1_max,
			V2_min,
			V2_max,
			V3_min,
			V3_max,
			V4_min,
			V4_max,
			V5_min,
			V5_max,
			V6_min,
			V6_max,
			V7_min,
			V7_max,
			V8_min,
			V8_max,
			V9_min
		}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public XCube_VWerteLegacy()
		: base()
		{
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public XCube_VWerteLegacy(System.Data.IDataReader rdr)
		: base(rdr)
		{
		}

		[DisplayName("Typ")]
		public virtual string Typ
		{
			get	{ return GetStringValue((int)Column.Typ); }
			set	{ }
		}
		
		[DisplayName("V_min")]
		public virtual decimal V_min
		{
			get	{ return GetNonNullableValue<decimal>((int)Column.V_min); }
			set	{ }
		}
		
		[DisplayName("V_max")]
		public virtual decimal V_max
		{
			get	{ return GetNonNullableValue<decimal>((int)Column.V_max); }
			set	{ }
		}
		
		[DisplayName("V1_min")]
		public virtual decimal V1_min
		{
			get	{ return GetNonNullableValue<decimal>((int)Column.V1_min); }
			set	{ }
		}
		
		[DisplayName("V1_max")]
		public virtual decimal V1_max
		{
			get	{ return GetNonNullableValue<decimal>((int)Column.V1_max); }
			set	{ }
		}
		
		[DisplayName("V2_min")]
		public virtual decimal V2_min
		{
			get	{ return GetNonNullableValue<decimal>((int)Column.V2_min); }
			set	{ }
		}
		
		[DisplayName("V2_max")]
		public virtual decimal V2_max
		{
			get	{ return GetNonNullableValue<decimal>((int)Column.V2_max); }
			set	{ }
		}
		
		[DisplayName("V3_min")]
		public virtual decimal V3_min
		{
			get	{ return GetNonNullableValue<decimal>((int)Column.V3_min); }
			set	{ }
		}
		
		[DisplayName("V3_max")]
		public virtual decimal V3_max
		{
			get	{ return GetNonNullableValue<decimal>((int)Column.V3_max); }
			set	{ }
		}
		
		[DisplayName("V4_min")]
		public virtual decimal V4_min
		{
			get	{ return GetNonNullableValue<decimal>((int)Column.V4_min); }
			set	{ }
		}
		
		[DisplayName("V4_max")]
		public virtual decimal V4_max
		{
			get	{ return GetNonNullableValue<decimal>((int)Column.V4_max); }
			set	{ }
		}
		
		[DisplayName("V5_min")]
		public virtual decimal V5_min
		{
			get	{ return GetNonNullableValue<decimal>((int)Column.V5_min); }
			set	{ }
		}
		
		[DisplayName("V5_max")]
		public virtual decimal V5_max
		{
			get	{ return GetNonNullableValue<decimal>((int)Column.V5_max); }
			set	{ }
		}
		
		[DisplayName("V6_min")]
		public virtual decimal V6_min
		{
			get	{ return GetNonNullableValue<decimal>((int)Column.V6_min); }
			set	{ }
		}
		
		[DisplayName("V6_max")]
		public virtual decimal V6_max
		{
			get	{ return GetNonNullableValue<decimal>((int)Column.V6_max); }
			set	{ }
		}
		
		[DisplayName("V7_min")]
		public virtual decimal V7_min
		{
			get	{ return GetNonNullableValue<decimal>((int)Column.V7_min); }
			set	{ }
		}
		
		[DisplayName("V7_max")]
		public virtual decimal V7_max
		{
			get	{ return GetNonNullableValue<decimal>((int)Column.V7_max); }
			set	{ }
		}
		
		[DisplayName("V8_min")]
		public virtual decimal V8_min
		{
			get	{ return GetNonNullableValue<decimal>((int)Column.V8_min); }
			set	{ }
		}
		
		[DisplayName("V8_max")]
		public virtual decimal V8_max
		{
			get	{ return GetNonNullableValue<decimal>((int)Column.V8_max); }
			set	{ }
		}
		
		[DisplayName("V9_min")]
		public virtual decimal V9_min
		{
			get	{ return GetNonNullableValue<decimal>((int)Column.V9_min); }
			// Like every setter in this class, this one discards the assigned value; the getter
			// only consults the row through GetNonNullableValue.
			set	{ }
		}
		
		#region SQL data access routines

		internal static DataCollection<XCube_VWerteLegacy> GetList( DbConnection cn)
		{
			return new DataCollection<XCube_VWerteLegacy>( sql, cn);
		}

		internal static DataCollection<XCube_VWerteLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// The condition's ToQuery text is joined directly onto the FROM clause, so it has to
			// start with its own separator.
			return new DataCollection<XCube_VWerteLegacy>( sql + whereCondition.ToQuery(), cn);
		}
		
		/// <summary>
		/// Wraps the single Typ equality in an AndCondition, loads the matching rows and returns
		/// the first. First throws InvalidOperationException when no row has that Typ. When several
		/// rows match, the order in which they were loaded decides which one is returned.
		/// </summary>
		internal static XCube_VWerteLegacy GetByKey(string typ, DbConnection cn)
		{
			return (from item in GetList(new AndCondition(new IWhereCondition[]{
				new EqualCondition(Column.Typ, typ)}.ToArray()), cn)
			select item).First();
		}
		
		#endregion
	}
}
