/*
 * Reads the eight double coefficients K1 to K8 of the TJN_Koeffizienten table as read-only row
 * objects. GetList builds a DataCollection from a fixed select, optionally narrowed by a where
 * condition, and the property getters read each value by column position. No key lookup is defined
 * here, so callers either take the whole list or pass a condition.
 */
using System;
using System.Data;
using System.ComponentModel;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataCollections;

namespace CYSADEX.Data.Models
{
	public class TJN_KoeffizientenLegacy : DataCollectionItem
	{
		#region construct ---------------------------------------

		[EditorBrowsable(EditorBrowsableState.Never)]
		public TJN_KoeffizientenLegacy()
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public TJN_KoeffizientenLegacy (IDataReader rdr) : base (rdr)
		{
		}

		#endregion

		#region collection --------------------------------------
		/// <summary>
		/// Built once from the Column names in declaration order, giving select K1, K2, K3, K4, K5,
		/// K6, K7, K8 from [dbo].[TJN_Koeffizienten]; the getters depend on that order because they
		/// pass each member's enum position as the column index.
		/// </summary>
		private static string sql = string.Format("select {0} from [dbo].[TJN_Koeffizienten]", string.Join(", ", Enum.GetNames(typeof(Column))));

		internal static DataCollection<TJN_KoeffizientenLegacy> GetList(System.Data.Common.DbConnection cn)
		{
			return new DataCollection<TJN_KoeffizientenLegacy>(sql, cn);
		}
		/// <summary>
		/// The ToQuery text is appended straight after the closing bracket of the table name, so it
		/// must supply the whole clause including a leading space; a null condition fails on the
		/// ToQuery call before any query runs.
		/// </summary>
		internal static DataCollection<TJN_KoeffizientenLegacy> GetList(IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
		{
			return new DataCollection<TJN_KoeffizientenLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		#endregion

		#region constants ---------------------------------------

		/// <summary>
		/// Declaration order is the column position. Reordering moves the select list and every
		/// getter index together, but a member with no matching table column makes every query on
		/// this table fail.
		/// </summary>
		public enum Column
		{
			K1,
			K2,
			K3,
			K4,
			K5,
			K6,
			K7,
			K8,
		}
		#endregion

		#region properties

		/// <summary>
		/// Wraps the database column [TJN_Koeffizienten].[K1]
		/// </summary>
		[DisplayName("K1")]
		public virtual double K1
		{
			// Returns a plain double, not a nullable one, so the column is treated as always
			// holding a value.
			get {return GetNonNullableValue<double>((int)Column.K1);}
			// The setter discards any assigned value; the property always reports what was read
			// from the row.
			set { }
		}

		/// <summary>
		/// Wraps the database column [TJN_Koeffizienten].[K2]
		/// </summary>
		[DisplayName("K2")]
		public virtual double K2
		{
			get {return GetNonNullableValue<double>((int)Column.K2);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [TJN_Koeffizienten].[K3]
		/// </summary>
		[DisplayName("K3")]
		public virtual double K3
		{
			get {return GetNonNullableValue<double>((int)Column.K3);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [TJN_Koeffizienten].[K4]
		/// </summary>
		[DisplayName("K4")]
		public virtual double K4
		{
			get {return GetNonNullableValue<double>((int)Column.K4);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [TJN_Koeffizienten].[K5]
		/// </summary>
		[DisplayName("K5")]
		public virtual double K5
		{
			get {return GetNonNullableValue<double>((int)Column.K5);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [TJN_Koeffizienten].[K6]
		/// </summary>
		[DisplayName("K6")]
		public virtual double K6
		{
			get {return GetNonNullableValue<double>((int)Column.K6);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [TJN_Koeffizienten].[K7]
		/// </summary>
		[DisplayName("K7")]
		public virtual double K7
		{
			get {return GetNonNullableValue<double>((int)Column.K7);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [TJN_Koeffizienten].[K8]
		/// </summary>
		[DisplayName("K8")]
		public virtual double K8
		{
			get {return GetNonNullableValue<double>((int)Column.K8);}
			set { }
		}
		#endregion
	}
}
