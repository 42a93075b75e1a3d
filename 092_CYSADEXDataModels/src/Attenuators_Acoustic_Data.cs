/*
 * Maps one row of the Attenuators_Acoustic_Data table to an object keyed by an integer Id. Every
 * member of Attenuators_Acoustic_DataLegacy is overridden with an annotated auto-property, and the
 * class adds no logic. Unlike the DID614 class, no column type is set here, so the doubles use the
 * default database mapping for double. Type, Variant and Size describe a row, followed by
 * coefficient groups and then four IL series over the suffixes 63 to 8K.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// The table name is fixed by the attribute, and column names follow the property names because
    /// none is given.
    /// </summary>
    [Table("Attenuators_Acoustic_Data")]
    public class Attenuators_Acoustic_Data : Attenuators_Acoustic_DataLegacy
    {  
        /// <summary>
        /// Id is the only key. Being a plain int it can never be null, and a newly constructed
        /// object starts with Id 0.
        /// </summary>
        [Key]
        [DisplayName("Id")]
        public override int Id { get; set; }
        [DisplayName("Type")]
        public override string Type { get; set; }
        [DisplayName("Variant")]
        public override string Variant { get; set; }
        /// <summary>
        /// Size is nullable, so a row may leave it unset, unlike the int key above.
        /// </summary>
        [DisplayName("Size")]
        public override int? Size { get; set; }
        /// <summary>
        /// x1, x2, y1 and y2 are nullable doubles with no column type override, so they keep double
        /// precision in the database.
        /// </summary>
        [DisplayName("x1")]
        public override double? x1 { get; set; }
        [DisplayName("x2")]
        public override double? x2 { get; set; }
        [DisplayName("y1")]
        public override double? y1 { get; set; }
        [DisplayName("y2")]
        public override double? y2 { get; set; }
        /// <summary>
        /// There are four LWA coefficients, K1 to K4, followed by eight Drel coefficients, K1 to
        /// K8. All of them are nullable.
        /// </summary>
        [DisplayName("K1_LWA")]
        public override double? K1_LWA { get; set; }
        [DisplayName("K2_LWA")]
        public override double? K2_LWA { get; set; }
        [DisplayName("K3_LWA")]
        public override double? K3_LWA { get; set; }
        [DisplayName("K4_LWA")]
        public override double? K4_LWA { get; set; }
        [DisplayName("K1_Drel")]
        public override double? K1_Drel { get; set; }
        [DisplayName("K2_Drel")]
        public override double? K2_Drel { get; set; }
        [DisplayName("K3_Drel")]
        public override double? K3_Drel { get; set; }
        [DisplayName("K4_Drel")]
        public override double? K4_Drel { get; set; }
        [DisplayName("K5_Drel")]
        public override double? K5_Drel { get; set; }
        [DisplayName("K6_Drel")]
        public override double? K6_Drel { get; set; }
        [DisplayName("K7_Drel")]
        public override double? K7_Drel { get; set; }
        [DisplayName("K8_Drel")]
        public override double? K8_Drel { get; set; }
        /// <summary>
        /// The IL values are plain double, not double?. They cannot be null, they default to 0 on a
        /// new object, and a NULL in one of these columns cannot be loaded into its property. Each
        /// suffix has four entries, a to d, giving thirty-two properties.
        /// </summary>
        [DisplayName("IL_a_63")]
        public override double IL_a_63 { get; set; }
        [DisplayName("IL_b_63")]
        public override double IL_b_63 { get; set; }
        [DisplayName("IL_c_63")]
        public override double IL_c_63 { get; set; }
        [DisplayName("IL_d_63")]
        public override double IL_d_63 { get; set; }
        [DisplayName("IL_a_125")]
        public override double IL_a_125 { get; set; }
        [DisplayName("IL_b_125")]
        public override double IL_b_125 { get; set; }
        [DisplayName("IL_c_125")]
        public override double IL_c_125 { get; set; }
        [DisplayName("IL_d_125")]
        public override double IL_d_125 { get; set; }
        [DisplayName("IL_a_250")]
        public override double IL_a_250 { get; set; }
        [DisplayName("IL_b_250")]
        public override double IL_b_250 { get; set; }
        [DisplayName("IL_c_250")]
        public override double IL_c_250 { get; set; }
        [DisplayName("IL_d_250")]
        public override double IL_d_250 { get; set; }
        [DisplayName("IL_a_500")]
        public override double IL_a_500 { get; set; }
        [DisplayName("IL_b_500")]
        public override double IL_b_500 { get; set; }
        [DisplayName("IL_c_500")]
        public override double IL_c_500 { get; set; }
        [DisplayName("IL_d_500")]
        public override double IL_d_500 { get; set; }
        /// <summary>
        /// From here the suffix changes from plain digits to the 1K form, so code that builds these
        /// names must switch format after 500.
        /// </summary>
        [DisplayName("IL_a_1K")]
        public override double IL_a_1K { get; set; }
        [DisplayName("IL_b_1K")]
        public override double IL_b_1K { get; set; }
        [DisplayName("IL_c_1K")]
        public override double IL_c_1K { get; set; }
        [DisplayName("IL_d_1K")]
        public override double IL_d_1K { get; set; }
        [DisplayName("IL_a_2K")]
        public override double IL_a_2K { get; set; }
        [DisplayName("IL_b_2K")]
        public override double IL_b_2K { get; set; }
        [DisplayName("IL_c_2K")]
        public override double IL_c_2K { get; set; }
        [DisplayName("IL_d_2K")]
        public override double IL_d_2K { get; set; }
        [DisplayName("IL_a_4K")]
        public override double IL_a_4K { get; set; }
        [DisplayName("IL_b_4K")]
        public override double IL_b_4K { get; set; }
        [DisplayName("IL_c_4K")]
        public override double IL_c_4K { get; set; }
        [DisplayName("IL_d_4K")]
        public override double IL_d_4K { get; set; }
        [DisplayName("IL_a_8K")]
        public override double IL_a_8K { get; set; }
        [DisplayName("IL_b_8K")]
        public override double IL_b_8K { get; set; }
        [DisplayName("IL_c_8K")]
        public override double IL_c_8K { get; set; }
        [DisplayName("IL_d_8K")]
        public override double IL_d_8K { get; set; }
        /// <summary>
        /// Spigot and Gap return to nullable doubles, so unlike the IL series they may be left
        /// empty.
        /// </summary>
        [DisplayName("Spigot")]
        public override double? Spigot { get; set; }
        [DisplayName("Gap")]
        public override double? Gap { get; set; }
    }
}
