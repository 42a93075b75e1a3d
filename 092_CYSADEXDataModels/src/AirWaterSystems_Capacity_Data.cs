/*
 * Maps one row of the AirWaterSystems_Capacity_Data table, overriding every member of
 * AirWaterSystems_Capacity_DataLegacy and labelling each with a DisplayName equal to its name.
 * After Id, Type, Option2 and Nozzle come K coefficients grouped by 2L or 4L and by C or H, then
 * K3factor values and four sets of A1, A2, x0 and P. Tube counts and fin and tube geometry follow.
 * The K and tube-count members for 2L and 2Pipe are non-nullable, while those for 4L and 4Pipe are
 * nullable.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("AirWaterSystems_Capacity_Data")]
    public class AirWaterSystems_Capacity_Data : AirWaterSystems_Capacity_DataLegacy
    {
        [DisplayName("Id")]
        [Key]
        public override int Id { get; set; }

        [DisplayName("Type")]
        public override string Type { get; set; }

        [DisplayName("Option2")]
        public override string Option2 { get; set; }

        [DisplayName("Nozzle")]
        public override string Nozzle { get; set; }

        /// <summary>
        /// K1_2LC, K2_2LC, K1_2LH and K2_2LH are non-nullable doubles, whereas their 4L
        /// counterparts below are double?, so a row may leave only the 4L coefficients null.
        /// </summary>
        [DisplayName("K1_2LC")]
        public override double K1_2LC { get; set; }

        [DisplayName("K2_2LC")]
        public override double K2_2LC { get; set; }

        [DisplayName("K1_2LH")]
        public override double K1_2LH { get; set; }

        [DisplayName("K2_2LH")]
        public override double K2_2LH { get; set; }

        [DisplayName("K1_4LC")]
        public override double? K1_4LC { get; set; }

        [DisplayName("K2_4LC")]
        public override double? K2_4LC { get; set; }

        [DisplayName("K1_4LH")]
        public override double? K1_4LH { get; set; }

        [DisplayName("K2_4LH")]
        public override double? K2_4LH { get; set; }

        [DisplayName("K3factor_ADC")]
        public override double K3factor_ADC { get; set; }

        [DisplayName("K3factor_CoveredFront")]
        public override double K3factor_CoveredFront { get; set; }

        [DisplayName("K3factor_NN1")]
        public override double K3factor_NN1 { get; set; }

        [DisplayName("K3factor_NN2")]
        public override double K3factor_NN2 { get; set; }

        /// <summary>
        /// A1, A2, x0 and P repeat for each of the four combinations of 2L or 4L with cooling or
        /// heating, sixteen non-nullable doubles in all; unlike K1_4LC to K2_4LH, the 4L sets here
        /// cannot hold null.
        /// </summary>
        [DisplayName("A1_2L_cooling")]
        public override double A1_2L_cooling { get; set; }

        [DisplayName("A2_2L_cooling")]
        public override double A2_2L_cooling { get; set; }

        [DisplayName("x0_2L_cooling")]
        public override double x0_2L_cooling { get; set; }

        [DisplayName("P_2L_cooling")]
        public override double P_2L_cooling { get; set; }

        [DisplayName("A1_2L_heating")]
        public override double A1_2L_heating { get; set; }

        [DisplayName("A2_2L_heating")]
        public override double A2_2L_heating { get; set; }

        [DisplayName("x0_2L_heating")]
        public override double x0_2L_heating { get; set; }

        [DisplayName("P_2L_heating")]
        public override double P_2L_heating { get; set; }

        [DisplayName("A1_4L_cooling")]
        public override double A1_4L_cooling { get; set; }

        [DisplayName("A2_4L_cooling")]
        public override double A2_4L_cooling { get; set; }

        [DisplayName("x0_4L_cooling")]
        public override double x0_4L_cooling { get; set; }

        [DisplayName("P_4L_cooling")]
        public override double P_4L_cooling { get; set; }

        [DisplayName("A1_4L_heating")]
        public override double A1_4L_heating { get; set; }

        [DisplayName("A2_4L_heating")]
        public override double A2_4L_heating { get; set; }

        [DisplayName("x0_4L_heating")]
        public override double x0_4L_heating { get; set; }

        [DisplayName("P_4L_heating")]
        public override double P_4L_heating { get; set; }

        /// <summary>
        /// NoOffTubes counts are ints for 2Pipe and int? for 4Pipe, following the same nullability
        /// split as the K coefficients.
        /// </summary>
        [DisplayName("NoOffTubes_Cooling_2Pipe")]
        public override int NoOffTubes_Cooling_2Pipe { get; set; }

        [DisplayName("NoOffTubes_Heating_2Pipe")]
        public override int NoOffTubes_Heating_2Pipe { get; set; }

        [DisplayName("NoOffTubes_Cooling_4Pipe")]
        public override int? NoOffTubes_Cooling_4Pipe { get; set; }

        [DisplayName("NoOffTubes_Heating_4Pipe")]
        public override int? NoOffTubes_Heating_4Pipe { get; set; }

        /// <summary>
        /// The block from FinnedHeightMm through ZetaBend uses the same names and types as
        /// AirWaterSystems_Passive_Beams_Capacity_Data; FinnedWidthMm, ZetaCool and Zeta4L_heat
        /// appear here but not in that class.
        /// </summary>
        [DisplayName("FinnedWidthMm")]
        public override double? FinnedWidthMm { get; set; }

        [DisplayName("FinnedHeightMm")]
        public override double? FinnedHeightMm { get; set; }

        [DisplayName("DistanceFinnedNominalLenghtMm")]
        public override double? DistanceFinnedNominalLenghtMm { get; set; }

        [DisplayName("FPI")]
        public override double? FPI { get; set; }

        [DisplayName("Geometry")]
        public override string Geometry { get; set; }

        /// <summary>
        /// TubeInnerDiameterMm and TubeSpacingMm are non-nullable, while the outer diameter and row
        /// spacing beside them may be null.
        /// </summary>
        [DisplayName("TubeInnerDiameterMm")]
        public override double TubeInnerDiameterMm { get; set; }

        [DisplayName("TubeOuterDiameterMm")]
        public override double? TubeOuterDiameterMm { get; set; }

        [DisplayName("RowSpacingMm")]
        public override double? RowSpacingMm { get; set; }

        [DisplayName("TubeSpacingMm")]
        public override double TubeSpacingMm { get; set; }

        /// <summary>
        /// NoOffRows, NoOffCircuits and NoOffCoils are plain ints, so they cannot be null.
        /// </summary>
        [DisplayName("NoOffRows")]
        public override int NoOffRows { get; set; }

        [DisplayName("NoOffCircuits")]
        public override int NoOffCircuits { get; set; }

        [DisplayName("NoOffCoils")]
        public override int NoOffCoils { get; set; }

        /// <summary>
        /// All three Zeta members are double? and may be null.
        /// </summary>
        [DisplayName("ZetaBend")]
        public override double? ZetaBend { get; set; }

        [DisplayName("ZetaCool")]
        public override double? ZetaCool { get; set; }

        [DisplayName("Zeta4L_heat")]
        public override double? Zeta4L_heat { get; set; }

    }
}
