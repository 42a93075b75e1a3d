/*
 * Maps one row of the AirWaterSystems_Acoustic_Data table, overriding each member of
 * AirWaterSystems_Acoustic_DataLegacy with a DisplayName equal to its own name. Text and integer
 * columns (Ordercode, Type, NominalLength, spigot and nozzle details, AGeoM2, Category) come
 * first. They are followed by K1/K2 coefficient pairs matched by a shared suffix. Id alone carries
 * [Key].
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("AirWaterSystems_Acoustic_Data")]
    public class AirWaterSystems_Acoustic_Data : AirWaterSystems_Acoustic_DataLegacy
    {
        [DisplayName("Id")]
        [Key]
        public override int Id { get; set; }

        [DisplayName("Ordercode")]
        public override string Ordercode { get; set; }

        [DisplayName("Type")]
        public override string Type { get; set; }

        [DisplayName("NominalLength")]
        public override int NominalLength { get; set; }

        [DisplayName("SupplyReturn")]
        public override string SupplyReturn { get; set; }

        [DisplayName("Options1")]
        public override string Options1 { get; set; }

        [DisplayName("SpigotQuantity")]
        public override int SpigotQuantity { get; set; }

        [DisplayName("SpigotSizeMm")]
        public override int SpigotSizeMm { get; set; }

        [DisplayName("SpigotOrientation")]
        public override string SpigotOrientation { get; set; }

        [DisplayName("NozzleType")]
        public override string NozzleType { get; set; }

        /// <summary>
        /// NozzleSize_geoMm is a string rather than a number, so any arithmetic on it has to parse
        /// it first.
        /// </summary>
        [DisplayName("NozzleSize_geoMm")]
        public override string NozzleSize_geoMm { get; set; }

        [DisplayName("NozzleQuantityNozzlePerSize")]
        public override int NozzleQuantityNozzlePerSize { get; set; }

        [DisplayName("AGeoM2")]
        public override double AGeoM2 { get; set; }

        [DisplayName("Category")]
        public override int Category { get; set; }

        /// <summary>
        /// OffsetDeltaL is the only nullable value-typed member; every other int and double here
        /// cannot hold null.
        /// </summary>
        [DisplayName("OffsetDeltaL")]
        public override int? OffsetDeltaL { get; set; }

        /// <summary>
        /// K2_DP is an int, unlike its partner K1_Dp and every other K member, so it holds only
        /// whole numbers; the letter case of the suffix also differs between the two names.
        /// </summary>
        [DisplayName("K1_Dp")]
        public override double K1_Dp { get; set; }

        [DisplayName("K2_DP")]
        public override int K2_DP { get; set; }

        /// <summary>
        /// From here each suffix (63, 125, 250, 500, 1k, 2k, 4k, 8k, LWA) has exactly one K1 and
        /// one K2 member, all non-nullable doubles, so code reading a pair selects both by the same
        /// suffix.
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

        [DisplayName("K1_1k")]
        public override double K1_1k { get; set; }

        [DisplayName("K2_1k")]
        public override double K2_1k { get; set; }

        [DisplayName("K1_2k")]
        public override double K1_2k { get; set; }

        [DisplayName("K2_2k")]
        public override double K2_2k { get; set; }

        [DisplayName("K1_4k")]
        public override double K1_4k { get; set; }

        [DisplayName("K2_4k")]
        public override double K2_4k { get; set; }

        [DisplayName("K1_8k")]
        public override double K1_8k { get; set; }

        [DisplayName("K2_8k")]
        public override double K2_8k { get; set; }

        [DisplayName("K1_LWA")]
        public override double K1_LWA { get; set; }

        [DisplayName("K2_LWA")]
        public override double K2_LWA { get; set; }

    }
}
