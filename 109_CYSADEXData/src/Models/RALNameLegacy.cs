/*
 * Reads the RALName table, where each row pairs a Sprache and a Number with a Name, into items
 * whose properties cannot be changed. The query selects Sprache, Number and Name in Column enum
 * order, and the getters read those fields at positions 0, 1 and 2. GetByKey combines both key
 * values with AND and returns the first match. GetList returns all rows or only those that pass a
 * condition the caller supplies.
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
	/// Represents RALName.
	/// </summary>
	public class RALNameLegacy : DataCollectionItem
	{
		/// <summary>
		/// Empty Constructor.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public RALNameLegacy() { }
		
		/// <summary>
		/// Row Constructor.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public RALNameLegacy(IDataReader rdr) : base(rdr) { }
    
		/// <summary>
		/// Possible Columns.
		/// </summary>
		public enum Column
		{
			Sprache = 0,
			Number = 1,
			Name = 2,
		}

		private static string sql = $"select {Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[RALName]";
                                     
		internal static DataCollection<RALNameLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<RALNameLegacy>(sql, cn);
		}
                                     
		internal static DataCollection<RALNameLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<RALNameLegacy>(sql + whereCondition.ToQuery(), cn);
		}
                                     
		/// <summary>
		/// Parameter order is Sprache, then Number. With no row matching both values, First()
		/// throws rather than returning null.
		/// </summary>
		internal static RALNameLegacy GetByKey(String sprache, String number, DbConnection cn)
		{
			return GetList(new AndCondition(new List<IWhereCondition>
				{
					new EqualCondition(Column.Sprache, sprache),
					new EqualCondition(Column.Number, number),
				}.ToArray()), cn).First();
		}
        
		[DisplayName("Sprache")]
		public virtual String Sprache
		{
			get { return GetStringValue((int)Column.Sprache); }
			set { }
		}
                
		[DisplayName("Number")]
		public virtual String Number
		{
			get { return GetStringValue((int)Column.Number); }
			set { }
		}
                
		[DisplayName("Name")]
		public virtual String Name
		{
			// All three columns here use GetStringValue, whereas the Comment columns elsewhere in
			// these models use GetNullOrStringValue.
			get { return GetStringValue((int)Column.Name); }
			set { }
		}
                
	}
}
