/*
 * Maps the SIL_MeasuredValues table onto its legacy model, one overridden property per column,
 * each with a DisplayName equal to its name. MarketArea, Valid, ProductType, Construction and the
 * integer dimensions describe a row, and eight per-band values plus two weights carry its measured
 * data.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("SIL_MeasuredValues")]
    public class SIL_MeasuredValues : SIL_MeasuredValuesLegacy
    {
        /// <summary>
        /// Identity key filled in by the database on insert.
        /// </summary>
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("ID")]
        public override int ID { get; set; }

        [DisplayName("MarketArea")]
        public override string MarketArea { get; set; }

        [DisplayName("Valid")]
        public override bool Valid { get; set; }

        [DisplayName("ProductType")]
        public override string ProductType { get; set; }

        [DisplayName("Thickness")]
        public override int Thickness { get; set; }

        [DisplayName("Construction")]
        public override string Construction { get; set; }

        [DisplayName("SlotWidth")]
        public override int SlotWidth { get; set; }

        [DisplayName("Length")]
        public override int Length { get; set; }

        /// <summary>
        /// One value per octave band from 63 Hz up to 8 kHz, eight in all. They are non-nullable
        /// doubles, so none of them can represent a missing value, and a new object holds 0 in each
        /// until it is set.
        /// </summary>
        [DisplayName("De63Hz")]
        public override double De63Hz { get; set; }

        [DisplayName("De125Hz")]
        public override double De125Hz { get; set; }

        [DisplayName("De250Hz")]
        public override double De250Hz { get; set; }

        [DisplayName("De500Hz")]
        public override double De500Hz { get; set; }

        [DisplayName("De1kHz")]
        public override double De1kHz { get; set; }

        [DisplayName("De2kHz")]
        public override double De2kHz { get; set; }

        [DisplayName("De4kHz")]
        public override double De4kHz { get; set; }

        [DisplayName("De8kHz")]
        public override double De8kHz { get; set; }

        /// <summary>
        /// Weight and AccessoryWeight are also non-nullable, so an unset value reads as 0.
        /// </summary>
        [DisplayName("Weight")]
        public override double Weight { get; set; }

        [DisplayName("AccessoryWeight")]
        public override double AccessoryWeight { get; set; }
    }
}
