using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
    [Table("VFC_ComponentsForSeries")]
    public partial class VFC_ComponentsForSeries : VFC_ComponentsForSeriesLegacy
    {
		#region PrimitiveProperty 

		///<summary>
		/// There are no comments for Property Series in the schema.
		///</summary>
		[DisplayName("Series")]
		public override string Series
		{
			// Each row ties one Series to a ControlComponent, together with the controller,
			// actuator and signal settings for that pairing.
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
		/// There are no comments for Property AirQuality in the schema.
		///</summary>
		[DisplayName("AirQuality")]
		public override string AirQuality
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
		/// There are no comments for Property HasSpringReturn in the schema.
		///</summary>
		[DisplayName("HasSpringReturn")]
		public override bool HasSpringReturn
		{
			// HasSpringReturn is a plain bool here, so every row must state true or false. The
			// matching column on VFC_Components allows null.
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
		/// There are no comments for Property ExcludedSizes in the schema.
		///</summary>
		[DisplayName("ExcludedSizes")]
		public override string ExcludedSizes
		{
			// ExcludedSizes is an ordinary column here, while the property of the same name on
			// VFC_Components is marked obsolete.
			get;
			set;
		}

		///<summary>
		/// There are no comments for Property Price in the schema.
		///</summary>
		[DisplayName("Price")]
		public override int? Price
		{
			get;
			set;
		}
		#endregion
    }
}
