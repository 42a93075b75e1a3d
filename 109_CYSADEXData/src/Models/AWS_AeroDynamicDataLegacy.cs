/*
 * Maps rows of the [dbo].[AWS_AeroDynamicData] table onto read-only objects. A static select
 * string lists every Column enum name. GetList appends the query text of a condition object and
 * hands the result, with the connection, to a DataCollection. Getters read each value by the
 * ordinal of its Column member, so the enum fixes the column names, the select order and the
 * getter positions all at once. Get finds a row by market area, series, length and nozzle type,
 * and GetByKey finds one by its identifying columns.
 */
using System;
using System.Data;
using System.ComponentModel;
using System.Data.Common;
using System.Linq;
using System.Collections.Generic;

using CYSADEX.Data;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.DataConditions.Implementations;

namespace CYSADEX.Data.Models
{
	public class AWS_AeroDynamicDataLegacy : DataCollectionItem
	{
		#region Getters
		/// <summary>
		/// Returns the first matching row, or null when none matches. For series "TDE" and "BID"
		/// the length argument is ignored and replaced by the fixed text "1000" or "900", so
		/// Get(area, "TDE", "750", type, cn) still filters on Length = "1000". The new modifier
		/// hides an inherited Get, so a call made through the base type does not reach this
		/// overload.
		/// </summary>
		public static new AWS_AeroDynamicDataLegacy Get(string marketArea, string serie, string length, string nozzleType, DbConnection cn)
		{
			IWhereCondition condition = null;
			
			// A C# string switch compares ordinally and is case-sensitive, so "tde" or a null
			// serie takes the default branch.
			switch (serie)
			{
				case "TDE":
					condition = new AndCondition(
							new EqualCondition(AWS_AeroDynamicDataLegacy.Column.MarketArea, marketArea),
							new EqualCondition(AWS_AeroDynamicDataLegacy.Column.Serie, serie), 
							new EqualCondition(AWS_AeroDynamicDataLegacy.Column.Length, "1000"), 
							new EqualCondition(AWS_AeroDynamicDataLegacy.Column.NozzleType, nozzleType) 
					);
					break;
				case "BID":
					condition = new AndCondition(
							new EqualCondition(AWS_AeroDynamicDataLegacy.Column.MarketArea, marketArea),
							new EqualCondition(AWS_AeroDynamicDataLegacy.Column.Serie, serie), 
							new EqualCondition(AWS_AeroDynamicDataLegacy.Column.Length, "900"), 
							new EqualCondition(AWS_AeroDynamicDataLegacy.Column.NozzleType, nozzleType) 
					);
					break;
				// Only this branch uses the caller's length, and it matches with LIKE and
				// LikePlaceholder.Both rather than equality. The select adds no ORDER BY, so when
				// several rows qualify, the database's row order decides which one is returned.
				default:
					condition = new AndCondition(
							new EqualCondition(AWS_AeroDynamicDataLegacy.Column.MarketArea, marketArea),
							new EqualCondition(AWS_AeroDynamicDataLegacy.Column.Serie, serie), 
							new LikeCondition(AWS_AeroDynamicDataLegacy.Column.Length, length, LikePlaceholder.Both), 
							new EqualCondition(AWS_AeroDynamicDataLegacy.Column.NozzleType, nozzleType) 
					);
					break;
			}
			
			return AWS_AeroDynamicDataLegacy.GetList(condition, cn).FirstOrDefault();	
		}
		
		/// <summary>
		/// Both constructors are hidden from editor completion; the reader overload passes the
		/// reader on to the base class.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public AWS_AeroDynamicDataLegacy() : base() { }
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public AWS_AeroDynamicDataLegacy(IDataReader rdr) : base(rdr) { }
		#endregion
		
