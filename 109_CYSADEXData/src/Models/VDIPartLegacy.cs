/*
 * Reads VDIPart rows as read-only objects with an Id and a PartName. sql lists the Column members
 * in value order, and each getter reads its column by the same ordinal, so Id is 0 and PartName is
 * 1. GetByKey filters GetList on Id and returns the first match.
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
	public class VDIPartLegacy : DataCollectionItem
	{
		public enum Column {Id, PartName}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public VDIPartLegacy()
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public VDIPartLegacy(IDataReader rdr)
			: base(rdr)
		{
		}
		
		[DisplayName("Id")]
		public virtual int Id
		{
			get { return GetNonNullableValue<int>((int)Column.Id); }
			// Setting the property has no effect.
			set {}
		}
		
		[DisplayName("PartName")]
		public virtual string PartName
		{
			get { return GetStringValue((int)Column.PartName); }
			set {}
		}
		
		/// <summary>Permits public access to the collection of objects,
		/// without exposing the internals of the class</summary>
		internal static DataCollection<VDIPartLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<VDIPartLegacy>(sql, cn);
		}
		
		internal static DataCollection<VDIPartLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<VDIPartLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		
		/// <summary>Returns the first database entry with matching key.
		/// If none found, an exception is thrown.</summary>
		internal static VDIPartLegacy GetByKey(int id, DbConnection cn)
		{
			// To test for a missing Id without an exception, query GetList with the same condition
			// and check for an empty result.
			return GetList(new DataConditions.Implementations.AndCondition(
			new List<DataConditions.Interfaces.IWhereCondition>()
			{
				new DataConditions.Implementations.EqualCondition(Column.Id, id)
			}.ToArray()), cn).First();
		}
		
		/// <summary>
		/// Gives "select Id, PartName from [VDIPart]"; any condition text is appended straight
		/// after it.
		/// </summary>
		private static string sql = "select " + string.Join(", ", System.Enum.GetNames(typeof(Column))) + " from [VDIPart]";
	}
}
