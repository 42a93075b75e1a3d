using System;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
    [Table("VFC_Components")]
    public partial class VFC_Components : VFC_ComponentsLegacy
    {
		#region PrimitiveProperty 

		///<summary>
		/// There are no comments for Property Id in the schema.
		///</summary>
		[DisplayName("Id")]
		public override int Id
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Valid in the schema.
		///</summary>
		[DisplayName("Valid")]
		public override bool Valid
		{
			// Valid is a non-nullable bool, so every component row is explicitly either valid or
			// not.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property ControlComponent in the schema.
		///</summary>
		[DisplayName("ControlComponent")]
		public override string ControlComponent
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Manufacturer in the schema.
		///</summary>
		[DisplayName("Manufacturer")]
		public override string Manufacturer
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Controller in the schema.
		///</summary>
		[DisplayName("Controller")]
		public override string Controller
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Actuator in the schema.
		///</summary>
		[DisplayName("Actuator")]
		public override string Actuator
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property OperatingMode in the schema.
		///</summary>
		[DisplayName("OperatingMode")]
		public override string OperatingMode
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property SignalVoltage in the schema.
		///</summary>
		[DisplayName("SignalVoltage")]
		public override string SignalVoltage
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property SignalOption in the schema.
		///</summary>
		[DisplayName("SignalOption")]
		public override string SignalOption
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property MinmalMin in the schema.
		///</summary>
		[DisplayName("MinmalMin")]
		public override int MinmalMin
		{
			// None of these properties has a Column attribute, so the column name comes from the
			// property name. MinmalMin and MinmalMax must keep this exact spelling to match their
			// columns.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property MaximalMin in the schema.
		///</summary>
		[DisplayName("MaximalMin")]
		public override int MaximalMin
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property MinmalMax in the schema.
		///</summary>
		[DisplayName("MinmalMax")]
		public override int MinmalMax
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property MaximalMax in the schema.
		///</summary>
		[DisplayName("MaximalMax")]
		public override int MaximalMax
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property DeltaPMin in the schema.
		///</summary>
		[DisplayName("DeltaPMin")]
		public override double DeltaPMin
		{
			// DeltaPMin is a double while DeltaPMax is an int, so the maximum cannot hold a
			// fraction. Comparing the two promotes the int to a double.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property DeltaPMax in the schema.
		///</summary>
		[DisplayName("DeltaPMax")]
		public override int DeltaPMax
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Torque in the schema.
		///</summary>
		[DisplayName("Torque")]
		public override int Torque
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property VMinBasedOn in the schema.
		///</summary>
		[DisplayName("VMinBasedOn")]
		public override string VMinBasedOn
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property HasSpringReturn in the schema.
		///</summary>
		[DisplayName("HasSpringReturn")]
		public override bool? HasSpringReturn
		{
			// HasSpringReturn is a bool? here, so a component may leave it unknown.
			// VFC_ComponentsForSeries holds the same column as a plain bool.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property ElectricAdjustment in the schema.
		///</summary>
		[DisplayName("ElectricAdjustment")]
		public override string ElectricAdjustment
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property PressureControl in the schema.
		///</summary>
		[DisplayName("PressureControl")]
		public override string PressureControl
		{
			get;
			set;
		}

		/// <summary>
		/// This property is obsolete and indicates that it not used anymore.
		/// </summary>
		[Obsolete("DATAOBJECTCREATOR: This is obsolete.", error: true)]
		[DisplayName("ExcludedSizes")]
		public override string ExcludedSizes
		{
			// Obsolete with error set makes any source reference to this property a compile error.
			// The attribute does not affect reflection, so the property can still be reached that
			// way.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property AirQuality in the schema.
		///</summary>
		[DisplayName("AirQuality")]
		public override string AirQuality
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property BusCompatible in the schema.
		///</summary>
		[DisplayName("BusCompatible")]
		public override string BusCompatible
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Usage in the schema.
		///</summary>
		[DisplayName("Usage")]
		public override string Usage
		{
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Price in the schema.
		///</summary>
		[DisplayName("Price")]
		public override int? Price
		{
			// Price is a nullable int: null means no price is stored, which is not the same as a
			// price of zero.
			get;
			set;
		}
		#endregion
    }
}
