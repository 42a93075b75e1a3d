/*
 * Describes one row of the AirDiffusers_Aerodynamic_Data table: text columns (Type, Variant, Size,
 * Mode, DischargeAngle), an integer Category, and a long run of nullable coefficients. Every
 * property overrides a same-typed virtual or abstract member of
 * AirDiffusers_Aerodynamic_DataLegacy, so changing a property's type here means changing the base
 * declaration as well. The DisplayName labels repeat the property names unchanged.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    /// <summary>
    /// [Table] fixes the table name, so renaming the class leaves the mapped table unchanged.
    /// </summary>
    [Table("AirDiffusers_Aerodynamic_Data")]
    public class AirDiffusers_Aerodynamic_Data : AirDiffusers_Aerodynamic_DataLegacy
    {
        /// <summary>
        /// Id is the only member marked [Key], so it alone forms the primary key of a row.
        /// </summary>
        [DisplayName("Id")]
        [Key]
        public override int Id { get; set; }

        [DisplayName("Type")]
        public override string Type { get; set; }

        /// <summary>
        /// Category and Id are the only non-nullable numbers; every coefficient below is double? or
        /// int?.
        /// </summary>
        [DisplayName("Category")]
        public override int Category { get; set; }

        [DisplayName("Variant")]
        public override string Variant { get; set; }

        [DisplayName("Size")]
        public override string Size { get; set; }

        [DisplayName("Mode")]
        public override string Mode { get; set; }

        [DisplayName("DischargeAngle")]
        public override string DischargeAngle { get; set; }

        /// <summary>
        /// Nullable coefficients pass null through arithmetic instead of throwing: with K1 null, K1
        /// * 2.0 is null, while K1.Value throws InvalidOperationException.
        /// </summary>
        [DisplayName("AeffAgeoSeff")]
        public override double? AeffAgeoSeff { get; set; }

        [DisplayName("Cv")]
        public override double? Cv { get; set; }

        [DisplayName("E1")]
        public override double? E1 { get; set; }

        [DisplayName("K1")]
        public override double? K1 { get; set; }

        [DisplayName("E2")]
        public override double? E2 { get; set; }

        [DisplayName("K2")]
        public override double? K2 { get; set; }

        [DisplayName("K3")]
        public override double? K3 { get; set; }

        [DisplayName("Ct")]
        public override double? Ct { get; set; }

        [DisplayName("Aref")]
        public override double? Aref { get; set; }

        [DisplayName("H1refH")]
        public override double? H1refH { get; set; }

        [DisplayName("K4")]
        public override double? K4 { get; set; }

        [DisplayName("K5")]
        public override double? K5 { get; set; }

        [DisplayName("K6")]
        public override double? K6 { get; set; }

        [DisplayName("K7")]
        public override double? K7 { get; set; }

        [DisplayName("K8")]
        public override double? K8 { get; set; }

        [DisplayName("K9")]
        public override double? K9 { get; set; }

        [DisplayName("K10")]
        public override double? K10 { get; set; }

        [DisplayName("K11")]
        public override double? K11 { get; set; }

        [DisplayName("K12")]
        public override double? K12 { get; set; }

        [DisplayName("K13")]
        public override double? K13 { get; set; }

        [DisplayName("K14")]
        public override double? K14 { get; set; }

        [DisplayName("K15")]
        public override double? K15 { get; set; }

        [DisplayName("K16")]
        public override double? K16 { get; set; }

        [DisplayName("K17")]
        public override double? K17 { get; set; }

        [DisplayName("K18")]
        public override double? K18 { get; set; }

        [DisplayName("E3")]
        public override double? E3 { get; set; }

        [DisplayName("E4")]
        public override double? E4 { get; set; }

        [DisplayName("E5")]
        public override double? E5 { get; set; }

        [DisplayName("E6")]
        public override double? E6 { get; set; }

        [DisplayName("AMin")]
        public override double? AMin { get; set; }

        /// <summary>
        /// dVMinus10 and dVPlus10 are the only integer coefficients; as int? they may also be null,
        /// and combining them with a double? value gives a double? result.
        /// </summary>
        [DisplayName("dVMinus10")]
        public override int? dVMinus10 { get; set; }

        [DisplayName("dVPlus10")]
        public override int? dVPlus10 { get; set; }

    }
}
