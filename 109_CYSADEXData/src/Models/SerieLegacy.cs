/*
 * Reads the Serie table into items whose properties cannot be changed. Each item holds an ID, text
 * and alias plus several further attributes, including a nullable Guid and an OnlyWeb flag. The
 * select list is generated from the Column enum, and each getter reads the field at its enum
 * value, so OnlyWeb = 8 is the ninth selected field. GetList and GetByKey share the same query
 * text, with GetByKey adding a single SerieID equality and taking the first row.
 */
using System;
using System.Linq;
using System.ComponentModel;
using System.Data;
using System.Data.Common;
using System.Collections.Generic;
using static System.String;

using CYSADEX.Data.Utils;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// Represents Serie.
	/// </summary>
	public class SerieLegacy : DataCollectionItem
	{
		/// <summary>
		/// Empty Constructor.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public SerieLegacy() { }
		
		/// <summary>
		/// Row Constructor.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public SerieLegacy(IDataReader rdr) : base(rdr) { }
    
		/// <summary>
		/// Possible Columns.
		/// </summary>
		public enum Column
		{
			SerieID = 0,
			Serie = 1,
			SerieAlias = 2,
			Comment = 3,
			ProductType = 4,
			PlugInName = 5,
			ProductDefinitionId = 6,
			PimWebId = 7,
			OnlyWeb = 8,
		}

		/// <summary>
		/// Adding a column requires both an enum member with the next integer and a property that
		/// reads it. Renaming a member changes the SQL as well as the field that member names.
		/// </summary>
		private static string sql = $"select {Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[Serie]";
                                     
		internal static DataCollection<SerieLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<SerieLegacy>(sql, cn);
		}
                                     
		internal static DataCollection<SerieLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<SerieLegacy>(sql + whereCondition.ToQuery(), cn);
		}
                                     
		internal static SerieLegacy GetByKey(Int32 serieID, DbConnection cn)
		{
			// First() throws when no row has this SerieID. A lookup that must tolerate a missing
			// ID would go through GetList with FirstOrDefault, as RangeLegacy.GetByOrderCodeOption
			// does.
			return GetList(new AndCondition(new List<IWhereCondition>
				{
					new EqualCondition(Column.SerieID, serieID),
				}.ToArray()), cn).First();
		}
        
		[DisplayName("SerieID")]
		public virtual Int32 SerieID
		{
			get { return GetNonNullableValue<Int32>((int)Column.SerieID); }
			set { }
		}
                
		/// <summary>
		/// SerieText reads the Serie column. SerieText and SerieAlias use GetStringValue, while the
		/// later text columns use GetNullOrStringValue.
		/// </summary>
		[DisplayName("SerieText")]
		public virtual String SerieText
		{
			get { return GetStringValue((int)Column.Serie); }
			set { }
		}
                
		[DisplayName("SerieAlias")]
		public virtual String SerieAlias
		{
			get { return GetStringValue((int)Column.SerieAlias); }
			set { }
		}
                
		[DisplayName("Comment")]
		public virtual String Comment
		{
			get { return GetNullOrStringValue((int)Column.Comment); }
			set { }
		}
                
		[DisplayName("ProductType")]
		public virtual String ProductType
		{
			get { return GetNullOrStringValue((int)Column.ProductType); }
			set { }
		}
                
		[DisplayName("PlugInName")]
		public virtual String PlugInName
		{
			get { return GetNullOrStringValue((int)Column.PlugInName); }
			set { }
		}
                
		[DisplayName("ProductDefinitionId")]
		public virtual Guid? ProductDefinitionId
		{
			// Returns Guid?, so the type allows a null identifier, unlike OnlyWeb, which is read
			// as a non-nullable Boolean.
			get { return GetNullableValue<Guid>((int)Column.ProductDefinitionId); }
			set { }
		}
                
		[DisplayName("PimWebId")]
		public virtual String PimWebId
		{
			get { return GetNullOrStringValue((int)Column.PimWebId); }
			set { }
		}
                
		[DisplayName("OnlyWeb")]
		public virtual Boolean OnlyWeb
		{
			get { return GetNonNullableValue<Boolean>((int)Column.OnlyWeb); }
			set { }
		}
                
	}
}
