/*
 * Reads VFC_Components rows as read-only objects of 25 columns, looked up by the combination of
 * ControlComponent, Controller, Actuator and Usage rather than by Id. The Column enum builds the
 * select list and supplies each getter's ordinal, so both follow member order. GetList runs the
 * query with optional appended condition text, and GetByKey ANDs four equality conditions onto it.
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
	public class VFC_ComponentsLegacy : DataCollectionItem
	{
		/// <summary>
		/// Ordinals run from Id at 0 to Price at 24, for example Usage is 23. Every member is
		/// selected, including ExcludedSizes, so removing or reordering members shifts later
		/// ordinals but keeps them matching the select list.
		/// </summary>
		public enum Column {Id, Valid, ControlComponent, Manufacturer, Controller, Actuator, OperatingMode, SignalVoltage, SignalOption, MinmalMin, MaximalMin, MinmalMax, MaximalMax, DeltaPMin, DeltaPMax, Torque, VMinBasedOn, HasSpringReturn, ElectricAdjustment, PressureControl, ExcludedSizes, AirQuality, BusCompatible, Usage, Price}
		
		[EditorBrowsable(EditorBrowsableState.Never)]
		public VFC_ComponentsLegacy()
		{
		}

		[EditorBrowsable(EditorBrowsableState.Never)]
		public VFC_ComponentsLegacy(IDataReader rdr)
			: base(rdr)
		{
		}
		
		[DisplayName("Id")]
		public virtual int Id
		{
			get { return GetNonNullableValue<int>((int)Column.Id); }
			// Setters discard values; every property reflects only the loaded row.
			set {}
		}
		
		[DisplayName("Valid")]
		public virtual bool Valid
		{
			get { return GetNonNullableValue<bool>((int)Column.Valid); }
			set {}
		}
		
		[DisplayName("ControlComponent")]
		public virtual string ControlComponent
		{
			get { return GetStringValue((int)Column.ControlComponent); }
			set {}
		}
		
		[DisplayName("Manufacturer")]
		public virtual string Manufacturer
		{
			get { return GetStringValue((int)Column.Manufacturer); }
			set {}
		}
		
		[DisplayName("Controller")]
		public virtual string Controller
		{
			get { return GetStringValue((int)Column.Controller); }
			set {}
		}
		
		[DisplayName("Actuator")]
		public virtual string Actuator
		{
			get { return GetStringValue((int)Column.Actuator); }
			set {}
		}
		
		[DisplayName("OperatingMode")]
		public virtual string OperatingMode
		{
			// OperatingMode, SignalVoltage and SignalOption use GetNullOrStringValue, while
			// ControlComponent, Manufacturer, Controller, Actuator and Usage use GetStringValue.
			get { return GetNullOrStringValue((int)Column.OperatingMode); }
			set {}
		}
		
		[DisplayName("SignalVoltage")]
		public virtual string SignalVoltage
		{
			get { return GetNullOrStringValue((int)Column.SignalVoltage); }
			set {}
		}
		
		[DisplayName("SignalOption")]
		public virtual string SignalOption
		{
			get { return GetNullOrStringValue((int)Column.SignalOption); }
			set {}
		}
		
		[DisplayName("MinmalMin")]
		public virtual int MinmalMin
		{
			// MinmalMin, MaximalMin, MinmalMax and MaximalMax are read as non-nullable ints at
			// ordinals 9 to 12.
			get { return GetNonNullableValue<int>((int)Column.MinmalMin); }
			set {}
		}
		
		[DisplayName("MaximalMin")]
		public virtual int MaximalMin
		{
			get { return GetNonNullableValue<int>((int)Column.MaximalMin); }
			set {}
		}
		
		[DisplayName("MinmalMax")]
		public virtual int MinmalMax
		{
			get { return GetNonNullableValue<int>((int)Column.MinmalMax); }
			set {}
		}
		
		[DisplayName("MaximalMax")]
		public virtual int MaximalMax
		{
			get { return GetNonNullableValue<int>((int)Column.MaximalMax); }
			set {}
		}
		
		[DisplayName("DeltaPMin")]
		public virtual double DeltaPMin
		{
			// DeltaPMin is read as a double and DeltaPMax as an int.
			get { return GetNonNullableValue<double>((int)Column.DeltaPMin); }
			set {}
		}
		
		[DisplayName("DeltaPMax")]
		public virtual int DeltaPMax
		{
			get { return GetNonNullableValue<int>((int)Column.DeltaPMax); }
			set {}
		}
		
		[DisplayName("Torque")]
		public virtual int Torque
		{
			get { return GetNonNullableValue<int>((int)Column.Torque); }
			set {}
		}
		
		[DisplayName("VMinBasedOn")]
		public virtual string VMinBasedOn
		{
			get { return GetNullOrStringValue((int)Column.VMinBasedOn); }
			set {}
		}
		
		[DisplayName("HasSpringReturn")]
		public virtual bool? HasSpringReturn
		{
			// HasSpringReturn is a bool? here, so code testing it must handle null.
			get { return GetNullableValue<bool>((int)Column.HasSpringReturn); }
			set {}
		}
		
		[DisplayName("ElectricAdjustment")]
		public virtual string ElectricAdjustment
		{
			get { return GetNullOrStringValue((int)Column.ElectricAdjustment); }
			set {}
		}
		
		[DisplayName("PressureControl")]
		public virtual string PressureControl
		{
			get { return GetNullOrStringValue((int)Column.PressureControl); }
			set {}
		}
		
		/// <summary>
		/// Obsolete with error set to true turns any compiled reference to this property into a
		/// build error, while the column is still selected at ordinal 20 and the getter stays in
		/// place.
		/// </summary>
		[DisplayName("ExcludedSizes")]
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
		public virtual string ExcludedSizes
		{
			get { return GetNullOrStringValue((int)Column.ExcludedSizes); }
			set {}
		}
		
		[DisplayName("AirQuality")]
		public virtual string AirQuality
		{
			get { return GetNullOrStringValue((int)Column.AirQuality); }
			set {}
		}
		
		[DisplayName("BusCompatible")]
		public virtual string BusCompatible
		{
			get { return GetNullOrStringValue((int)Column.BusCompatible); }
			set {}
		}
		
		[DisplayName("Usage")]
		public virtual string Usage
		{
			get { return GetStringValue((int)Column.Usage); }
			set {}
		}
		
		[DisplayName("Price")]
		public virtual int? Price
		{
			// Last ordinal, 24, read as int?.
			get { return GetNullableValue<int>((int)Column.Price); }
			set {}
		}
		
		/// <summary>Permits public access to the collection of objects,
		/// without exposing the internals of the class</summary>
		internal static DataCollection<VFC_ComponentsLegacy> GetList(DbConnection cn)
		{
			return new DataCollection<VFC_ComponentsLegacy>(sql, cn);
		}
		
		internal static DataCollection<VFC_ComponentsLegacy> GetList(IWhereCondition whereCondition, DbConnection cn)
		{
			return new DataCollection<VFC_ComponentsLegacy>(sql + whereCondition.ToQuery(), cn);
		}
		
		/// <summary>Returns the first database entry with matching key.
		/// If none found, an exception is thrown.</summary>
		internal static VFC_ComponentsLegacy GetByKey(string controlComponent, string controller, string actuator, string usage, DbConnection cn)
		{
			// The key here is four columns, not Id; all four must match, and if several rows do,
			// the first one the collection yields is returned.
			return GetList(new DataConditions.Implementations.AndCondition(
			new List<DataConditions.Interfaces.IWhereCondition>()
			{
				new DataConditions.Implementations.EqualCondition(Column.ControlComponent, controlComponent),
				new DataConditions.Implementations.EqualCondition(Column.Controller, controller),
				new DataConditions.Implementations.EqualCondition(Column.Actuator, actuator),
				new DataConditions.Implementations.EqualCondition(Column.Usage, usage)
			}.ToArray()), cn).First();
		}
		
		/// <summary>
		/// Builds the select of all 25 enum names from [dbo].[VFC_Components] once, before the
		/// class's static members are first used.
		/// </summary>
		private static string sql = "select " + string.Join(", ", System.Enum.GetNames(typeof(Column))) + " from [dbo].[VFC_Components]";
	}
}
