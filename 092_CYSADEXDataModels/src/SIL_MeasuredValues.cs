/*
 * Entity for table SIL_MeasuredValues, with a database-generated ID, text for MarketArea,
 * ProductType and Construction, a Valid flag, and integer Thickness, SlotWidth and Length. Every
 * numeric measurement is a non-nullable Double, so each row must supply all of them.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("SIL_MeasuredValues")]
    public class SIL_MeasuredValues : SIL_MeasuredValuesLegacy
    {
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("ID")]
        public override Int32 ID { get; set; }
        [DisplayName("MarketArea")]
        public override String MarketArea { get; set; }
        [DisplayName("Valid")]
        public override Boolean Valid { get; set; }
        [DisplayName("ProductType")]
        public override String ProductType { get; set; }
        [DisplayName("Thickness")]
        public override Int32 Thickness { get; set; }
        [DisplayName("Construction")]
        public override String Construction { get; set; }
        [DisplayName("SlotWidth")]
        public override Int32 SlotWidth { get; set; }
        [DisplayName("Length")]
        public override Int32 Length { get; set; }
        /// <summary>
        /// Eight required Double columns follow, named by frequency from 63 Hz up to 8 kHz, each
        /// step doubling the last; a database NULL in one of them cannot be loaded into these
        /// non-nullable properties.
        /// </summary>
        [DisplayName("De63Hz")]
        public override Double De63Hz { get; set; }
        [DisplayName("De125Hz")]
        public override Double De125Hz { get; set; }
        [DisplayName("De250Hz")]
        public override Double De250Hz { get; set; }
        [DisplayName("De500Hz")]
        public override Double De500Hz { get; set; }
        [DisplayName("De1kHz")]
        public override Double De1kHz { get; set; }
        [DisplayName("De2kHz")]
        public override Double De2kHz { get; set; }
        [DisplayName("De4kHz")]
        public override Double De4kHz { get; set; }
        [DisplayName("De8kHz")]
        public override Double De8kHz { get; set; }
        /// <summary>
        /// Weight and AccessoryWeight are separate required columns; this class does not add them
        /// together.
        /// </summary>
        [DisplayName("Weight")]
        public override Double Weight { get; set; }
        [DisplayName("AccessoryWeight")]
        public override Double AccessoryWeight { get; set; }
    }
}