		#region Properties
		/// <summary>
		/// Each getter reads the value at the ordinal of its Column member; for example, Length
		/// uses (int)Column.Length = 5, the sixth name in the select list. Every setter is empty,
		/// so an assignment is silently discarded.
		/// </summary>
		[DisplayName("Id")]
		public virtual int Id
		{
			get { return GetNonNullableValue<int>((int)Column.Id); }
			set { }
		}
		[DisplayName("Serie")]
		public virtual string Serie
		{
			get { return GetStringValue((int)Column.Serie); }
			set { }
		}
		[DisplayName("MarketArea")]
		public virtual string MarketArea
		{
			get { return GetStringValue((int)Column.MarketArea); }
			set { }
		}
		[DisplayName("Valid")]
		public virtual bool Valid
		{
			get { return GetNonNullableValue<bool>((int)Column.Valid); }
			set { }
		}
		[DisplayName("NozzleType")]
		public virtual string NozzleType
		{
			get { return GetStringValue((int)Column.NozzleType); }
			set { }
		}
		[DisplayName("Length")]
		public virtual string Length
		{
			get { return GetStringValue((int)Column.Length); }
			set { }
		}
		[DisplayName("DTYP")]
		public virtual double DTYP
		{
			get { return GetNonNullableValue<double>((int)Column.DTYP); }
			set { }
		}
		[DisplayName("VL_MIN_L")]
		public virtual double VL_MIN_L
		{
			get { return GetNonNullableValue<double>((int)Column.VL_MIN_L); }
			set { }
		}
		[DisplayName("VL_MAX_L")]
		public virtual double VL_MAX_L
		{
			get { return GetNonNullableValue<double>((int)Column.VL_MAX_L); }
			set { }
		}
		[DisplayName("VL_BEST_X")]
		public virtual double VL_BEST_X
		{
			get { return GetNonNullableValue<double>((int)Column.VL_BEST_X); }
			set { }
		}
		[DisplayName("VL_C1")]
		public virtual double VL_C1
		{
			get { return GetNonNullableValue<double>((int)Column.VL_C1); }
			set { }
		}
		[DisplayName("VL_C2")]
		public virtual double VL_C2
		{
			get { return GetNonNullableValue<double>((int)Column.VL_C2); }
			set { }
		}
		[DisplayName("VL_VEXP")]
		public virtual double VL_VEXP
		{
			get { return GetNonNullableValue<double>((int)Column.VL_VEXP); }
			set { }
		}
		[DisplayName("DT_C1")]
		public virtual double DT_C1
		{
			get { return GetNonNullableValue<double>((int)Column.DT_C1); }
			set { }
		}
		[DisplayName("DT_C2")]
		public virtual double DT_C2
		{
			get { return GetNonNullableValue<double>((int)Column.DT_C2); }
			set { }
		}
		[DisplayName("VH1_MIN_H1")]
		public virtual double VH1_MIN_H1
		{
			get { return GetNonNullableValue<double>((int)Column.VH1_MIN_H1); }
			set { }
		}
		[DisplayName("VH1_MAX_H1")]
		public virtual double VH1_MAX_H1
		{
			get { return GetNonNullableValue<double>((int)Column.VH1_MAX_H1); }
			set { }
		}
		[DisplayName("VH1_BEST_H1")]
		public virtual double VH1_BEST_H1
		{
			get { return GetNonNullableValue<double>((int)Column.VH1_BEST_H1); }
			set { }
		}
		[DisplayName("VH1_MIN_A")]
		public virtual double VH1_MIN_A
		{
			get { return GetNonNullableValue<double>((int)Column.VH1_MIN_A); }
			set { }
		}
		[DisplayName("VH1_MAX_A")]
		public virtual double VH1_MAX_A
		{
			get { return GetNonNullableValue<double>((int)Column.VH1_MAX_A); }
			set { }
		}
		[DisplayName("VH1_BEST_A")]
		public virtual double VH1_BEST_A
		{
			get { return GetNonNullableValue<double>((int)Column.VH1_BEST_A); }
			set { }
		}
		[DisplayName("VH1_C1")]
		public virtual double VH1_C1
		{
			get { return GetNonNullableValue<double>((int)Column.VH1_C1); }
			set { }
		}
		[DisplayName("VH1_C2")]
		public virtual double VH1_C2
		{
			get { return GetNonNullableValue<double>((int)Column.VH1_C2); }
			set { }
		}
		[DisplayName("VH1_VEXP")]
		public virtual double VH1_VEXP
		{
			get { return GetNonNullableValue<double>((int)Column.VH1_VEXP); }
			set { }
		}
		[DisplayName("XK_C1")]
		public virtual double XK_C1
		{
			get { return GetNonNullableValue<double>((int)Column.XK_C1); }
			set { }
		}
		[DisplayName("XK_C2")]
		public virtual double XK_C2
		{
			get { return GetNonNullableValue<double>((int)Column.XK_C2); }
			set { }
		}
		#endregion

