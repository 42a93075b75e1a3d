/*
 * Reads VDICategory rows as read-only objects, one per Id. The Column enum supplies both the
 * select list in sql and the ordinal each getter reads, so reordering or adding members keeps them
 * aligned as long as each name matches a real column. GetByKey filters GetList on Id.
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
	public class VDICategoryLegacy : DataCollectionItem
	{
		/// <summary>
		/// Ordinals follow member order: Id is 0, PartId 1, CategoryNumber 2 and CategoryName 3.
		/// </summary>
		public enum Column {Id, PartId, CategoryNumber, CategoryName}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public VDICategoryLegacy()
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public VDICategoryLegacy(IDataReader rdr)
			: base(rdr)
		{
		}
		
		[DisplayName("Id")]
		public virtual int Id
		{
			get { return GetNonNullableValue<int>((int)Column.Id); }
			set {}
		}
		
		[DisplayName("PartId")]
		public virtual int PartId
		{
			get { return GetNonNullableValue<int>((int)Column.PartId); }
			set {}
		}
		
		[DisplayName("CategoryNumber")]
		public virtual int CategoryNumber
		{
			get { return GetNonNullableValue<int>((int)Column.CategoryNumber); }
			set {}
		}
		
		[DisplayName("CategoryName")]
		public virtual string CategoryName
		{
			get { return GetStringValue((int)Column.CategoryName); }
			set {}
		}
		
		/// <summary>Permits public access to the collection of objects,
		/// without exposing the internals of the class</summary>
		internal static DataCollection<VDICategoryLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<VDICategoryLegacy>(sql, cn);
		}
		
		internal static DataCollection<VDICategoryLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// The condition text is appended right after the table name with no space or keyword
			// added here, so ToQuery's output must supply them.
			return new DataCollection<VDICategoryLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		
		/// <summary>Returns the first database entry with matching key.
		/// If none found, an exception is thrown.</summary>
		internal static VDICategoryLegacy GetByKey(int id, DbConnection cn)
		{
			// The lone Id condition is still wrapped in an AndCondition, the same shape the
			// multi-column keys use.
			return GetList(new DataConditions.Implementations.AndCondition(
			new List<DataConditions.Interfaces.IWhereCondition>()
			{
				new DataConditions.Implementations.EqualCondition(Column.Id, id)
			}.ToArray()), cn).First();
		}
		
		private static string sql = "select " + string.Join(", ", System.Enum.GetNames(typeof(Column))) + " from [VDICategory]";
	}
}
