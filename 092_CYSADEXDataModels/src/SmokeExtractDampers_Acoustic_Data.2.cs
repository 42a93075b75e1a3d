/*
 * Maps the SmokeExtractDampers_Acoustic_Data table onto its legacy model, one overridden property
 * per column, each labelled with its own name. A row is described by Type, InstallationType,
 * Grille and Size, then by whole-number dimensions, areas and blade count. It is followed by pairs
 * of K1/K2 coefficients for pressure drop, for each octave band from 63 Hz to 8 kHz and for LWA,
 * and then by Rw. Only FutureUse, X and K are nullable, so every other numeric column must hold a
 * value.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;
using System.ComponentModel.DataAnnotations;

namespace CYSADEX.Data.Models
{
    [Table("SmokeExtractDampers_Acoustic_Data")]
    public class SmokeExtractDampers_Acoustic_Data : SmokeExtractDampers_Acoustic_DataLegacy
    {
        /// <summary>
        /// Identity primary key assigned by the database on insert.
        /// </summary>
        [DisplayName("Id")]
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        public override int Id { get; set; }

        [DisplayName("Type")]
        public override string Type { get; set; }

        [DisplayName("InstallationType")]
        public override string InstallationType { get; set; }

        [DisplayName("Grille")]
        public override string Grille { get; set; }

        /// <summary>
        /// Size is kept as text, while H and B below hold the dimensions as integers.
        /// </summary>
        [DisplayName("Size")]
        public override string Size { get; set; }

        [DisplayName("H")]
        public override int H { get; set; }

        [DisplayName("B")]
        public override int B { get; set; }

        /// <summary>
        /// Cv0 and ZetaOpen are non-nullable doubles and read as 0 until they are set.
        /// </summary>
        [DisplayName("Cv0")]
        public override double Cv0 { get; set; }

        [DisplayName("ZetaOpen")]
        public override double ZetaOpen { get; set; }

        [DisplayName("CircularOrSquare")]
        public override string CircularOrSquare { get; set; }

        [DisplayName("Asize")]
        public override double Asize { get; set; }

        [DisplayName("Damper_h")]
        public override int Damper_h { get; set; }

        [DisplayName("Afree")]
        public override double Afree { get; set; }

        [DisplayName("BladeCount")]
        public override int BladeCount { get; set; }

        /// <summary>
        /// One of only three nullable numbers in the class, along with X and K at the end.
        /// </summary>
        [DisplayName("FutureUse")]
        public override int? FutureUse { get; set; }

        [DisplayName("OffsetDL")]
        public override int OffsetDL { get; set; }

        /// <summary>
        /// Coefficients come in K1/K2 pairs from here down to K2_LWA: one pair for pressure drop,
        /// one per band and one for LWA, 11 pairs in all.
        /// </summary>
        [DisplayName("K1DeltaP")]
        public override double K1DeltaP { get; set; }

        [DisplayName("K2DeltaP")]
        public override double K2DeltaP { get; set; }

        /// <summary>
        /// Band suffixes run 63, 125, 250, 500, 1K, 2K, 4K, 8K; each band has exactly one K1 and
        /// one K2 column.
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

        /// <summary>
        /// The LWA pair follows the same two-coefficient layout as the bands.
        /// </summary>
        [DisplayName("K1_LWA")]
        public override double K1_LWA { get; set; }

        [DisplayName("K2_LWA")]
        public override double K2_LWA { get; set; }

        [DisplayName("Rw")]
        public override double Rw { get; set; }

        /// <summary>
        /// X and K are nullable ints, so unlike the coefficients above they can be absent.
        /// </summary>
        [DisplayName("X")]
        public override int? X { get; set; }

        [DisplayName("K")]
        public override int? K { get; set; }
    }
}
