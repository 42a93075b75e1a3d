/*
 * Exposes rows of the TJN_Massangaben table: a Serie string, an integer Groesse, the integers D5,
 * D4 and D3, and the doubles Ageo, Aeff and dEff. GetList issues a select over those columns,
 * optionally followed by a where condition. No key lookup is defined, so callers filter by
 * condition. Getters read by enum position, and setters ignore assignments.
 */
using System;
using System.Data;
using System.ComponentModel;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataCollections;

namespace CYSADEX.Data.Models
{
	public class TJN_MassangabenLegacy : DataCollectionItem
	{
		#region construct ---------------------------------------

		[EditorBrowsable(EditorBrowsableState.Never)]
		public TJN_MassangabenLegacy()
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public TJN_MassangabenLegacy (IDataReader rdr) : base (rdr)
		{
		}

		#endregion

		#region collection --------------------------------------
		/// <summary>
		/// Expands to select Serie, Groesse, D5, D4, D3, Ageo, Aeff, dEff from
		/// [dbo].[TJN_Massangaben]; D5 precedes D4 and D3 because the enum declares them that way,
		/// and getter indexes follow it, so D5 is column 2 and dEff column 7.
		/// </summary>
		private static string sql = string.Format("select {0} from [dbo].[TJN_Massangaben]", string.Join(", ", Enum.GetNames(typeof(Column))));

		internal static DataCollection<TJN_MassangabenLegacy> GetList(System.Data.Common.DbConnection cn)
		{
			return new DataCollection<TJN_MassangabenLegacy>(sql, cn);
		}
		/// <summary>
		/// A null condition throws on ToQuery; otherwise its text is appended straight after the
		/// table name and must carry its own leading space.
		/// </summary>
		internal static DataCollection<TJN_MassangabenLegacy> GetList(IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
		{
			return new DataCollection<TJN_MassangabenLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		#endregion

		#region constants ---------------------------------------

		/// <summary>
		/// Both the selected column order and each property's read index come from this
		/// declaration, so they stay aligned when members are reordered, but every member must name
		/// a real column.
		/// </summary>
		public enum Column
		{
			Serie,
			Groesse,
			D5,
			D4,
			D3,
			Ageo,
			Aeff,
			dEff,
		}
		#endregion

		#region properties

		/// <summary>
		/// Wraps the database column [TJN_Massangaben].[Serie]
		/// </summary>
		[DisplayName("Serie")]
		public virtual string Serie
		{
			get {return GetStringValue((int)Column.Serie);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [TJN_Massangaben].[Groesse]
		/// </summary>
		[DisplayName("Groesse")]
		public virtual int Groesse
		{
			// Groesse is an int here but a string in TJN_Korrekturwerte, so values from the two
			// tables need conversion before they can be compared.
			get {return GetNonNullableValue<int>((int)Column.Groesse);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [TJN_Massangaben].[D5]
		/// </summary>
		[DisplayName("D5")]
		public virtual int D5
		{
			// Like every property here, the setter is empty, so an assigned value is dropped and
			// the row value is returned.
			get {return GetNonNullableValue<int>((int)Column.D5);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [TJN_Massangaben].[D4]
		/// </summary>
		[DisplayName("D4")]
		public virtual int D4
		{
			get {return GetNonNullableValue<int>((int)Column.D4);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [TJN_Massangaben].[D3]
		/// </summary>
		[DisplayName("D3")]
		public virtual int D3
		{
			get {return GetNonNullableValue<int>((int)Column.D3);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [TJN_Massangaben].[Ageo]
		/// </summary>
		[DisplayName("Ageo")]
		public virtual double Ageo
		{
			get {return GetNonNullableValue<double>((int)Column.Ageo);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [TJN_Massangaben].[Aeff]
		/// </summary>
		[DisplayName("Aeff")]
		public virtual double Aeff
		{
			get {return GetNonNullableValue<double>((int)Column.Aeff);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [TJN_Massangaben].[dEff]
		/// </summary>
		[DisplayName("dEff")]
		public virtual double dEff
		{
			get {return GetNonNullableValue<double>((int)Column.dEff);}
			set { }
		}
		#endregion
	}
}
