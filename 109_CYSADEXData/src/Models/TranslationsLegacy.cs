/*
 * Reads rows of the Translations table as read-only objects keyed by UI_ID and Language. The
 * Column enum feeds both the select list in sql and the ordinal each getter reads, so the two stay
 * aligned. GetList runs that query, optionally with condition text appended, GetByKey narrows it
 * to one key, and GetSearchList runs its own join query.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Data.Common;
using System.Linq;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Utils;
using System.ComponentModel;


namespace CYSADEX.Data.Models
{
	public class TranslationsLegacy : DataCollectionItem
	{
		/// <summary>
		/// Member order is the ordinal: UI_ID is 0, Language 1 and Text 2, in sql and in every
		/// result row.
		/// </summary>
		public enum Column {UI_ID, Language, Text}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public TranslationsLegacy()
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public TranslationsLegacy(IDataReader rdr)
			: base(rdr)
		{
		}
		
		[DisplayName("UI_ID")]
		public virtual string UI_ID
		{
			get { return GetStringValue((int)Column.UI_ID); }
			// Assignments are discarded; values come only from the row the object was built from.
			set {}
		}
		
		[DisplayName("Language")]
		public virtual string Language
		{
			get { return GetStringValue((int)Column.Language); }
			set {}
		}
		
		[DisplayName("Text")]
		public virtual string Text
		{
			get { return GetNullOrStringValue((int)Column.Text); }
			set {}
		}
		
		/// <summary>Permits public access to the collection of objects,
		/// without exposing the internals of the class</summary>
		internal static DataCollection<TranslationsLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<TranslationsLegacy>(sql, cn);
		}
		
		internal static DataCollection<TranslationsLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<TranslationsLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		
		/// <summary>Returns the first database entry with matching key.
		/// If none found, an exception is thrown.</summary>
		internal static TranslationsLegacy GetByKey(string uI_ID, string language, DbConnection cn)
		{
			return GetList(new DataConditions.Implementations.AndCondition(
			new List<DataConditions.Interfaces.IWhereCondition>()
			{
				new DataConditions.Implementations.EqualCondition(Column.UI_ID, uI_ID),
				new DataConditions.Implementations.EqualCondition(Column.Language, language)
			}.ToArray()), cn).First();
		}
		
		public static DataCollection<TranslationsLegacy> GetSearchList(string language, DbConnection cn)
		{
		    // Lists each distinct UI_ID shorter than 50 characters with no underscore, left-joined
		    // to its row in the given language, so IDs without that translation still appear with
		    // null Language and Text. The select list keeps the enum's column order, so the
		    // getters read the right ordinals. Single quotes in language are doubled, and a null
		    // language becomes the empty string.
		    return new DataCollection<TranslationsLegacy>(string.Format("select e.[UI_ID],  t.[Language],  t.[Text]  from ( select distinct [UI_ID] from [Translations] where len([UI_ID]) < 50 and charindex('_', [UI_ID]) = 0 ) e  left join	[Translations] t on  t.[UI_ID] = e.[UI_ID] and t.[Language] = '{0}' order by e.[UI_ID]", (language ?? string.Empty).Replace("'", "''")), cn);
		}
		
		/// <summary>
		/// Yields "select UI_ID, Language, Text from [dbo].[Translations]"; GetList appends any
		/// condition text directly after the closing bracket.
		/// </summary>
		private static string sql = "select " + string.Join(", ", System.Enum.GetNames(typeof(Column))) + " from [dbo].[Translations]";
	}
}
