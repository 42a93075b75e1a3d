/*
 * Maps XCube_HeaterCooler_Valve rows to objects that expose a heater/cooler order code and a valve
 * signature read from the loaded row; the setters drop any assigned value. The static GetList pair
 * loads either the whole table or a filtered subset into a DataCollection over the given
 * connection.
 */
using CYSADEX.Data.DataCollections;
using System;
using System.Data.Common;
using System.ComponentModel;
using CYSADEX.Data.DataConditions.Interfaces;

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// Data object for XCube_HeaterCooler_Valve
	/// </summary>
	public class XCube_HeaterCooler_ValveLegacy : DataCollectionItem
	{
		/// <summary>
		/// Selects the two Column names in enum order, so HeaterCoolerOrderCode is read at index 0
		/// and ValveSignature at index 1.
		/// </summary>
		static string sql = $"select {string.Join(", ", Enum.GetNames(typeof(Column)))} from [dbo].[XCube_HeaterCooler_Valve]";
		
		public enum Column
		{
			HeaterCoolerOrderCode,
			ValveSignature
		}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public XCube_HeaterCooler_ValveLegacy()
		: base()
		{
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public XCube_HeaterCooler_ValveLegacy(System.Data.IDataReader rdr)
		: base(rdr)
		{
		}

		[DisplayName("HeaterCoolerOrderCode")]
		public virtual string HeaterCoolerOrderCode
		{
			get	{ return GetStringValue((int)Column.HeaterCoolerOrderCode); }
			set	{ }
		}
		
		[DisplayName("ValveSignature")]
		public virtual string ValveSignature
		{
			get	{ return GetStringValue((int)Column.ValveSignature); }
			set	{ }
		}
		
		#region SQL data access routines

		internal static DataCollection<XCube_HeaterCooler_ValveLegacy> GetList( DbConnection cn)
		{
			return new DataCollection<XCube_HeaterCooler_ValveLegacy>( sql, cn);
		}

		internal static DataCollection<XCube_HeaterCooler_ValveLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// A null condition fails on ToQuery before any collection is created.
			return new DataCollection<XCube_HeaterCooler_ValveLegacy>( sql + whereCondition.ToQuery(), cn);
		}
		
		#endregion
	}
}
