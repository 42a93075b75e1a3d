/*
 * Maps the SIL_AeroDynamicData table onto its legacy model by overriding each property and
 * labelling it with a DisplayName equal to its own name. Serie, MarketArea and Valid select a row,
 * and Thickness, Width and Length hold whole-number dimensions.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("SIL_AeroDynamicData")]
    public class SIL_AeroDynamicData : SIL_AeroDynamicDataLegacy
    {
        /// <summary>
        /// The database assigns this identity value on insert, so a new row's Id is set by the
        /// store.
        /// </summary>
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("Id")]
        public override int Id { get; set; }

        [DisplayName("Serie")]
        public override string Serie { get; set; }

        [DisplayName("MarketArea")]
        public override string MarketArea { get; set; }

        [DisplayName("Valid")]
        public override bool Valid { get; set; }

        [DisplayName("Thickness")]
        public override int Thickness { get; set; }

        [DisplayName("Width")]
        public override int Width { get; set; }

        [DisplayName("Length")]
        public override int Length { get; set; }

        /// <summary>
        /// The six coefficients from a1 to ZetaFactor are nullable, so a row can leave any of them
        /// without a value.
        /// </summary>
        [DisplayName("a1")]
        public override double? a1 { get; set; }

        [DisplayName("a2")]
        public override double? a2 { get; set; }

        [DisplayName("b1")]
        public override double? b1 { get; set; }

        [DisplayName("b2")]
        public override double? b2 { get; set; }

        [DisplayName("Zeta")]
        public override double? Zeta { get; set; }

        [DisplayName("ZetaFactor")]
        public override double? ZetaFactor { get; set; }
    }
}
