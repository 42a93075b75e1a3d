/*
 * Maps rows of the Laendercodes table to read-only objects, with the Column enum giving both the
 * select list and each property's value index. Four of its properties are marked obsolete as
 * errors, yet their columns stay in the enum, so every query still fetches them. GetByKey finds a
 * row by its two-letter ISO 3166 code.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Data.SqlTypes;
using System.Linq;

using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.UtilityFunctions;
using CYSADEX.Data.BusinessRules;
using CYSADEX.Data.DataSecurity;
using CYSADEX.Data.Models;
using CYSADEX.Data.Mapping;
using CYSADEX.Data.DbConnections;
namespace CYSADEX.Data.Models
{
	public class LaendercodesLegacy : DataCollectionItem
	{
		[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
		public LaendercodesLegacy() { }
		[global::System.ComponentModel.EditorBrowsable(global::System.ComponentModel.EditorBrowsableState.Never)]
		public LaendercodesLegacy(IDataReader rdr) : base(rdr) { }
		[DisplayName("ISO_3166_2letter_code")]
		public virtual string ISO_3166_2letter_code { get { return GetStringValue((int)Column.ISO_3166_2letter_code); } set { } }
		/// <summary>
		/// Obsolete with error set to true turns any direct use of this property in C# source into
		/// a compile error. Reflection and TypeDescriptor can still see and read it, so
		/// binding-based views may still list it.
		/// </summary>
		[DisplayName("ISO_3166_3letter_code")]
		[Obsolete("TEST", true)]
		public virtual string ISO_3166_3letter_code { get { return GetStringValue((int)Column.ISO_3166_3letter_code); } set { } }
		[DisplayName("Country")]
		public virtual string Country { get { return GetStringValue((int)Column.Country); } set { } }
		[DisplayName("Currency_Name")]
		[Obsolete("TEST", true)]
		public virtual string Currency_Name { get { return GetStringValue((int)Column.Currency_Name); } set { } }
		[DisplayName("ISO_4217_currency_symbol")]
		public virtual string ISO_4217_currency_symbol { get { return GetStringValue((int)Column.ISO_4217_currency_symbol); } set { } }
		[DisplayName("Marketarea4Country")]
		public virtual string Marketarea4Country { get { return GetStringValue((int)Column.Marketarea4Country); } set { } }
		[DisplayName("CYSADEX_Language")]
		[Obsolete("TEST", true)]
		public virtual bool CYSADEX_Language { get { return GetNonNullableValue<bool>((int)Column.CYSADEX_Language); } set { } }
		[DisplayName("WindowsLanguage2Letter")]
		[Obsolete("TEST", true)]
		public virtual string WindowsLanguage2Letter { get { return GetNullOrStringValue((int)Column.WindowsLanguage2Letter); } set { } }
		private static string sql = $"select {String.Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[Laendercodes]";
		/// <summary>
		/// Removing an obsolete member here would drop its column from the query and shift every
		/// later ordinal. The getters use the same enum, so the indexes would stay in step. The
		/// obsolete property declarations still refer to these members, though, and would have to
		/// go with them.
		/// </summary>
		public enum Column { ISO_3166_2letter_code, ISO_3166_3letter_code, Country, Currency_Name, ISO_4217_currency_symbol, Marketarea4Country, CYSADEX_Language, WindowsLanguage2Letter }
		internal static DataCollection<LaendercodesLegacy> GetList(global::System.Data.Common.DbConnection cn) { return new DataCollection<LaendercodesLegacy>(sql, cn); }
		internal static DataCollection<LaendercodesLegacy> GetList(IWhereCondition whereCondition, global::System.Data.Common.DbConnection cn) { return new DataCollection<LaendercodesLegacy>(sql + whereCondition.ToQuery(), cn); }
		/// <summary>
		/// Filters on the two-letter code alone and takes the first match. First throws when no row
		/// has that code.
		/// </summary>
		internal static LaendercodesLegacy GetByKey(string iSO_3166_2letter_code, global::System.Data.Common.DbConnection cn) { return GetList(new AndCondition(new List<IWhereCondition> { new EqualCondition(Column.ISO_3166_2letter_code, iSO_3166_2letter_code)}.ToArray()), cn).First(); }
	}
}
