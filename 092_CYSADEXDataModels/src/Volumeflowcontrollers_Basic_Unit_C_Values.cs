/*
 * Maps one row of the Volumeflowcontrollers_Basic_Unit_C_Values table to an object whose
 * auto-properties override members of Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy and add only
 * a DisplayName label. Values pass through unchanged, with no checks or conversion. The row mixes
 * text fields such as Serie, Size_D_or_B and Height with nullable int and double coefficients.
 * Those coefficients read back as null when the column holds no value.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Volumeflowcontrollers_Basic_Unit_C_Values")]
    public class Volumeflowcontrollers_Basic_Unit_C_Values : Volumeflowcontrollers_Basic_Unit_C_ValuesLegacy
    {
        [DisplayName("ID_Basic_Unit")]
        public override int ID_Basic_Unit { get; set; }

        [DisplayName("Serie")]
        public override string Serie { get; set; }

        [DisplayName("Size_D_or_B")]
        public override string Size_D_or_B { get; set; }

        /// <summary>
        /// Height is text, not a number, like Serie and Size_D_or_B, so any numeric comparison on
        /// these three needs parsing first.
        /// </summary>
        [DisplayName("Height")]
        public override string Height { get; set; }

        /// <summary>
        /// Vtechmin and vnom are nullable ints, while the pressure and C values after them are
        /// nullable doubles. Note the lower-case vnom when binding by name.
        /// </summary>
        [DisplayName("Vtechmin")]
        public override int? Vtechmin { get; set; }

        [DisplayName("vnom")]
        public override int? vnom { get; set; }

        [DisplayName("Pa_at_Vnom")]
        public override double? Pa_at_Vnom { get; set; }

        [DisplayName("CWert_l_s")]
        public override double? CWert_l_s { get; set; }

        [DisplayName("CWert_m3_h")]
        public override double? CWert_m3_h { get; set; }

        /// <summary>
        /// Kc1 to Kc7 are seven separate nullable columns rather than a list, so code that reads
        /// them in turn must name each property.
        /// </summary>
        [DisplayName("Kc1")]
        public override double? Kc1 { get; set; }

        [DisplayName("Kc2")]
        public override double? Kc2 { get; set; }

        [DisplayName("Kc3")]
        public override double? Kc3 { get; set; }

        [DisplayName("Kc4")]
        public override double? Kc4 { get; set; }

        [DisplayName("Kc5")]
        public override double? Kc5 { get; set; }

        [DisplayName("Kc6")]
        public override double? Kc6 { get; set; }

        [DisplayName("Kc7")]
        public override double? Kc7 { get; set; }

        /// <summary>
        /// Dpwmin is a nullable double but DPwmax is a nullable int, so this min/max pair has mixed
        /// types and DPwmax cannot hold a fraction.
        /// </summary>
        [DisplayName("Dpwmin")]
        public override double? Dpwmin { get; set; }
        [DisplayName("DPwmax")]
        public override int? DPwmax { get; set; }
        [DisplayName("Kzeta1")]
        public override double? Kzeta1 { get; set; }
        [DisplayName("Kzeta2")]
        public override double? Kzeta2 { get; set; }
        [DisplayName("Zeta_open_DPst_min")]
        public override double? Zeta_open_DPst_min { get; set; }
        [DisplayName("Torque_min")]
        public override int? Torque_min { get; set; }
        [DisplayName(" FactorMaster_slave")]
        public override double? FactorMaster_slave { get; set; }
        /// <summary>
        /// The three leakage fields are strings, so their class values come back as stored text and
        /// are not checked here.
        /// </summary>
        [DisplayName("Casing_air_leakage_EN1751")]
        public override string Casing_air_leakage_EN1751 { get; set; }
        [DisplayName("closed_blade_leakage_EN1751")]
        public override string closed_blade_leakage_EN1751 { get; set; }
        [DisplayName("casing_air_leakage_EN15727")]
        public override string casing_air_leakage_EN15727 { get; set; }
        /// <summary>
        /// Tolerance_K1, Tolerance_K2, K1dpstatmin and K2dpstatmin close the row as nullable
        /// doubles, and null means the column has no value for this unit.
        /// </summary>
        [DisplayName("Tolerance_K1")]
        public override double? Tolerance_K1 { get; set; }
        [DisplayName("Tolerance_K2")]
        public override double? Tolerance_K2 { get; set; }
        [DisplayName("K1dpstatmin")]
        public override double? K1dpstatmin { get; set; }
        [DisplayName("K2dpstatmin")]
        public override double? K2dpstatmin { get; set; }
    }
}
