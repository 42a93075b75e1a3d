/*
 * Reads VFC_DefaultComponentFilter rows as read-only objects keyed by Series and ControlComponent.
 * The Column enum builds the select list in sql and gives each getter its ordinal. GetList returns
 * all rows or filtered ones, and GetByKey ANDs the two key columns and returns the first match.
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
	public class VFC_DefaultComponentFilterLegacy : DataCollectionItem
	{
		/// <summary>
		/// Series is ordinal 0, ControlComponent 1, and Option1 through Option6 run from 2 to 7.
		/// </summary>
		public enum Column {Series, ControlComponent, Option1, Option2, Option3, Option4, Option5, Option6}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public VFC_DefaultComponentFilterLegacy()
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public VFC_DefaultComponentFilterLegacy(IDataReader rdr)
			: base(rdr)
		{
		}
		
		[DisplayName("Series")]
		public virtual string Series
		{
			get { return GetStringValue((int)Column.Series); }
			set {}
		}
		
		[DisplayName("ControlComponent")]
		public virtual string ControlComponent
		{
			get { return GetStringValue((int)Column.ControlComponent); }
			set {}
		}
		
		[DisplayName("Option1")]
		public virtual int Option1
		{
			// Option1 is the only option read as a non-nullable int; Option2 to Option6 are read
			// as int?.
			get { return GetNonNullableValue<int>((int)Column.Option1); }
			set {}
		}
		
		[DisplayName("Option2")]
		public virtual int? Option2
		{
			get { return GetNullableValue<int>((int)Column.Option2); }
			set {}
		}
		
		[DisplayName("Option3")]
		public virtual int? Option3
		{
			get { return GetNullableValue<int>((int)Column.Option3); }
			set {}
		}
		
		[DisplayName("Option4")]
		public virtual int? Option4
		{
			get { return GetNullableValue<int>((int)Column.Option4); }
			set {}
		}
		
		[DisplayName("Option5")]
		public virtual int? Option5
		{
			get { return GetNullableValue<int>((int)Column.Option5); }
			set {}
		}
		
		[DisplayName("Option6")]
		public virtual int? Option6
		{
			get { return GetNullableValue<int>((int)Column.Option6); }
			set {}
		}
		
		/// <summary>Permits public access to the collection of objects,
		/// without exposing the internals of the class</summary>
		internal static DataCollection<VFC_DefaultComponentFilterLegacy> GetList(DbConnection cn)
		{
			// Without a condition, every row of the table is returned in the order the database
			// yields them.
			return new DataCollection<VFC_DefaultComponentFilterLegacy>(sql, cn);
		}
		
		internal static DataCollection<VFC_DefaultComponentFilterLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<VFC_DefaultComponentFilterLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		
		/// <summary>Returns the first database entry with matching key.
		/// If none found, an exception is thrown.</summary>
		internal static VFC_DefaultComponentFilterLegacy GetByKey(string series, string controlComponent, DbConnection cn)
		{
			// Series and ControlComponent must both match; if several rows match the same pair,
			// only the first one the collection yields is returned.
			return GetList(new DataConditions.Implementations.AndCondition(
			new List<DataConditions.Interfaces.IWhereCondition>()
			{
				new DataConditions.Implementations.EqualCondition(Column.Series, series),
				new DataConditions.Implementations.EqualCondition(Column.ControlComponent, controlComponent)
			}.ToArray()), cn).First();
		}
		
		/// <summary>
		/// The table is schema-qualified as [dbo]; any condition text follows it directly.
		/// </summary>
		private static string sql = "select " + string.Join(", ", System.Enum.GetNames(typeof(Column))) + " from [dbo].[VFC_DefaultComponentFilter]";
	}
}
