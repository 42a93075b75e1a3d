/*
 * Entity for table SIL_Specifications, keyed by a database-generated Id and described by Serie,
 * MarketArea, AttenuatorCategory and AttenuatorType text plus a Valid flag. Most columns are
 * required doubles grouped as Min/Max bounds and Def defaults for air velocity, sound power level,
 * air volume flow and attenuation, followed by default dimensions and two factors.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
	[Table("SIL_Specifications")]
	public class SIL_Specifications : SIL_SpecificationsLegacy
	{
		[Key]
		[DatabaseGenerated(DatabaseGeneratedOption.Identity)]
		[DisplayName("Id")]
		public override Int32 Id { get; set; }
		[DisplayName("Serie")]
		public override String Serie { get; set; }
		[DisplayName("MarketArea")]
		public override String MarketArea { get; set; }
		[DisplayName("Valid")]
		public override Boolean Valid { get; set; }
		[DisplayName("AttenuatorCategory")]
		public override String AttenuatorCategory { get; set; }
		[DisplayName("AttenuatorType")]
		public override String AttenuatorType { get; set; }
		/// <summary>
		/// Min and Max values arrive as independent columns; this class does not check that a Min
		/// is at most its Max.
		/// </summary>
		[DisplayName("MinAirVelocity")]
		public override Double MinAirVelocity { get; set; }
		[DisplayName("MaxAirVelocity")]
		public override Double MaxAirVelocity { get; set; }
		[DisplayName("MinSoundPowerLevel")]
		public override Double MinSoundPowerLevel { get; set; }
		[DisplayName("MaxSoundPowerLevel")]
		public override Double MaxSoundPowerLevel { get; set; }
		[DisplayName("MinAirVolumeFlow")]
		public override Double MinAirVolumeFlow { get; set; }
		[DisplayName("MaxAirVolumeFlow")]
		public override Double MaxAirVolumeFlow { get; set; }
		[DisplayName("DefAirVolumeFlow")]
		public override Double DefAirVolumeFlow { get; set; }
		[DisplayName("MinAttenuation")]
		public override Double MinAttenuation { get; set; }
		[DisplayName("MaxAttenuation")]
		public override Double MaxAttenuation { get; set; }
		[DisplayName("DefAttenuationAt250Hz")]
		public override Double DefAttenuationAt250Hz { get; set; }
		[DisplayName("DefAirPressureDrop")]
		public override Double DefAirPressureDrop { get; set; }
		[DisplayName("DefWidth")]
		public override Double DefWidth { get; set; }
		[DisplayName("DefHeight")]
		public override Double DefHeight { get; set; }
		/// <summary>
		/// DefLength is the only nullable column here, so a row may leave it unset while DefWidth
		/// and DefHeight are always required.
		/// </summary>
		[DisplayName("DefLength")]
		public override Double? DefLength { get; set; }
		[DisplayName("PressureDropFactor")]
		public override Double PressureDropFactor { get; set; }
		[DisplayName("AreaFactor")]
		public override Double AreaFactor { get; set; }
	}
}
