/*
 * Reads dbo.Filter_HEPA rows into read-only items indexed by the Column enum, whose names also
 * make up the SELECT list. Besides the whole-table and condition-based GetList overloads, a public
 * overload filters by variant through a literal written into the SQL text. One column is still
 * selected and readable by index, but its property is marked obsolete as an error, so code cannot
 * reference it.
 */
using System;
using System.Linq;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.Models
{
	public class Filter_HEPALegacy : CYSADEX.Data.DataCollections.DataCollectionItem
	{
		/// <summary>
		/// Single quotes in variante are doubled so the value stays inside the literal: a'b becomes
		/// 'a''b'. A null variante becomes an empty literal, giving where Variante = ''. The clause
		/// follows the closing bracket of the table name directly, and this overload is public
		/// while the others are internal.
		/// </summary>
		public static DataCollection<Filter_HEPALegacy> GetList(string variante, System.Data.Common.DbConnection cn)
		{
			return new DataCollection<Filter_HEPALegacy>($"{sql}where Variante = '{variante?.Replace("'", "''")}'", cn);
		}
		#region enums
		/// <summary>
		/// Ordinals serve as read indexes and SELECT positions at once; the single-letter entries
		/// are selected under exactly those names.
		/// </summary>
		public enum Column : int
		{
			Variante = 0,
			Nenngroesse_VDW = 1,
			Nenngroesse_Filterelement = 2,
			Durchmesser = 3,
			Gehausehoehe = 4,
			K = 5,
			M = 6,
			J = 7,
			L = 8,
			F = 9,
			U = 10,
			S = 11,
			A = 12,
			nxt = 13,
			E = 14,
			G = 15,
			Gewicht = 16,
			GeraeteGroesse = 17,
		}

		#endregion

		#region constructors
		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public Filter_HEPALegacy() { }

		[System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
		public Filter_HEPALegacy(System.Data.IDataReader rdr) : base(rdr) { }
		#endregion

		#region field values
		[System.ComponentModel.DisplayName("Variante")]
		public virtual string Variante { get { return GetStringValue((int)Column.Variante); } set { } }

		[System.ComponentModel.DisplayName("Nenngroesse_VDW")]
		public virtual string Nenngroesse_VDW { get { return GetStringValue((int)Column.Nenngroesse_VDW); } set { } }

		[System.ComponentModel.DisplayName("Nenngroesse_Filterelement")]
		public virtual string Nenngroesse_Filterelement { get { return GetStringValue((int)Column.Nenngroesse_Filterelement); } set { } }

		/// <summary>
		/// Durchmesser is int?, as are U, S, A and E; Gehausehoehe, G, Gewicht and the remaining
		/// letter columns are non-nullable int.
		/// </summary>
		[System.ComponentModel.DisplayName("Durchmesser")]
		public virtual int? Durchmesser { get { return GetNullableValue<int>((int)Column.Durchmesser); } set { } }

		[System.ComponentModel.DisplayName("Gehausehoehe")]
		public virtual int Gehausehoehe { get { return GetNonNullableValue<int>((int)Column.Gehausehoehe); } set { } }

		[System.ComponentModel.DisplayName("K")]
		public virtual int K { get { return GetNonNullableValue<int>((int)Column.K); } set { } }

		[System.ComponentModel.DisplayName("M")]
		public virtual int M { get { return GetNonNullableValue<int>((int)Column.M); } set { } }

		[System.ComponentModel.DisplayName("J")]
		public virtual int J { get { return GetNonNullableValue<int>((int)Column.J); } set { } }

		[System.ComponentModel.DisplayName("L")]
		public virtual int L { get { return GetNonNullableValue<int>((int)Column.L); } set { } }

		[System.ComponentModel.DisplayName("F")]
		public virtual int F { get { return GetNonNullableValue<int>((int)Column.F); } set { } }

		[System.ComponentModel.DisplayName("U")]
		public virtual int? U { get { return GetNullableValue<int>((int)Column.U); } set { } }

		[System.ComponentModel.DisplayName("S")]
		public virtual int? S { get { return GetNullableValue<int>((int)Column.S); } set { } }

		[System.ComponentModel.DisplayName("A")]
		public virtual int? A { get { return GetNullableValue<int>((int)Column.A); } set { } }

		/// <summary>
		/// The only string among the letter columns, read with GetNullOrStringValue.
		/// </summary>
		[System.ComponentModel.DisplayName("nxt")]
		public virtual string nxt { get { return GetNullOrStringValue((int)Column.nxt); } set { } }

		[System.ComponentModel.DisplayName("E")]
		public virtual int? E { get { return GetNullableValue<int>((int)Column.E); } set { } }

		[System.ComponentModel.DisplayName("G")]
		public virtual int G { get { return GetNonNullableValue<int>((int)Column.G); } set { } }

		[System.ComponentModel.DisplayName("Gewicht")]
		public virtual int Gewicht { get { return GetNonNullableValue<int>((int)Column.Gewicht); } set { } }

/// <summary>
/// The error flag on Obsolete makes any reference to GeraeteGroesse fail to compile, yet its enum
/// entry at 17 keeps the column in the SELECT list, so dropping the column from the table would
/// also require removing that entry.
/// </summary>
[System.Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
		[System.ComponentModel.DisplayName("GeraeteGroesse")]
		public virtual string GeraeteGroesse { get { return GetNullOrStringValue((int)Column.GeraeteGroesse); } set { } }

		#endregion

		#region get data
		/// <summary>
		/// Built once from all 18 enum names, GeraeteGroesse included.
		/// </summary>
		static string sql = string.Format($"select {string.Join(", ", Column.GetNames(typeof(Column)))} from [dbo].[Filter_HEPA]");
		internal static CYSADEX.Data.DataCollections.DataCollection<Filter_HEPALegacy> GetList(System.Data.Common.DbConnection cn) { return new CYSADEX.Data.DataCollections.DataCollection<Filter_HEPALegacy>(sql, cn); }
		/// <summary>
		/// Unlike the variant overload, this one leaves the clause keyword and any quoting entirely
		/// to the condition's ToQuery text.
		/// </summary>
		internal static CYSADEX.Data.DataCollections.DataCollection<Filter_HEPALegacy> GetList(CYSADEX.Data.DataConditions.Interfaces.IWhereCondition whereCondition, System.Data.Common.DbConnection cn) { return new CYSADEX.Data.DataCollections.DataCollection<Filter_HEPALegacy>(sql + whereCondition.ToQuery(), cn); }
		#endregion
	}
}
