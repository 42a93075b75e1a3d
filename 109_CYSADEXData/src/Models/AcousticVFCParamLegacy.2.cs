/*
 * Maps rows of the [AcousticVFCParam] table to objects and offers loaders filtered by Serie,
 * SerieExt, Groesse, Typ and Daemmschale. As in the other models, the select list follows the
 * Column enum, and each getter reads the field whose ordinal matches its member's position. The
 * *_ValueOrNaN properties wrap the nullable double columns and report a missing value as
 * double.NaN. The GetListBySerieAndTyp overloads write their WHERE clauses as literal text,
 * escaping strings through Quote, and order results by Sort.
 */
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using System;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Linq;
namespace CYSADEX.Data.Models
{
	public class AcousticVFCParamLegacy : DataCollectionItem
	{
		/// <summary>
		/// Same enum-driven select list, from Serie (ordinal 0) to SerieExt (ordinal 14); this
		/// table name has no schema prefix.
		/// </summary>
		static private string sql = $@"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [AcousticVFCParam]";
		public enum Column
		{
			Serie,
			Frequenz,
			K_vol,
			K_dp,
			K_a_s,
			C,
			Daemmschale,
			Groesse,
			De,
			Zeta,
			Korrektur,
			Typ,
			ABewertung,
			Sort,
			SerieExt,
		}

		/// <summary>
		/// Delegates to GetList(IWhereCondition, DbConnection) further down with a single equality
		/// test on Serie.
		/// </summary>
		internal static DataCollection<AcousticVFCParamLegacy> GetList(string serie, DbConnection cn)
		{
			return GetList(new EqualCondition(Column.Serie, serie), cn);
		}

		/// <summary>
		/// Returns NaN when K_vol has no value and the value itself otherwise: a null column gives
		/// NaN, 2.5 gives 2.5. The other *_ValueOrNaN properties follow the same rule for their own
		/// columns.
		/// </summary>
		[DisplayName("K_vol")]
		public virtual double K_vol_ValueOrNaN
		{
			get
			{
				if (!K_vol.HasValue)
					return double.NaN;
				return K_vol.GetValueOrDefault();
			}
			set
			{
				K_vol = value;
			}
		}

		[DisplayName("K_dp")]
		public virtual double K_dp_ValueOrNaN
		{
			get
			{
				if (!K_dp.HasValue)
					return double.NaN;
				return K_dp.GetValueOrDefault();
			}
			set
			{
				K_dp = value;
			}
		}

		[DisplayName("K_a_s")]
		public virtual double K_a_s_ValueOrNaN
		{
			get
			{
				if (!K_a_s.HasValue)
					return double.NaN;
				return K_a_s.GetValueOrDefault();
			}
			set
			{
				K_a_s = value;
			}
		}

		[DisplayName("C")]
		public virtual double C_ValueOrNaN
		{
			get
			{
				if (!C.HasValue)
					return double.NaN;
				return C.GetValueOrDefault();
			}
			set
			{
				C = value;
			}
		}


		[DisplayName("De")]
		public virtual double De_ValueOrNaN
		{
			get
			{
				if (!De.HasValue)
					return double.NaN;
				return De.GetValueOrDefault();
			}
			set
			{
				De = value;
			}
		}

		[DisplayName("Zeta")]
		public virtual double Zeta_ValueOrNaN
		{
			get
			{
				if (!Zeta.HasValue)
					return double.NaN;
				return Zeta.GetValueOrDefault();
			}
			set
			{
				Zeta = value;
			}
		}


		[DisplayName("Korrektur")]
		public virtual double Korrektur_ValueOrNaN
		{
			get
			{
				if (!Korrektur.HasValue)
					return double.NaN;
				return Korrektur.GetValueOrDefault();
			}
			set
			{
				Korrektur = value;
			}
		}

		#region Internal Accesibility

		/// <summary>
		/// Doubles every single quote so the value can sit inside a SQL string literal, so a'b
		/// becomes a''b. A null input returns null, which string interpolation writes as empty
		/// text, so the comparison in the query becomes = ''.
		/// </summary>
		private static string Quote(string value)
		{
			return value?.Replace("'", "''");
		}

		internal static DataCollection<AcousticVFCParamLegacy> GetListBySerieAndTyp(string serie, string SerieExt, int typ, bool cladding, DbConnection cn)
		{
			// Convert.ToInt32 turns cladding into 1 or 0, and typ is written as a plain number.
			// For example, serie X, SerieExt Y, typ 2 and cladding true give: where [Serie] = 'X'
			// And [SerieExt] = 'Y' And [Typ] = 2 And [Daemmschale] = 1 And Groesse = 0 order by
			// [Sort].
			return new DataCollection<AcousticVFCParamLegacy>($@"{sql} where [{Column.Serie.ToString()}] = '{Quote(serie)}' And [{Column.SerieExt.ToString()}] = '{Quote(SerieExt)}' And [{Column.Typ.ToString()}] = {typ} And [{Column.Daemmschale.ToString()}] = {Convert.ToInt32(cladding)} And Groesse = 0 order by [Sort]", cn);
		}

