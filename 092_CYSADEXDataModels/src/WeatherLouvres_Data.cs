/*
 * Maps one row of the WeatherLouvres_Data table, keyed by an int Id, to an object whose properties
 * override members of WeatherLouvres_DataLegacy. The row pairs descriptive strings (type, variant,
 * installation, wire mesh and option) with nullable numbers: blade size and gap, four Nn values,
 * five Zeta values and a grid of K coefficients. The K grid repeats K1 to K5 for each suffix from
 * 63 to 8K and for LwA. That gives 45 separate columns, which callers must read by name.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("WeatherLouvres_Data")]
    public class WeatherLouvres_Data : WeatherLouvres_DataLegacy
    {
        /// <summary>
        /// Id is the primary key and, as an int, is never null on the object.
        /// </summary>
        [Key]
        [DisplayName("Id")]
        public override int Id { get; set; }

        /// <summary>
        /// The five text fields from Type to Option are plain strings with no length or value
        /// limits set in this class.
        /// </summary>
        [DisplayName("Type")]
        public override string Type { get; set; }

        [DisplayName("Variant")]
        public override string Variant { get; set; }

        [DisplayName("Installation")]
        public override string Installation { get; set; }

        [DisplayName("Install_type")]
        public override string Install_type { get; set; }

        [DisplayName("Wiremesh")]
        public override string Wiremesh { get; set; }

        [DisplayName("Option")]
        public override string Option { get; set; }

        /// <summary>
        /// Blade_size and Gap are nullable, so a row without these values yields null rather than
        /// zero.
        /// </summary>
        [DisplayName("Blade_size")]
        public override double? Blade_size { get; set; }

        [DisplayName("Gap")]
        public override double? Gap { get; set; }

        /// <summary>
        /// Nn1 to Nn4 are four separate columns, so a loop over them must list each property.
        /// </summary>
        [DisplayName("Nn1")]
        public override double? Nn1 { get; set; }

        [DisplayName("Nn2")]
        public override double? Nn2 { get; set; }

        [DisplayName("Nn3")]
        public override double? Nn3 { get; set; }

        [DisplayName("Nn4")]
        public override double? Nn4 { get; set; }

        /// <summary>
        /// The Zeta set has five nullable columns with suffixes a, b, c, f and f2. Code that picks
        /// one by suffix must use these exact names.
        /// </summary>
        [DisplayName("Zeta_a")]
        public override double? Zeta_a { get; set; }

        [DisplayName("Zeta_b")]
        public override double? Zeta_b { get; set; }

        [DisplayName("Zeta_c")]
        public override double? Zeta_c { get; set; }

        [DisplayName("Zeta_f")]
        public override double? Zeta_f { get; set; }

        [DisplayName("Zeta_f2")]
        public override double? Zeta_f2 { get; set; }

        /// <summary>
        /// This is the first K group, with suffix 63. Every later group keeps the same K1 to K5
        /// order, so coefficient n of group g is named Kn_g; for example, K3 in group 1K is K3_1K.
        /// </summary>
        [DisplayName("K1_63")]
        public override double? K1_63 { get; set; }

        [DisplayName("K2_63")]
        public override double? K2_63 { get; set; }

        [DisplayName("K3_63")]
        public override double? K3_63 { get; set; }

        [DisplayName("K4_63")]
        public override double? K4_63 { get; set; }

        [DisplayName("K5_63")]
        public override double? K5_63 { get; set; }

        [DisplayName("K1_125")]
        public override double? K1_125 { get; set; }

        [DisplayName("K2_125")]
        public override double? K2_125 { get; set; }

        [DisplayName("K3_125")]
        public override double? K3_125 { get; set; }

        [DisplayName("K4_125")]
        public override double? K4_125 { get; set; }

        [DisplayName("K5_125")]
        public override double? K5_125 { get; set; }

        [DisplayName("K1_250")]
        public override double? K1_250 { get; set; }

        [DisplayName("K2_250")]
        public override double? K2_250 { get; set; }

        [DisplayName("K3_250")]
        public override double? K3_250 { get; set; }

        [DisplayName("K4_250")]
        public override double? K4_250 { get; set; }

        [DisplayName("K5_250")]
        public override double? K5_250 { get; set; }

        [DisplayName("K1_500")]
        public override double? K1_500 { get; set; }

        [DisplayName("K2_500")]
        public override double? K2_500 { get; set; }

        [DisplayName("K3_500")]
        public override double? K3_500 { get; set; }

        [DisplayName("K4_500")]
        public override double? K4_500 { get; set; }

        [DisplayName("K5_500")]
        public override double? K5_500 { get; set; }

        /// <summary>
        /// From here the suffixes switch from plain numbers to the K form (1K, 2K, 4K, 8K). A name
        /// built from a number such as 1000 will therefore not match any property.
        /// </summary>
        [DisplayName("K1_1K")]
        public override double? K1_1K { get; set; }

        [DisplayName("K2_1K")]
        public override double? K2_1K { get; set; }

        [DisplayName("K3_1K")]
        public override double? K3_1K { get; set; }

        [DisplayName("K4_1K")]
        public override double? K4_1K { get; set; }

        [DisplayName("K5_1K")]
        public override double? K5_1K { get; set; }

        [DisplayName("K1_2K")]
        public override double? K1_2K { get; set; }

        [DisplayName("K2_2K")]
        public override double? K2_2K { get; set; }

        [DisplayName("K3_2K")]
        public override double? K3_2K { get; set; }

        [DisplayName("K4_2K")]
        public override double? K4_2K { get; set; }

        [DisplayName("K5_2K")]
        public override double? K5_2K { get; set; }

        [DisplayName("K1_4K")]
        public override double? K1_4K { get; set; }

        [DisplayName("K2_4K")]
        public override double? K2_4K { get; set; }

        [DisplayName("K3_4K")]
        public override double? K3_4K { get; set; }

        [DisplayName("K4_4K")]
        public override double? K4_4K { get; set; }

        [DisplayName("K5_4K")]
        public override double? K5_4K { get; set; }

        [DisplayName("K1_8K")]
        public override double? K1_8K { get; set; }

        [DisplayName("K2_8K")]
        public override double? K2_8K { get; set; }

        [DisplayName("K3_8K")]
        public override double? K3_8K { get; set; }

        [DisplayName("K4_8K")]
        public override double? K4_8K { get; set; }

        [DisplayName("K5_8K")]
        public override double? K5_8K { get; set; }

        /// <summary>
        /// The LwA group closes the grid as the ninth group, after the eight numeric suffixes, and
        /// has the same five coefficients.
        /// </summary>
        [DisplayName("K1_LwA")]
        public override double? K1_LwA { get; set; }

        [DisplayName("K2_LwA")]
        public override double? K2_LwA { get; set; }

        [DisplayName("K3_LwA")]
        public override double? K3_LwA { get; set; }

        [DisplayName("K4_LwA")]
        public override double? K4_LwA { get; set; }

        [DisplayName("K5_LwA")]
        public override double? K5_LwA { get; set; }
    }
}
