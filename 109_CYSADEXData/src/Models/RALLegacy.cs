/*
 * Reads the RAL table, keyed by a Number and Marketarea pair, into items whose properties cannot
 * be changed. Each item exposes two sets of red, green and blue integers plus alpha and gloss
 * values. The select list is generated from the Column enum, and each getter reads by the enum's
 * integer, so Column.Triniton_B = 7 is the eighth field of the query. GetList returns every row or
 * only the rows a condition keeps. GetByKey builds an AND of both key equalities and takes the
 * first match.
 */
using System;
using System.ComponentModel;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;
using System.Collections.Generic;
using System.Data.Common;
using System.Data;
using System.Linq;
using static System.String;

using CYSADEX.Data.Utils;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// Represents RAL.
	/// </summary>
	public class RALLegacy : DataCollectionItem
	{
		/// <summary>
		/// Empty Constructor.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public RALLegacy() { }
		
		/// <summary>
		/// Row Constructor.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public RALLegacy(IDataReader rdr) : base(rdr) { }
    
		/// <summary>
		/// Possible Columns.
		/// </summary>
		public enum Column
		{
			Number = 0,
			Marketarea = 1,
			sRGB_R = 2,
			sRGB_G = 3,
			sRGB_B = 4,
			Triniton_R = 5,
			Triniton_G = 6,
			Triniton_B = 7,
			Alpha = 8,
			GlossLevel = 9,
		}

		/// <summary>
		/// Enum.GetNames yields names in ascending value order. Adding a column therefore means
		/// appending an enum member with the next integer and writing a property that reads it.
		/// </summary>
		private static string sql = $"select {Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[RAL]";
                                     
		internal static DataCollection<RALLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<RALLegacy>(sql, cn);
		}
                                     
		internal static DataCollection<RALLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<RALLegacy>(sql + whereCondition.ToQuery(), cn);
		}
                                     
		/// <summary>
		/// Both values must match the same row. If none does, First() throws instead of returning
		/// null.
		/// </summary>
		internal static RALLegacy GetByKey(String number, String marketarea, DbConnection cn)
		{
			return GetList(new AndCondition(new List<IWhereCondition>
				{
					new EqualCondition(Column.Number, number),
					new EqualCondition(Column.Marketarea, marketarea),
				}.ToArray()), cn).First();
		}
        
		[DisplayName("Number")]
		public virtual String Number
		{
			get { return GetStringValue((int)Column.Number); }
			// The setter is empty, so assignments are discarded and the getter always reads the
			// loaded row.
			set { }
		}
                
		[DisplayName("Marketarea")]
		public virtual String Marketarea
		{
			get { return GetStringValue((int)Column.Marketarea); }
			set { }
		}
                
		[DisplayName("sRGB_R")]
		public virtual Int32 sRGB_R
		{
			get { return GetNonNullableValue<Int32>((int)Column.sRGB_R); }
			set { }
		}
                
		[DisplayName("sRGB_G")]
		public virtual Int32 sRGB_G
		{
			get { return GetNonNullableValue<Int32>((int)Column.sRGB_G); }
			set { }
		}
                
		[DisplayName("sRGB_B")]
		public virtual Int32 sRGB_B
		{
			get { return GetNonNullableValue<Int32>((int)Column.sRGB_B); }
			set { }
		}
                
		[DisplayName("Triniton_R")]
		public virtual Int32 Triniton_R
		{
			get { return GetNonNullableValue<Int32>((int)Column.Triniton_R); }
			set { }
		}
                
		[DisplayName("Triniton_G")]
		public virtual Int32 Triniton_G
		{
			get { return GetNonNullableValue<Int32>((int)Column.Triniton_G); }
			set { }
		}
                
		[DisplayName("Triniton_B")]
		public virtual Int32 Triniton_B
		{
			get { return GetNonNullableValue<Int32>((int)Column.Triniton_B); }
			set { }
		}
                
		[DisplayName("Alpha")]
		public virtual Double Alpha
		{
			// Alpha and GlossLevel are read as Double, while the six colour channels above are
			// read as Int32.
			get { return GetNonNullableValue<Double>((int)Column.Alpha); }
			set { }
		}
                
		[DisplayName("GlossLevel")]
		public virtual Double GlossLevel
		{
			get { return GetNonNullableValue<Double>((int)Column.GlossLevel); }
			set { }
		}
                
	}
}
