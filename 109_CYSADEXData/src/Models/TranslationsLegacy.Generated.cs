/*
 * Reads entries of the Translations table, where UI_ID and Language together identify a Text.
 * GetList and GetByKey use the select built from the Column enum. GetSearchList runs its own
 * query, listing candidate UI_IDs for one language beside whatever text exists for it. Both paths
 * return columns in UI_ID, Language, Text order, which the getters read by position.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.ComponentModel;
using System.Linq;
using CYSADEX.Data.DataConditions.Implementations;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataCollections;

namespace CYSADEX.Data.Models
{
	public class TranslationsLegacy : DataCollectionItem
	{
		#region construct ---------------------------------------

		[EditorBrowsable(EditorBrowsableState.Never)]
		public TranslationsLegacy()
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public TranslationsLegacy (IDataReader rdr) : base (rdr)
		{
		}

		#endregion

		#region collection --------------------------------------
		private static string sql = string.Format("select {0} from [dbo].[Translations]", string.Join(", ", Enum.GetNames(typeof(Column))));

		internal static DataCollection<TranslationsLegacy> GetList(System.Data.Common.DbConnection cn)
		{
			return new DataCollection<TranslationsLegacy>(sql, cn);
		}
		internal static DataCollection<TranslationsLegacy> GetList(IWhereCondition whereCondition, System.Data.Common.DbConnection cn)
		{
			return new DataCollection<TranslationsLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		#endregion

		#region constants ---------------------------------------

		public enum Column
		{
			UI_ID,
			Language,
			Text,
		}
		#endregion

		#region methods  ---------------------------------------
		/// <summary>
		/// Gets a single [Translations] based on its primary key from the database.
		/// </summary>
		internal static TranslationsLegacy GetByKey(string uI_ID, string language, System.Data.Common.DbConnection cn)
		{
			// Both key parts must match, and First then takes the leading row of the result.
			return GetList(new AndCondition(new List<IWhereCondition> {new EqualCondition(Column.UI_ID, uI_ID), new EqualCondition(Column.Language, language), }.ToArray()), cn).First();
		}
		#endregion

		#region additional functions

		public static DataCollection<TranslationsLegacy> GetSearchList(string language, DbConnection cn)
		{
			// Doubling each single quote keeps a value inside the quoted literal below; for
			// example it's becomes it''s. A null language stays null, and string.Format renders it
			// as empty text, so the join then compares Language with an empty literal.
			var safeLanguage = language == null ? null : language.Replace("'", "''");
			// This local sql hides the static select. The inner query keeps each distinct UI_ID
			// shorter than 50 characters that contains no underscore. The left join adds that ID's
			// row in the requested language, so an ID with no such translation still appears once,
			// with null Language and Text, and results are sorted by UI_ID.
			var sql = string.Format("select e.[UI_ID],  t.[Language],  t.[Text]  from ( select distinct [UI_ID] from [Translations] where len([UI_ID]) < 50 and charindex('_', [UI_ID]) = 0 ) e  left join\t[Translations] t on  t.[UI_ID] = e.[UI_ID] and t.[Language] = '{0}' order by e.[UI_ID]", safeLanguage);
			return new DataCollection<TranslationsLegacy>(sql, cn);
		}

		#endregion

		#region properties

		/// <summary>
		/// Wraps the database column [Translations].[UI_ID]
		/// </summary>
		[DisplayName("UI_ID")]
		public virtual string UI_ID
		{
			get {return GetStringValue((int)Column.UI_ID);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [Translations].[Language]
		/// </summary>
		[DisplayName("Language")]
		public virtual string Language
		{
			get {return GetStringValue((int)Column.Language);}
			set { }
		}

		/// <summary>
		/// Wraps the database column [Translations].[Text]
		/// </summary>
		[DisplayName("Text")]
		public virtual string Text
		{
			// Text is read with the null-tolerant accessor, which the left join in GetSearchList
			// relies on for IDs without a translation.
			get {return GetNullOrStringValue((int)Column.Text);}
			set { }
		}
		#endregion
	}
}