		#region Internal methods
		/// <summary>
		/// No condition is added, so this loads every row of the table.
		/// </summary>
		internal static DataCollection<AWS_AeroDynamicDataLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<AWS_AeroDynamicDataLegacy>(sql, cn);
		}
		
		/// <summary>
		/// The condition's text is concatenated directly after the table name with no separator
		/// added here. A null whereCondition throws NullReferenceException before any query is
		/// built.
		/// </summary>
		internal static DataCollection<AWS_AeroDynamicDataLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<AWS_AeroDynamicDataLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		
		/// <summary>
		/// Uses First rather than FirstOrDefault, so when no row matches all five values, LINQ
		/// throws InvalidOperationException instead of returning null. Length is not part of this
		/// key.
		/// </summary>
		internal static AWS_AeroDynamicDataLegacy GetByKey(int id, string serie, string marketArea, bool valid, string nozzleType, DbConnection cn)
		{
			return GetList(new AndCondition(new List<IWhereCondition>() { 
						new EqualCondition(AWS_AeroDynamicDataLegacy.Column.Id, id),
						new EqualCondition(AWS_AeroDynamicDataLegacy.Column.Serie, serie),
						new EqualCondition(AWS_AeroDynamicDataLegacy.Column.MarketArea, marketArea),
						new EqualCondition(AWS_AeroDynamicDataLegacy.Column.Valid, valid),
						new EqualCondition(AWS_AeroDynamicDataLegacy.Column.NozzleType, nozzleType)
					}.ToArray()), cn).First();
		}
		#endregion

		#region Table details
		/// <summary>
		/// The column list is built from the names in Column in declaration order, which fixes the
		/// reader ordinals used by the getters. Renaming a member changes the query.
		/// </summary>
		private static string sql = 
			string.Format("select {0} from [dbo].[AWS_AeroDynamicData]", string.Join(", ", Enum.GetNames(typeof(AWS_AeroDynamicDataLegacy.Column))));
		
		/// <summary>
		/// Every name becomes a selected column and a condition column, so each must exist in the
		/// table. Getters use (int)member as the ordinal, which matches the select position only
		/// while the values stay implicit and contiguous from 0. Enum.GetNames sorts by value, so
		/// an explicit value of 100 would put that column last in the select, yet its getter would
		/// read ordinal 100.
		/// </summary>
		public enum Column
		{
			Id,
			Serie,
			MarketArea,
			Valid,
			NozzleType,
			Length,
			DTYP,
			VL_MIN_L,
			VL_MAX_L,
			VL_BEST_X,
			VL_C1,
			VL_C2,
			VL_VEXP,
			DT_C1,
			DT_C2,
			VH1_MIN_H1,
			VH1_MAX_H1,
			VH1_BEST_H1,
			VH1_MIN_A,
			VH1_MAX_A,
			VH1_BEST_A,
			VH1_C1,
			VH1_C2,
			VH1_VEXP,
			XK_C1,
			/// <summary>
			/// Last member, ordinal 25; a member appended after it leaves all existing ordinals
			/// unchanged.
			/// </summary>
			XK_C2
		}
		#endregion
	}
}
