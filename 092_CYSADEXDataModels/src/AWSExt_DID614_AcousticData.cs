/*
 * Maps one row of the AWSExt_DID614_AcousticData table to an object through data annotations,
 * giving it a string primary key, display labels and a single-precision database type for every
 * double? column. The class holds no logic of its own. Every property overrides a member of
 * AWSExt_DID614_AcousticDataLegacy with an auto-property, so reads and writes go to this class's
 * own backing fields whether the object is reached through this type or the base type. Descriptive
 * text and count fields come first, followed by nullable numeric coefficients grouped by name
 * prefix. The larger groups run through the same eight suffixes, from 0063 to 8000.
 */
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;
using System.Xml.Serialization;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// Table fixes the table name apart from the class name, so renaming the class leaves the
    /// mapping alone. Columns take their names from the properties, since no Column attribute
    /// supplies a name. An override must keep the base member's type, so changing a property's type
    /// here means changing the legacy base class as well.
    /// </summary>
    [Table("AWSExt_DID614_AcousticData")]
    public class AWSExt_DID614_AcousticData : AWSExt_DID614_AcousticDataLegacy
    {
        /// <summary>
        /// OrderCode alone is the primary key, so two rows cannot share a code. Because it is a
        /// reference type, a row needs a non-null OrderCode before it can be stored.
        /// </summary>
        [Key]
        [DisplayName("OrderCode")]
        public override string OrderCode { get; set; }
        /// <summary>
        /// Each DisplayName repeats its property name. Renaming a property therefore leaves the
        /// label shown through the component model unchanged unless the attribute string is edited
        /// too.
        /// </summary>
        [DisplayName("Serie")]
        public override string Serie { get; set; }
        [DisplayName("Nominal_Length")]
        public override string Nominal_Length { get; set; }
        [DisplayName("Supply_Return")]
        public override string Supply_Return { get; set; }
        [DisplayName("Front")]
        public override string Front { get; set; }
        /// <summary>
        /// The spigot quantity and size are nullable ints, but Nozzle_Quantity below is a string.
        /// Nozzle counts are therefore held as text, and any arithmetic on them needs parsing
        /// first.
        /// </summary>
        [DisplayName("Spigot_Quantity")]
        public override int? Spigot_Quantity { get; set; }
        [DisplayName("Spigot_Size")]
        public override int? Spigot_Size { get; set; }
        [DisplayName("Spigot_Orientation")]
        public override string Spigot_Orientation { get; set; }
        [DisplayName("Nozzle_Type")]
        public override string Nozzle_Type { get; set; }
        [DisplayName("Nozzle_Size")]
        public override string Nozzle_Size { get; set; }
        [DisplayName("Nozzle_Quantity")]
        public override string Nozzle_Quantity { get; set; }
        /// <summary>
        /// Column(TypeName = "real") sets the database type while the property stays double?. In
        /// SQL Server real is single precision, so a value keeps only about seven significant
        /// digits after a save and reload, and a null stays null.
        /// </summary>
        [DisplayName("ANozzleGeo")]
        [Column(TypeName = "real")]
        public override double? ANozzleGeo { get; set; }
        [DisplayName("Category")]
        public override int? Category { get; set; }
        [DisplayName("Offset_DeltaL")]
        [Column(TypeName = "real")]
        public override double? Offset_DeltaL { get; set; }
        /// <summary>
        /// The No1 group is a single K1 and K2 pair with a dP suffix, unlike the No3_No5 series
        /// below, which repeats K1 and K2 for each suffix.
        /// </summary>
        [DisplayName("No1_K1_dP")]
        [Column(TypeName = "real")]
        public override double? No1_K1_dP { get; set; }
        [DisplayName("No1_K2_dP")]
        [Column(TypeName = "real")]
        public override double? No1_K2_dP { get; set; }
        /// <summary>
        /// No3_No5 coefficients alternate K1 then K2 for each of the eight suffixes 0063, 0125,
        /// 0250, 0500, 1000, 2000, 4000 and 8000, sixteen properties in all. Code that finds them
        /// by name must build the zero-padded four-digit suffix exactly, since 63 appears as 0063.
        /// </summary>
        [DisplayName("No3_No5_K1_0063")]
        [Column(TypeName = "real")]
        public override double? No3_No5_K1_0063 { get; set; }
        [DisplayName("No3_No5_K2_0063")]
        [Column(TypeName = "real")]
        public override double? No3_No5_K2_0063 { get; set; }
        [DisplayName("No3_No5_K1_0125")]
        [Column(TypeName = "real")]
        public override double? No3_No5_K1_0125 { get; set; }
        [DisplayName("No3_No5_K2_0125")]
        [Column(TypeName = "real")]
        public override double? No3_No5_K2_0125 { get; set; }
        [DisplayName("No3_No5_K1_0250")]
        [Column(TypeName = "real")]
        public override double? No3_No5_K1_0250 { get; set; }
        [DisplayName("No3_No5_K2_0250")]
        [Column(TypeName = "real")]
        public override double? No3_No5_K2_0250 { get; set; }
        [DisplayName("No3_No5_K1_0500")]
        [Column(TypeName = "real")]
        public override double? No3_No5_K1_0500 { get; set; }
        [DisplayName("No3_No5_K2_0500")]
        [Column(TypeName = "real")]
        public override double? No3_No5_K2_0500 { get; set; }
        [DisplayName("No3_No5_K1_1000")]
        [Column(TypeName = "real")]
        public override double? No3_No5_K1_1000 { get; set; }
        [DisplayName("No3_No5_K2_1000")]
        [Column(TypeName = "real")]
        public override double? No3_No5_K2_1000 { get; set; }
        [DisplayName("No3_No5_K1_2000")]
        [Column(TypeName = "real")]
        public override double? No3_No5_K1_2000 { get; set; }
        [DisplayName("No3_No5_K2_2000")]
        [Column(TypeName = "real")]
        public override double? No3_No5_K2_2000 { get; set; }
        [DisplayName("No3_No5_K1_4000")]
        [Column(TypeName = "real")]
        public override double? No3_No5_K1_4000 { get; set; }
        [DisplayName("No3_No5_K2_4000")]
        [Column(TypeName = "real")]
        public override double? No3_No5_K2_4000 { get; set; }
        [DisplayName("No3_No5_K1_8000")]
        [Column(TypeName = "real")]
        public override double? No3_No5_K1_8000 { get; set; }
        [DisplayName("No3_No5_K2_8000")]
        [Column(TypeName = "real")]
        public override double? No3_No5_K2_8000 { get; set; }
        /// <summary>
        /// The No2 pair follows the same shape as the No1 pair, with an LWA suffix and the same
        /// real column mapping.
        /// </summary>
        [DisplayName("No2_K1_LWA")]
        [Column(TypeName = "real")]
        public override double? No2_K1_LWA { get; set; }
        [DisplayName("No2_K2_LWA")]
        [Column(TypeName = "real")]
        public override double? No2_K2_LWA { get; set; }
        /// <summary>
        /// DLDER and DLDSR values form four blocks of eight, one block for each prefix and lining
        /// variant, and every block uses the same suffix order as the No3_No5 series. The two
        /// without_lining blocks come first, then the two with_lining blocks, thirty-two properties
        /// in all.
        /// </summary>
        [DisplayName("DLDER_0063_without_lining")]
        [Column(TypeName = "real")]
        public override double? DLDER_0063_without_lining { get; set; }
        [DisplayName("DLDER_0125_without_lining")]
        [Column(TypeName = "real")]
        public override double? DLDER_0125_without_lining { get; set; }
        [DisplayName("DLDER_0250_without_lining")]
        [Column(TypeName = "real")]
        public override double? DLDER_0250_without_lining { get; set; }
        [DisplayName("DLDER_0500_without_lining")]
        [Column(TypeName = "real")]
        public override double? DLDER_0500_without_lining { get; set; }
        [DisplayName("DLDER_1000_without_lining")]
        [Column(TypeName = "real")]
        public override double? DLDER_1000_without_lining { get; set; }
        [DisplayName("DLDER_2000_without_lining")]
        [Column(TypeName = "real")]
        public override double? DLDER_2000_without_lining { get; set; }
        [DisplayName("DLDER_4000_without_lining")]
        [Column(TypeName = "real")]
        public override double? DLDER_4000_without_lining { get; set; }
        [DisplayName("DLDER_8000_without_lining")]
        [Column(TypeName = "real")]
        public override double? DLDER_8000_without_lining { get; set; }
        [DisplayName("DLDSR_0063_without_lining")]
        [Column(TypeName = "real")]
        public override double? DLDSR_0063_without_lining { get; set; }
        [DisplayName("DLDSR_0125_without_lining")]
        [Column(TypeName = "real")]
        public override double? DLDSR_0125_without_lining { get; set; }
        [DisplayName("DLDSR_0250_without_lining")]
        [Column(TypeName = "real")]
        public override double? DLDSR_0250_without_lining { get; set; }
        [DisplayName("DLDSR_0500_without_lining")]
        [Column(TypeName = "real")]
        public override double? DLDSR_0500_without_lining { get; set; }
        [DisplayName("DLDSR_1000_without_lining")]
        [Column(TypeName = "real")]
        public override double? DLDSR_1000_without_lining { get; set; }
        [DisplayName("DLDSR_2000_without_lining")]
        [Column(TypeName = "real")]
        public override double? DLDSR_2000_without_lining { get; set; }
        [DisplayName("DLDSR_4000_without_lining")]
        [Column(TypeName = "real")]
        public override double? DLDSR_4000_without_lining { get; set; }
        [DisplayName("DLDSR_8000_without_lining")]
        [Column(TypeName = "real")]
        public override double? DLDSR_8000_without_lining { get; set; }
        /// <summary>
        /// The with_lining blocks mirror the without_lining ones property for property. A value
        /// that was never set stays null rather than zero, so callers can tell an absent figure
        /// from a stored zero.
        /// </summary>
        [DisplayName("DLDER_0063_with_lining")]
        [Column(TypeName = "real")]
        public override double? DLDER_0063_with_lining { get; set; }
        [DisplayName("DLDER_0125_with_lining")]
        [Column(TypeName = "real")]
        public override double? DLDER_0125_with_lining { get; set; }
        [DisplayName("DLDER_0250_with_lining")]
        [Column(TypeName = "real")]
        public override double? DLDER_0250_with_lining { get; set; }
        [DisplayName("DLDER_0500_with_lining")]
        [Column(TypeName = "real")]
        public override double? DLDER_0500_with_lining { get; set; }
        [DisplayName("DLDER_1000_with_lining")]
        [Column(TypeName = "real")]
        public override double? DLDER_1000_with_lining { get; set; }
        [DisplayName("DLDER_2000_with_lining")]
        [Column(TypeName = "real")]
        public override double? DLDER_2000_with_lining { get; set; }
        [DisplayName("DLDER_4000_with_lining")]
        [Column(TypeName = "real")]
        public override double? DLDER_4000_with_lining { get; set; }
        [DisplayName("DLDER_8000_with_lining")]
        [Column(TypeName = "real")]
        public override double? DLDER_8000_with_lining { get; set; }
        [DisplayName("DLDSR_0063_with_lining")]
        [Column(TypeName = "real")]
        public override double? DLDSR_0063_with_lining { get; set; }
        [DisplayName("DLDSR_0125_with_lining")]
        [Column(TypeName = "real")]
        public override double? DLDSR_0125_with_lining { get; set; }
        [DisplayName("DLDSR_0250_with_lining")]
        [Column(TypeName = "real")]
        public override double? DLDSR_0250_with_lining { get; set; }
        [DisplayName("DLDSR_0500_with_lining")]
        [Column(TypeName = "real")]
        public override double? DLDSR_0500_with_lining { get; set; }
        [DisplayName("DLDSR_1000_with_lining")]
        [Column(TypeName = "real")]
        public override double? DLDSR_1000_with_lining { get; set; }
        [DisplayName("DLDSR_2000_with_lining")]
        [Column(TypeName = "real")]
        public override double? DLDSR_2000_with_lining { get; set; }
        [DisplayName("DLDSR_4000_with_lining")]
        [Column(TypeName = "real")]
        public override double? DLDSR_4000_with_lining { get; set; }
        [DisplayName("DLDSR_8000_with_lining")]
        [Column(TypeName = "real")]
        public override double? DLDSR_8000_with_lining { get; set; }
        /// <summary>
        /// S_LD stands outside the suffix series and, like every double? in this class, is stored
        /// as real.
        /// </summary>
        [DisplayName("S_LD")]
        [Column(TypeName = "real")]
        public override double? S_LD { get; set; }
    }
}
