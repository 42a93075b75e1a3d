/*
 * Maps one row of the AirWaterSystems_Passive_Beams_Capacity_Data table onto overrides of
 * AirWaterSystems_Passive_Beams_Capacity_DataLegacy. No DisplayName is applied, so a
 * TypeDescriptor-based display falls back to each property's own name. Id alone carries [Key].
 * Type, Size and Coil are text, followed by twenty-six non-nullable K coefficients and a block of
 * fin and tube geometry.
 */
using System;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("AirWaterSystems_Passive_Beams_Capacity_Data")]
    public class AirWaterSystems_Passive_Beams_Capacity_Data : AirWaterSystems_Passive_Beams_Capacity_DataLegacy
    {
        [Key]
        public override int Id { get; set; }

        public override string Type { get; set; }

        public override string Size { get; set; }

        public override string Coil { get; set; }

        public override double K1 { get; set; }

        public override double K2 { get; set; }

        public override double K3 { get; set; }

        public override double K4 { get; set; }

        public override double K5 { get; set; }

        public override double K6 { get; set; }

        public override double K7 { get; set; }

        public override double K8 { get; set; }

        public override double K9 { get; set; }

        public override double K10 { get; set; }

        public override double K11 { get; set; }

        public override double K12 { get; set; }

        public override double K13 { get; set; }

        public override double K14 { get; set; }

        public override double K15 { get; set; }

        public override double K16 { get; set; }

        public override double K17 { get; set; }

        /// <summary>
        /// K18 is split into four members, K18_1 to K18_4, rather than a single K18; every K member
        /// is a non-nullable double.
        /// </summary>
        public override double K18_1 { get; set; }

        public override double K18_2 { get; set; }

        public override double K18_3 { get; set; }

        public override double K18_4 { get; set; }

        public override double K19 { get; set; }

        public override double K20 { get; set; }

        public override double K21 { get; set; }

        public override double K22 { get; set; }

        public override double K23 { get; set; }

        /// <summary>
        /// FinnedHeightMm through ZetaBend share names and types with
        /// AirWaterSystems_Capacity_Data; this class has no FinnedWidthMm, and it ends with
        /// ZetaSpecific instead of ZetaCool and Zeta4L_heat.
        /// </summary>
        public override double? FinnedHeightMm { get; set; }

        public override double? DistanceFinnedNominalLenghtMm { get; set; }

        public override double? FPI { get; set; }

        public override string Geometry { get; set; }

        /// <summary>
        /// TubeInnerDiameterMm, TubeSpacingMm and the three counts are non-nullable, while the
        /// other numeric geometry members are nullable.
        /// </summary>
        public override double TubeInnerDiameterMm { get; set; }

        public override double? TubeOuterDiameterMm { get; set; }

        public override double? RowSpacingMm { get; set; }

        public override double TubeSpacingMm { get; set; }

        public override int NoOffRows { get; set; }

        public override int NoOffCircuits { get; set; }

        public override int NoOffCoils { get; set; }

        public override double? ZetaBend { get; set; }

        public override double? ZetaSpecific { get; set; }

    }
}