		internal static DataCollection<AcousticVFCParamLegacy> GetListBySerieAndTyp(string serie, string SerieExt, int size, DbConnection cn)
		{
			// This overload filters on size through Groesse and does not restrict Typ or
			// Daemmschale.
			return new DataCollection<AcousticVFCParamLegacy>($@"{sql} where [{Column.Serie.ToString()}] = '{Quote(serie)}' And [{Column.SerieExt.ToString()}] = '{Quote(SerieExt)}' And [{Column.Groesse.ToString()}] = {size.ToString()} order by [Sort]", cn);
		}

		internal static DataCollection<AcousticVFCParamLegacy> GetListBySerieAndTyp(string serie, string SerieExt, int size, int typ, bool hasCladding, DbConnection cn)
		{
			// Combines both filters: the given size replaces the fixed Groesse = 0 of the first
			// overload, and the Typ and Daemmschale tests are kept.
			return new DataCollection<AcousticVFCParamLegacy>($@"{sql} where [{Column.Serie.ToString()}] = '{Quote(serie)}' And [{Column.SerieExt.ToString()}] = '{Quote(SerieExt)}' And [{Column.Groesse.ToString()}] = {size} And [{Column.Typ.ToString()}] = {typ}  And [{Column.Daemmschale.ToString()}] = {Convert.ToInt32(hasCladding)} order by [Sort]", cn);
		}

		#endregion

		#region Generated properties

		[EditorBrowsable(EditorBrowsableState.Never)]
		public AcousticVFCParamLegacy()
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public AcousticVFCParamLegacy(IDataReader rdr) : base(rdr)
		{
		}

		[DisplayName("Serie")]
		public virtual string Serie
		{
			get { return GetStringValue(0); }
			set { }
		}

		[DisplayName("Frequenz")]
		public virtual string Frequenz
		{
			get { return GetStringValue(1); }
			set { }
		}

		[DisplayName("K_vol")]
		public virtual double? K_vol
		{
			// Nullable because the column may be empty; K_vol_ValueOrNaN above turns a null here
			// into NaN.
			get { return GetNullableValue<double>(2); }
			set { }
		}

		[DisplayName("K_dp")]
		public virtual double? K_dp
		{
			get { return GetNullableValue<double>(3); }
			set { }
		}

		[DisplayName("K_a_s")]
		public virtual double? K_a_s
		{
			get { return GetNullableValue<double>(4); }
			set { }
		}

		[DisplayName("C")]
		public virtual double? C
		{
			get { return GetNullableValue<double>(5); }
			set { }
		}

		[DisplayName("Daemmschale")]
		public virtual bool Daemmschale
		{
			get { return GetNonNullableValue<bool>(6); }
			set { }
		}

		[DisplayName("Groesse")]
		public virtual int Groesse
		{
			get { return GetNonNullableValue<int>(7); }
			set { }
		}

		[DisplayName("De")]
		public virtual double? De
		{
			get { return GetNullableValue<double>(8); }
			set { }
		}

		[DisplayName("Zeta")]
		public virtual double? Zeta
		{
			get { return GetNullableValue<double>(9); }
			set { }
		}

		[DisplayName("Korrektur")]
		public virtual double? Korrektur
		{
			get { return GetNullableValue<double>(10); }
			set { }
		}

		[DisplayName("Typ")]
		public virtual int? Typ
		{
			// Typ is nullable here, while the loaders compare the column against a plain int.
			get { return GetNullableValue<int>(11); }
			set { }
		}

		[DisplayName("ABewertung")]
		public virtual double? ABewertung
		{
			get { return GetNullableValue<double>(12); }
			set { }
		}

		[DisplayName("Sort")]
		public virtual int Sort
		{
			get { return GetNonNullableValue<int>(13); }
			set { }
		}

		[DisplayName("SerieExt")]
		public virtual string SerieExt
		{
			// SerieExt is read with GetNullOrStringValue, whereas Serie and Frequenz use
			// GetStringValue.
			get { return GetNullOrStringValue(14); }
			set { }
		}

		#endregion

		#region Internal Accesibility

		internal static DataCollection<AcousticVFCParamLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<AcousticVFCParamLegacy>($@"{sql}", cn);
		}

		internal static DataCollection<AcousticVFCParamLegacy> GetList(DataConditions.Interfaces.IWhereCondition whereCondition, DbConnection cn)
		{
			// As in the other model, the condition text is concatenated right after the table
			// name, so ToQuery must supply the WHERE keyword and its spacing.
			return new DataCollection<AcousticVFCParamLegacy>($@"{sql}" + whereCondition.ToQuery(), cn);
		}

		#endregion

	}
}
