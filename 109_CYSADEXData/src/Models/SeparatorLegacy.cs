/*
 * Reads the two-column Separator table into items whose properties cannot be changed. The select
 * list is built from the Column enum, giving "select SeparatorID, Separator from
 * [dbo].[Separator]", and the getters read fields 0 and 1 by enum value. GetList returns all rows
 * or only those a condition keeps, and GetByKey returns the row for one SeparatorID.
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
	/// Represents Separator.
	/// </summary>
	public class SeparatorLegacy : DataCollectionItem
	{
		/// <summary>
		/// Empty Constructor.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public SeparatorLegacy() { }
		
		/// <summary>
		/// Row Constructor.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public SeparatorLegacy(IDataReader rdr) : base(rdr) { }
    
		/// <summary>
		/// Possible Columns.
		/// </summary>
		public enum Column
		{
			SeparatorID = 0,
			Separator = 1,
		}

		private static string sql = $"select {Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[Separator]";
                                     
		internal static DataCollection<SeparatorLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<SeparatorLegacy>(sql, cn);
		}
                                     
		internal static DataCollection<SeparatorLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// No space or keyword is inserted before the condition text, so ToQuery's output is
			// joined straight onto the table name.
			return new DataCollection<SeparatorLegacy>(sql + whereCondition.ToQuery(), cn);
		}
                                     
		internal static SeparatorLegacy GetByKey(Int32 separatorID, DbConnection cn)
		{
			// First() throws InvalidOperationException when the ID is absent.
			return GetList(new AndCondition(new List<IWhereCondition>
				{
					new EqualCondition(Column.SeparatorID, separatorID),
				}.ToArray()), cn).First();
		}
        
		[DisplayName("SeparatorID")]
		public virtual Int32 SeparatorID
		{
			get { return GetNonNullableValue<Int32>((int)Column.SeparatorID); }
			set { }
		}
                
		/// <summary>
		/// The property is named SeparatorText, but it reads the Separator column.
		/// </summary>
		[DisplayName("SeparatorText")]
		public virtual String SeparatorText
		{
			get { return GetStringValue((int)Column.Separator); }
			set { }
		}
                
	}
}
