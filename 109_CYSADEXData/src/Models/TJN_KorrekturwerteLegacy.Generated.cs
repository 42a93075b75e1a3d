/*
 * Maps rows of the TJN_Korrekturwerte table, each pairing a Groesse, Variante and Neigungswinkel
 * combination with the doubles DPx and Lwa. GetList runs a select built from the Column names,
 * optionally narrowed by a where condition. GetByKey builds that condition from all three key
 * parts and takes the first row. Getters read the row by enum position, and setters ignore
 * assignments.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.ComponentModel;
using System.Linq;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataCollections;

namespace CYSADEX.Data.Models
{
	public class TJN_KorrekturwerteLegacy : DataCollectionItem
	{
		#region construct ---------------------------------------

		[EditorBrowsable(EditorBrowsableState.Never)]
		public TJN_KorrekturwerteLegacy()
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public TJN_KorrekturwerteLegacy (IDataReader rdr) : base (rdr)
		{
		}

		#endregion

		#region collection --------------------------------------
		/// <summary>
		/// Expands to select Groesse, Variante, Neigungswinkel, DPx, Lwa from
		/// [dbo].[TJN_Korrekturwerte], in the same order the getters use as column indexes.
		/// </summary>
		private static string sql = string.Format("select {0} from [dbo].[TJN_Korrekturwerte]", string.Join(", ", Enum.GetNames(typeof(Column))));

		internal static DataCollection<TJN_KorrekturwerteLegacy> GetList(System.Data.Common.DbConnection cn)
		{
			return new DataCollection<TJN_KorrekturwerteLegacy>(sql, cn);
		}
		/// <summary>
		/// ToQuery output is concatenated with no separator, so it must start with its own leading
		/// space, and a null condition throws on the call.
		/// </summary>
		internal static DataCollection<TJN_KorrekturwerteLegacy> GetList(IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
		{
			return new DataCollection<TJN_KorrekturwerteLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		#endregion

		#region constants ---------------------------------------

		/// <summary>
		/// Member order is the column position; the first three members are the key parts that
		/// GetByKey filters on.
		/// </summary>
		public enum Column
		{
			Groesse,
			Variante,
			Neigungswinkel,
			DPx,
			Lwa,
		}
		#endregion

		#region methods  ---------------------------------------
		/// <summary>
		/// Gets a single [TJN_Korrekturwerte] based on its primary key from the database.
		/// </summary>
		internal static TJN_KorrekturwerteLegacy GetByKey(string groesse, int variante, int neigungswinkel, System.Data.Common.DbConnection cn)
		{
			// The three equality tests are joined by AND, so only a row matching Groesse, Variante
			// and Neigungswinkel together qualifies. Groesse is compared as a string and the other
			// two as ints, matching the property types below, and First takes the leading row of
			// that result.
			return GetList(new AndCondition(new List<IWhereCondition> {new EqualCondition(Column.Groesse, groesse), new EqualCondition(Column.Variante, variante), new EqualCondition(Column.Neigungswinkel, neigungswinkel), }.ToArray()), cn).First();
		}
		#endregion

		#region properties

		/// <summary>
		/// Wraps the database column [TJN_Korrekturwerte].[Groesse]
		/// </summary>
		[DisplayName("Groesse")]
		public virtual string Groesse
		{
			get {return GetStringValue((int)Column.Groesse);}
			// Assignments are discarded; values come only from the row that was read.
			set { }
		}

		/// <summary>
		/// Wraps the database column [TJN_Korrekturwerte].[Variante]
		/// </summary>
		[DisplayName("Variante")]
		public virtual int Variante
		{
			get {return GetNonNullableValue<int>((int)Column.Variante);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [TJN_Korrekturwerte].[Neigungswinkel]
		/// </summary>
		[DisplayName("Neigungswinkel")]
		public virtual int Neigungswinkel
		{
			get {return GetNonNullableValue<int>((int)Column.Neigungswinkel);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [TJN_Korrekturwerte].[DPx]
		/// </summary>
		[DisplayName("DPx")]
		public virtual double DPx
		{
			get {return GetNonNullableValue<double>((int)Column.DPx);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [TJN_Korrekturwerte].[Lwa]
		/// </summary>
		[DisplayName("Lwa")]
		public virtual double Lwa
		{
			get {return GetNonNullableValue<double>((int)Column.Lwa);}
			set { }
		}
		#endregion
	}
}
