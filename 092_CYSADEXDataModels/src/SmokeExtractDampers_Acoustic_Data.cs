/*
 * Entity for table SmokeExtractDampers_Acoustic_Data, keyed by a database-generated Id and
 * described by Type, InstallationType, Grille, Size and CircularOrSquare text. Nearly all numeric
 * columns are required doubles or integers, most of them paired K1_/K2_ values; FutureUse, X and K
 * are the only nullable ones.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("SmokeExtractDampers_Acoustic_Data")]
    public class SmokeExtractDampers_Acoustic_Data : SmokeExtractDampers_Acoustic_DataLegacy
    {
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("Id")]
        public override Int32 Id { get; set; }
        [DisplayName("Type")]
        public override String Type { get; set; }
        [DisplayName("InstallationType")]
        public override String InstallationType { get; set; }
        [DisplayName("Grille")]
        public override String Grille { get; set; }
        /// <summary>
        /// Size is stored as free text, apart from the separate integer columns that follow.
        /// </summary>
        [DisplayName("Size")]
        public override String Size { get; set; }
        [DisplayName("H")]
        public override Int32 H { get; set; }
        [DisplayName("B")]
        public override Int32 B { get; set; }
        /// <summary>
        /// Cv0 and ZetaOpen are required doubles, so every row must supply both.
        /// </summary>
        [DisplayName("Cv0")]
        public override Double Cv0 { get; set; }
        [DisplayName("ZetaOpen")]
        public override Double ZetaOpen { get; set; }
        /// <summary>
        /// Held as a plain string with no enum or check, so any text is accepted.
        /// </summary>
        [DisplayName("CircularOrSquare")]
        public override String CircularOrSquare { get; set; }
        /// <summary>
        /// Asize and Afree are independent required doubles; nothing here derives one from the
        /// other.
        /// </summary>
        [DisplayName("Asize")]
        public override Double Asize { get; set; }
        [DisplayName("Damper_h")]
        public override Int32 Damper_h { get; set; }
        [DisplayName("Afree")]
        public override Double Afree { get; set; }
        /// <summary>
        /// Required integer; BladeCount has no default beyond the language's 0 for a new instance.
        /// </summary>
        [DisplayName("BladeCount")]
        public override Int32 BladeCount { get; set; }
        /// <summary>
        /// The only nullable integer before X and K, so it may be left unset.
        /// </summary>
        [DisplayName("FutureUse")]
        public override Int32? FutureUse { get; set; }
        /// <summary>
        /// OffsetDL is a required integer, unlike the doubles around it.
        /// </summary>
        [DisplayName("OffsetDL")]
        public override Int32 OffsetDL { get; set; }
        /// <summary>
        /// K1DeltaP and K2DeltaP form a pair of required doubles, in the same K1_/K2_ naming used
        /// by the band columns below.
        /// </summary>
        [DisplayName("K1DeltaP")]
        public override Double K1DeltaP { get; set; }
        [DisplayName("K2DeltaP")]
        public override Double K2DeltaP { get; set; }
        /// <summary>
        /// From here the K1_ and K2_ columns come in pairs, one pair for each suffix 63, 125, 250,
        /// 500, 1K, 2K, 4K, 8K and LWA, nine pairs in all, each a required Double.
        /// </summary>
        [DisplayName("K1_63")]
        public override Double K1_63 { get; set; }
        [DisplayName("K2_63")]
        public override Double K2_63 { get; set; }
        [DisplayName("K1_125")]
        public override Double K1_125 { get; set; }
        [DisplayName("K2_125")]
        public override Double K2_125 { get; set; }
        [DisplayName("K1_250")]
        public override Double K1_250 { get; set; }
        [DisplayName("K2_250")]
        public override Double K2_250 { get; set; }
        [DisplayName("K1_500")]
        public override Double K1_500 { get; set; }
        [DisplayName("K2_500")]
        public override Double K2_500 { get; set; }
        [DisplayName("K1_1K")]
        public override Double K1_1K { get; set; }
        [DisplayName("K2_1K")]
        public override Double K2_1K { get; set; }
        [DisplayName("K1_2K")]
        public override Double K1_2K { get; set; }
        [DisplayName("K2_2K")]
        public override Double K2_2K { get; set; }
        [DisplayName("K1_4K")]
        public override Double K1_4K { get; set; }
        [DisplayName("K2_4K")]
        public override Double K2_4K { get; set; }
        [DisplayName("K1_8K")]
        public override Double K1_8K { get; set; }
        [DisplayName("K2_8K")]
        public override Double K2_8K { get; set; }
        [DisplayName("K1_LWA")]
        public override Double K1_LWA { get; set; }
        [DisplayName("K2_LWA")]
        public override Double K2_LWA { get; set; }
        /// <summary>
        /// Rw is a required Double stored next to the paired columns, not one of them.
        /// </summary>
        [DisplayName("Rw")]
        public override Double Rw { get; set; }
        [DisplayName("X")]
        public override Int32? X { get; set; }
        [DisplayName("K")]
        public override Int32? K { get; set; }
    }
}
