/*
 * Maps rows of the XCube_HeaterCooler_Dimensions table to objects whose properties read from the
 * loaded row; their setters discard the assigned value. The Column enum drives both the select
 * list and the index each property reads, so the two stay in line. GetList hands the query text
 * and the connection to DataCollection.
 */
using CYSADEX.Data.DataCollections;
using System;
using System.Data.Common;
using System.ComponentModel;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// Data object for XCube_HeaterCooler_Dimensions
	/// </summary>
	public class XCube_HeaterCooler_DimensionsLegacy : DataCollectionItem
	{
		/// <summary>
		/// Built once from Enum.GetNames, which returns names in ordinal order: Series,
		/// ParentMachine, Depth, Height, Length, Weight. Depth (ordinal 2) is therefore the third
		/// selected column. Renaming a member renames the column that is queried.
		/// </summary>
		static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[XCube_HeaterCooler_Dimensions]";
		
		public enum Column
		{
			Series,
			ParentMachine,
			Depth,
			Height,
			Length,
			Weight
		}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public XCube_HeaterCooler_DimensionsLegacy()
		: base()
		{
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public XCube_HeaterCooler_DimensionsLegacy(System.Data.IDataReader rdr)
		: base(rdr)
		{
		}

		[DisplayName("Series")]
		public virtual string Series
		{
			get	{ return GetStringValue((int)Column.Series); }
			set	{ }
		}
		
		[DisplayName("ParentMachine")]
		public virtual string ParentMachine
		{
			get	{ return GetStringValue((int)Column.ParentMachine); }
			set	{ }
		}
		
		[DisplayName("Depth")]
		public virtual int Depth
		{
			get	{ return GetNonNullableValue<int>((int)Column.Depth); }
			set	{ }
		}
		
		[DisplayName("Height")]
		public virtual int Height
		{
			get	{ return GetNonNullableValue<int>((int)Column.Height); }
			set	{ }
		}
		
		[DisplayName("Length")]
		public virtual int Length
		{
			get	{ return GetNonNullableValue<int>((int)Column.Length); }
			set	{ }
		}
		
		[DisplayName("Weight")]
		public virtual int Weight
		{
			get	{ return GetNonNullableValue<int>((int)Column.Weight); }
			set	{ }
		}
		
		#region SQL data access routines

		internal static DataCollection<XCube_HeaterCooler_DimensionsLegacy> GetList( DbConnection cn)
		{
			return new DataCollection<XCube_HeaterCooler_DimensionsLegacy>( sql, cn);
		}

		internal static DataCollection<XCube_HeaterCooler_DimensionsLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// The condition text is appended directly after the table name with no separator, so
			// ToQuery's output must supply its own leading space and keyword. A null condition
			// throws NullReferenceException here.
			return new DataCollection<XCube_HeaterCooler_DimensionsLegacy>( sql + whereCondition.ToQuery(), cn);
		}
		
		#endregion
	}
}
