/*
 * Reads VFC_ComponentsForSeries rows as read-only objects of eleven columns. The Column enum
 * builds the select list in sql and gives each getter its ordinal. There is no GetByKey, so rows
 * are fetched only through the two GetList overloads, with or without appended condition text.
 */
using System;
using System.Data;
using System.Data.SqlClient;
using System.Linq;
using CYSADEX.Data.DataCollections;
using CYSADEX.Data.DataConditions.Interfaces;
using CYSADEX.Data.Utils;
using System.ComponentModel;
using System.Data.Common;

namespace CYSADEX.Data.Models
{
	/// <summary>
	/// DataCollectionItem VFC_ComponentsForSeriesLegacy.
	/// </summary>
	public class VFC_ComponentsForSeriesLegacy : DataCollectionItem
	{
		/// <summary>
		/// Columns in table [VFC_ComponentsForSeries].
		/// </summary>
		public enum Column {Series, ControlComponent, Controller, Actuator, AirQuality, SignalVoltage, SignalOption, HasSpringReturn, ElectricAdjustment, ExcludedSizes, Price}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public VFC_ComponentsForSeriesLegacy()
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public VFC_ComponentsForSeriesLegacy(IDataReader rdr)
			: base(rdr)
		{
		}
		
		[DisplayName("Series")]
		public virtual string Series
		{
			// Series is the only column here read with GetNullOrStringValue; every other text
			// column uses GetStringValue.
			get { return GetNullOrStringValue((int)Column.Series); }
            set { }
		}
		
		[DisplayName("ControlComponent")]
		public virtual string ControlComponent
		{
			get { return GetStringValue((int)Column.ControlComponent); }
            set { }
		}
		
		[DisplayName("Controller")]
		public virtual string Controller
		{
			get { return GetStringValue((int)Column.Controller); }
            set { }
		}
		
		[DisplayName("Actuator")]
		public virtual string Actuator
		{
			get { return GetStringValue((int)Column.Actuator); }
            set { }
		}
		
		[DisplayName("AirQuality")]
		public virtual string AirQuality
		{
			get { return GetStringValue((int)Column.AirQuality); }
            set { }
		}
		
		[DisplayName("SignalVoltage")]
		public virtual string SignalVoltage
		{
			get { return GetStringValue((int)Column.SignalVoltage); }
            set { }
		}
		
		[DisplayName("SignalOption")]
		public virtual string SignalOption
		{
			get { return GetStringValue((int)Column.SignalOption); }
            set { }
		}
		
		[DisplayName("HasSpringReturn")]
		public virtual bool HasSpringReturn
		{
			// Read as a non-nullable bool here, whereas VFC_ComponentsLegacy exposes its
			// same-named column as bool?.
			get { return GetNonNullableValue<bool>((int)Column.HasSpringReturn); }
            set { }
		}
		
		[DisplayName("ElectricAdjustment")]
		public virtual string ElectricAdjustment
		{
			get { return GetStringValue((int)Column.ElectricAdjustment); }
            set { }
		}
		
		[DisplayName("ExcludedSizes")]
		public virtual string ExcludedSizes
		{
			get { return GetStringValue((int)Column.ExcludedSizes); }
            // ExcludedSizes is a usable property here, while the same-named property in
            // VFC_ComponentsLegacy is marked obsolete as a compile error.
            set { }
		}
		
		[DisplayName("Price")]
		public virtual int? Price
		{
			// Price is the last member, ordinal 10, and is read as int?, so it may be null.
			get { return GetNullableValue<int>((int)Column.Price); }
            set { }
		}
		
		/// <summary>Permits public access to the collection of objects,
		/// without exposing the internals of the class</summary>
		internal static DataCollection<VFC_ComponentsForSeriesLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<VFC_ComponentsForSeriesLegacy>(sql, cn);
		}
		
		internal static DataCollection<VFC_ComponentsForSeriesLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			// ToQuery's text follows "[dbo].[VFC_ComponentsForSeries]" directly, so it must begin
			// with its own spacing and keyword.
			return new DataCollection<VFC_ComponentsForSeriesLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		
		private static string sql = "select " + string.Join(", ", System.Enum.GetNames(typeof(Column))) + " from [dbo].[VFC_ComponentsForSeries]";
	}
}
