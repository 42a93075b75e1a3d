/*
 * Maps the SIL_Specifications table onto its legacy model, overriding each property with a
 * DisplayName that repeats its name. Serie, MarketArea and Valid identify a row. The Min/Max pairs
 * give ranges for air velocity, sound power level, air volume flow and attenuation, and the Def
 * values and the two factors give defaults and multipliers.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("SIL_Specifications")]
    public class SIL_Specifications : SIL_SpecificationsLegacy
    {
        /// <summary>
        /// Attribute order does not matter; Key plus Identity makes this a primary key that the
        /// database fills on insert.
        /// </summary>
        [DisplayName("Id")]
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        public override int Id { get; set; }

        [DisplayName("Serie")]
        public override string Serie { get; set; }

        [DisplayName("MarketArea")]
        public override string MarketArea { get; set; }

        [DisplayName("Valid")]
        public override bool Valid { get; set; }

        [DisplayName("AttenuatorCategory")]
        public override string AttenuatorCategory { get; set; }

        [DisplayName("AttenuatorType")]
        public override string AttenuatorType { get; set; }

        /// <summary>
        /// Each Min/Max pair is stored as two separate doubles, and nothing in this class checks
        /// that the minimum does not exceed the maximum.
        /// </summary>
        [DisplayName("MinAirVelocity")]
        public override double MinAirVelocity { get; set; }

        [DisplayName("MaxAirVelocity")]
        public override double MaxAirVelocity { get; set; }

        [DisplayName("MinSoundPowerLevel")]
        public override double MinSoundPowerLevel { get; set; }

        [DisplayName("MaxSoundPowerLevel")]
        public override double MaxSoundPowerLevel { get; set; }

        [DisplayName("MinAirVolumeFlow")]
        public override double MinAirVolumeFlow { get; set; }

        [DisplayName("MaxAirVolumeFlow")]
        public override double MaxAirVolumeFlow { get; set; }

        [DisplayName("DefAirVolumeFlow")]
        public override double DefAirVolumeFlow { get; set; }

        [DisplayName("MinAttenuation")]
        public override double MinAttenuation { get; set; }

        [DisplayName("MaxAttenuation")]
        public override double MaxAttenuation { get; set; }

        [DisplayName("DefAttenuationAt250Hz")]
        public override double DefAttenuationAt250Hz { get; set; }

        [DisplayName("DefAirPressureDrop")]
        public override double DefAirPressureDrop { get; set; }

        [DisplayName("DefWidth")]
        public override double DefWidth { get; set; }

        [DisplayName("DefHeight")]
        public override double DefHeight { get; set; }

        /// <summary>
        /// DefLength is the only nullable number in this class, so it alone can be left without a
        /// value, while DefWidth and DefHeight read as 0 when unset.
        /// </summary>
        [DisplayName("DefLength")]
        public override double? DefLength { get; set; }

        /// <summary>
        /// PressureDropFactor and AreaFactor are non-nullable and default to 0 on a new object.
        /// </summary>
        [DisplayName("PressureDropFactor")]
        public override double PressureDropFactor { get; set; }

        [DisplayName("AreaFactor")]
        public override double AreaFactor { get; set; }
    }
}
