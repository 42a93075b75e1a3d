/*
 * Reads rows of the dbo SpecificationTexts table into read-only objects. The Column enum supplies
 * both the select list and each property's read index, and the static helpers run the query
 * through DataCollection<T>, returning either objects or a DataTable.
 */
namespace CYSADEX.Data.Models
{
	using CYSADEX.Data.DataCollections;
	using CYSADEX.Data.DataConditions.Implementations;
	using CYSADEX.Data.DataConditions.Interfaces;
	using CYSADEX.Data.Utils;
	using System;
	using System.Collections.Generic;
	using System.ComponentModel;
	using System.Data;
	using System.Data.Common;
	using System.Linq;
	
	public class SpecificationTextsLegacy : DataCollectionItem
	{
		[EditorBrowsable(EditorBrowsableState.Never)]
		public SpecificationTextsLegacy()
		{
		
		}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public SpecificationTextsLegacy(System.Data.IDataReader rdr)
			: base(rdr)
		{
		}
		
		#region columns
		/// <summary>
		/// Values run from ID at 0 to DateChanged at 5, so the query is select ID, Valid, Language,
		/// Serie, XMLText, DateChanged and XMLText is read at index 4; reordering members changes
		/// both together.
		/// </summary>
		public enum Column
		{
			ID,
			Valid,
			Language,
			Serie,
			XMLText,
			DateChanged,
		}
		#endregion
		
		[DisplayName("ID")]
		public virtual int ID
		{
			get
			{
				return GetNonNullableValue<int>((int) SpecificationTextsLegacy.Column.ID);
			}

			// Assignments are ignored here and in the other setters; values come only from the
			// row.
			set
			{
			}			
		}
		[DisplayName("Valid")]
		
		public virtual bool Valid
		{
			get
			{
				return GetNonNullableValue<bool>((int) SpecificationTextsLegacy.Column.Valid);
			}

			set
			{
			}			
		}
		[DisplayName("Language")]
		
		public virtual string Language
		{
			get
			{
				return GetStringValue((int) SpecificationTextsLegacy.Column.Language);
			}

			set
			{
			}			
		}
		[DisplayName("Serie")]
		
		public virtual string Serie
		{
			get
			{
				return GetStringValue((int) SpecificationTextsLegacy.Column.Serie);
			}

			set
			{
			}			
		}
		[DisplayName("XMLText")]
		
		public virtual string XMLText
		{
			get
			{
				return GetStringValue((int) SpecificationTextsLegacy.Column.XMLText);
			}

			set
			{
			}			
		}
		[DisplayName("DateChanged")]
		
		public virtual DateTime DateChanged
		{
			get
			{
				return GetNonNullableValue<DateTime>((int) SpecificationTextsLegacy.Column.DateChanged);
			}

			set
			{
			}			
		}
		
		static string sql = string.Format("select {0} from [dbo].[SpecificationTexts]", string.Join(", ", System.Enum.GetNames(typeof(Column))));
		internal static DataCollection<SpecificationTextsLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<SpecificationTextsLegacy>(sql, cn);
		}
		
		internal static DataCollection<SpecificationTextsLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<SpecificationTextsLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		
		/// <summary>
		/// Combines equality on all four arguments with AND and returns the first matching row, so
		/// an ID alone does not match if the Valid, Language or Serie value differs.
		/// </summary>
		internal static SpecificationTextsLegacy GetByKey(int iD, bool valid, string language, string serie, DbConnection cn)
		{
			return SpecificationTextsLegacy.GetList(new AndCondition(new List<IWhereCondition>(){
					new EqualCondition(Column.ID, iD)
				    , new EqualCondition(Column.Valid, valid)
				    , new EqualCondition(Column.Language, language)
				    , new EqualCondition(Column.Serie, serie)}.ToArray()), cn).First();
		}
		/// <summary>
		/// Filters on ID only and passes the EqualCondition directly, without an AndCondition, so a
		/// row with any Valid, Language or Serie value can match.
		/// </summary>
		internal static SpecificationTextsLegacy GetByID(int id, DbConnection cn)
		{
			return GetList(new EqualCondition(SpecificationTextsLegacy.Column.ID, id), cn).First();
		}
		/// <summary>
		/// Runs the same filtered query as GetList but returns a DataTable made by ToTable(false)
		/// instead of objects.
		/// </summary>
		internal static System.Data.DataTable GetTable(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<SpecificationTextsLegacy>(sql + whereCondition.ToQuery(), cn).ToTable(false);
		}
	}
}
