/*
 * Reads the Range table into items whose properties cannot be changed. Each item holds a minimum,
 * a maximum, a step size and a zero-allowed flag tied to an OrderCodeOptionID. The select list
 * comes from the Column enum, and each getter reads its enum integer as the field position, so
 * StepSize = 3 is the fourth field. Both lookups go through GetList. GetByKey matches RangeID and
 * throws when nothing matches, while GetByOrderCodeOption matches OrderCodeOptionID and returns
 * null instead.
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
	/// Represents Range.
	/// </summary>
	public class RangeLegacy : DataCollectionItem
	{
		/// <summary>
		/// Uses FirstOrDefault, so an option with no range yields null. If several ranges share the
		/// option, the first one in the returned collection wins. Declaration order does not matter
		/// here, because sql is initialized before GetList first reads it.
		/// </summary>
		internal static RangeLegacy GetByOrderCodeOption(int orderCodeOptionID, DbConnection cn)
		{
			return GetList(new EqualCondition(RangeLegacy.Column.OrderCodeOptionID, orderCodeOptionID), cn).FirstOrDefault();
		}                 
		/// <summary>
		/// Empty Constructor.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public RangeLegacy() { }
		
		/// <summary>
		/// Row Constructor.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public RangeLegacy(IDataReader rdr) : base(rdr) { }
    
		/// <summary>
		/// Possible Columns.
		/// </summary>
		public enum Column
		{
			RangeID = 0,
			MinRangeValue = 1,
			MaxRangeValue = 2,
			StepSize = 3,
			OrderCodeOptionID = 4,
			Comment = 5,
			ZeroAllowed = 6,
		}

		private static string sql = $"select {Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[Range]";
                                     
		internal static DataCollection<RangeLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<RangeLegacy>(sql, cn);
		}
                                     
		internal static DataCollection<RangeLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<RangeLegacy>(sql + whereCondition.ToQuery(), cn);
		}
                                     
		/// <summary>
		/// Wraps a single equality in AndCondition, the same shape the multi-key lookups use.
		/// First() throws if the RangeID is absent.
		/// </summary>
		internal static RangeLegacy GetByKey(Int32 rangeID, DbConnection cn)
		{
			return GetList(new AndCondition(new List<IWhereCondition>
				{
					new EqualCondition(Column.RangeID, rangeID),
				}.ToArray()), cn).First();
		}
        
		[DisplayName("RangeID")]
		public virtual Int32 RangeID
		{
			get { return GetNonNullableValue<Int32>((int)Column.RangeID); }
			set { }
		}
                
		[DisplayName("MinRangeValue")]
		public virtual Double MinRangeValue
		{
			get { return GetNonNullableValue<Double>((int)Column.MinRangeValue); }
			set { }
		}
                
		[DisplayName("MaxRangeValue")]
		public virtual Double MaxRangeValue
		{
			get { return GetNonNullableValue<Double>((int)Column.MaxRangeValue); }
			set { }
		}
                
		[DisplayName("StepSize")]
		public virtual Double StepSize
		{
			get { return GetNonNullableValue<Double>((int)Column.StepSize); }
			set { }
		}
                
		[DisplayName("OrderCodeOptionID")]
		public virtual Int32 OrderCodeOptionID
		{
			get { return GetNonNullableValue<Int32>((int)Column.OrderCodeOptionID); }
			set { }
		}
                
		[DisplayName("Comment")]
		public virtual String Comment
		{
			// Comment is read with GetNullOrStringValue, while the numeric and flag fields use
			// GetNonNullableValue.
			get { return GetNullOrStringValue((int)Column.Comment); }
			set { }
		}
                
		[DisplayName("ZeroAllowed")]
		public virtual Boolean ZeroAllowed
		{
			get { return GetNonNullableValue<Boolean>((int)Column.ZeroAllowed); }
			set { }
		}
                
	}
}
