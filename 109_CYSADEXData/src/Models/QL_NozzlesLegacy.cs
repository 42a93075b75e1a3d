/*
 * Reads rows of the QL_Nozzles table into items whose properties cannot be changed. One static SQL
 * text selects every column named in the Column enum, in enum order. The GetList overloads pass
 * that text, with an optional condition appended, to a DataCollection along with the caller's
 * connection. GetByKey narrows the query to one NozzleType. Each property getter reads its value
 * by the enum's integer, which is that column's position in the select list, so enum order and
 * query order must stay in step.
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
	/// Represents QL_Nozzles.
	/// </summary>
	public class QL_NozzlesLegacy : DataCollectionItem
	{
		/// <summary>
		/// Empty Constructor.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public QL_NozzlesLegacy() { }
		
		/// <summary>
		/// Row Constructor.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public QL_NozzlesLegacy(IDataReader rdr) : base(rdr) { }
    
		/// <summary>
		/// Possible Columns.
		/// </summary>
		public enum Column
		{
			NozzleType = 0,
			DurchlassQuerschnitt = 1,
			XDuese = 2,
		}

		/// <summary>
		/// Evaluated once for the type, this becomes "select NozzleType, DurchlassQuerschnitt,
		/// XDuese from [dbo].[QL_Nozzles]", so the enum member names must equal the table's column
		/// names.
		/// </summary>
		private static string sql = $"select {Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[QL_Nozzles]";
                                     
		internal static DataCollection<QL_NozzlesLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<QL_NozzlesLegacy>(sql, cn);
		}
                                     
		internal static DataCollection<QL_NozzlesLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// The condition text is appended directly after the table name, and no separator is
			// added here.
			return new DataCollection<QL_NozzlesLegacy>(sql + whereCondition.ToQuery(), cn);
		}
                                     
		internal static QL_NozzlesLegacy GetByKey(String nozzleType, DbConnection cn)
		{
			// First() throws when no row matches, rather than returning null.
			return GetList(new AndCondition(new List<IWhereCondition>
				{
					new EqualCondition(Column.NozzleType, nozzleType),
				}.ToArray()), cn).First();
		}
        
		[DisplayName("NozzleType")]
		public virtual String NozzleType
		{
			get { return GetStringValue((int)Column.NozzleType); }
			set { }
		}
                
		[DisplayName("DurchlassQuerschnitt")]
		public virtual Double DurchlassQuerschnitt
		{
			get { return GetNonNullableValue<Double>((int)Column.DurchlassQuerschnitt); }
			set { }
		}
                
		[DisplayName("XDuese")]
		public virtual Double XDuese
		{
			get { return GetNonNullableValue<Double>((int)Column.XDuese); }
			set { }
		}
                
	}
}
