/*
 * Maps one row of the AirWaterSystems_Aerodynamic_Data table onto overrides of
 * AirWaterSystems_Aerodynamic_DataLegacy, each labelled by a DisplayName equal to its name. Four
 * text columns (Type, Variant, Option2, Nozzle) come before the coefficients. These mix
 * non-nullable doubles with nullable ones, so each member's type tells whether a row may leave it
 * empty.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("AirWaterSystems_Aerodynamic_Data")]
    public class AirWaterSystems_Aerodynamic_Data : AirWaterSystems_Aerodynamic_DataLegacy
    {
        [DisplayName("Id")]
        [Key]
        public override int Id { get; set; }

        [DisplayName("Type")]
        public override string Type { get; set; }

        [DisplayName("Variant")]
        public override string Variant { get; set; }

        [DisplayName("Option2")]
        public override string Option2 { get; set; }

        [DisplayName("Nozzle")]
        public override string Nozzle { get; set; }

        [DisplayName("K_IR1")]
        public override double K_IR1 { get; set; }

        [DisplayName("K_IR2")]
        public override double K_IR2 { get; set; }

        /// <summary>
        /// Cv is a non-nullable double here, whereas the member of the same name in
        /// AirDiffusers_Aerodynamic_Data is double?, so code handling both cannot use one type for
        /// it.
        /// </summary>
        [DisplayName("Cv")]
        public override double Cv { get; set; }

        /// <summary>
        /// Cxkrit, K1, E1 and K2 are nullable; a null value carries through lifted arithmetic, so
        /// K1 * 3.0 is null whenever K1 is.
        /// </summary>
        [DisplayName("Cxkrit")]
        public override double? Cxkrit { get; set; }

        [DisplayName("K1")]
        public override double? K1 { get; set; }

        [DisplayName("E1")]
        public override double? E1 { get; set; }

        [DisplayName("K2")]
        public override double? K2 { get; set; }

        [DisplayName("Ct")]
        public override double Ct { get; set; }

        /// <summary>
        /// The three K3_ADC members differ only by their suffix 45, 30 and 15, and all are
        /// non-nullable doubles.
        /// </summary>
        [DisplayName("K3_ADC45")]
        public override double K3_ADC45 { get; set; }

        [DisplayName("K3_ADC30")]
        public override double K3_ADC30 { get; set; }

        [DisplayName("K3_ADC15")]
        public override double K3_ADC15 { get; set; }

        [DisplayName("K4min_Vel")]
        public override double? K4min_Vel { get; set; }

        [DisplayName("K5min_Vel")]
        public override double? K5min_Vel { get; set; }

        [DisplayName("K6StandardXcri")]
        public override double? K6StandardXcri { get; set; }

        [DisplayName("E2")]
        public override double E2 { get; set; }

        [DisplayName("E3")]
        public override double E3 { get; set; }

        [DisplayName("E4")]
        public override double E4 { get; set; }

        [DisplayName("E5")]
        public override double E5 { get; set; }

        [DisplayName("K7_contraction")]
        public override double K7_contraction { get; set; }

        [DisplayName("E6")]
        public override double? E6 { get; set; }

        [DisplayName("E7")]
        public override double? E7 { get; set; }

        [DisplayName("AMin")]
        public override double? AMin { get; set; }

        [DisplayName("K1x")]
        public override double? K1x { get; set; }

        [DisplayName("K2x")]
        public override double? K2x { get; set; }

    }
}
