/*
 * Maps rows of the AirDiffusers_Acoustic_Data table to an entity keyed by Id. It combines
 * descriptive text fields for a diffuser variant with K1/K2 coefficient pairs for DeltaP, for each
 * octave band from 63 Hz to 8K, and for LWA. It holds values only, and no member combines a K1
 * value with its K2 partner.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("AirDiffusers_Acoustic_Data")]
    public class AirDiffusers_Acoustic_Data : AirDiffusers_Acoustic_DataLegacy
    {
        [Key]
        [DisplayName("Id")]
        public override int Id { get; set; }
        [DisplayName("Ordercode")]
        public override string Ordercode { get; set; }
        [DisplayName("Type")]
        public override string Type { get; set; }
        [DisplayName("Variant")]
        public override string Variant { get; set; }
        [DisplayName("Size")]
        public override string Size { get; set; }
        [DisplayName("SupplyReturn")]
        public override string SupplyReturn { get; set; }
        [DisplayName("BladesSupplyMode")]
        public override string BladesSupplyMode { get; set; }
        [DisplayName("SpigotSize")]
        public override string SpigotSize { get; set; }
        [DisplayName("ThrottleNozzleDamper")]
        public override string ThrottleNozzleDamper { get; set; }
        /// <summary>
        /// AeffPerSquaremeter and CValRefPressure are the only nullable numbers. All other numeric
        /// fields, including OffsetDeltaL and every K1/K2 pair, cannot hold null, so a missing
        /// coefficient has to be stored as a number.
        /// </summary>
        [DisplayName("AeffPerSquaremeter")]
        public override double? AeffPerSquaremeter { get; set; }
        [DisplayName("Connection")]
        public override string Connection { get; set; }
        [DisplayName("SpigotBoxCode")]
        public override string SpigotBoxCode { get; set; }
        [DisplayName("CValRefPressure")]
        public override double? CValRefPressure { get; set; }
        [DisplayName("ConnectionFront")]
        public override string ConnectionFront { get; set; }
        /// <summary>
        /// Category is a non-nullable int with no range or enum constraint in this class, so it
        /// accepts any integer.
        /// </summary>
        [DisplayName("Category")]
        public override int Category { get; set; }
        [DisplayName("OffsetDeltaL")]
        public override double OffsetDeltaL { get; set; }
        [DisplayName("K1DeltaP")]
        public override double K1DeltaP { get; set; }
        [DisplayName("K2DeltaP")]
        public override double K2DeltaP { get; set; }
        /// <summary>
        /// K1_ and K2_ come in pairs per band. The lower four bands use plain numbers as suffixes
        /// and the upper four use a K suffix, so code that builds property names from a list of
        /// bands has to handle both styles.
        /// </summary>
        [DisplayName("K1_63")]
        public override double K1_63 { get; set; }
        [DisplayName("K2_63")]
        public override double K2_63 { get; set; }
        [DisplayName("K1_125")]
        public override double K1_125 { get; set; }
        [DisplayName("K2_125")]
        public override double K2_125 { get; set; }
        [DisplayName("K1_250")]
        public override double K1_250 { get; set; }
        [DisplayName("K2_250")]
        public override double K2_250 { get; set; }
        [DisplayName("K1_500")]
        public override double K1_500 { get; set; }
        [DisplayName("K2_500")]
        public override double K2_500 { get; set; }
        [DisplayName("K1_1K")]
        public override double K1_1K { get; set; }
        [DisplayName("K2_1K")]
        public override double K2_1K { get; set; }
        [DisplayName("K1_2K")]
        public override double K1_2K { get; set; }
        [DisplayName("K2_2K")]
        public override double K2_2K { get; set; }
        [DisplayName("K1_4K")]
        public override double K1_4K { get; set; }
        [DisplayName("K2_4K")]
        public override double K2_4K { get; set; }
        [DisplayName("K1_8K")]
        public override double K1_8K { get; set; }
        [DisplayName("K2_8K")]
        public override double K2_8K { get; set; }
        [DisplayName("K1_LWA")]
        public override double K1_LWA { get; set; }
        [DisplayName("K2_LWA")]
        public override double K2_LWA { get; set; }
        /// <summary>
        /// Active is stored as an int rather than a bool, so it accepts any integer, not just 0 and
        /// 1.
        /// </summary>
        [DisplayName("Active")]
        public override int Active { get; set; }

        /// <summary>
        /// The constructor only chains to the base constructor.
        /// </summary>
        public AirDiffusers_Acoustic_Data() : base()
        {
        }
    }
}
