/*
 * Maps each row of the ProductWizardSearch_3_ControlComponents table onto an entity. Every
 * property overrides a base class member and gains only a display label, apart from the identity
 * key. The row holds two kinds of string column: a block of numbered Oc_pNN_oNN columns, then
 * named columns from Actuator through Oc_text. All of these are reference-type strings without
 * [Required], so any of them may be null after loading. No method or computed member here reads or
 * combines them.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

using CYSADEX.Data;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.Models
{
    /// <summary>Represents the table [ProductWizardSearch_3_ControlComponents].</summary>
    [Table("ProductWizardSearch_3_ControlComponents")]
    public class ProductWizardSearch_3_ControlComponents : ProductWizardSearch_3_ControlComponentsLegacy
    {
        /// <summary>
        /// Primary key generated by the database when a row is inserted.
        /// </summary>
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("Id")]
        public override int Id { get; set; }

        /// <summary>
        /// The same column name, Oc_p04_o01, is also mapped on ProductWizardSearch_1_Types.
        /// </summary>
        [DisplayName("Oc_p04_o01")]
        public override string Oc_p04_o01 { get; set; }

        [DisplayName("Oc_p05_o01")]
        public override string Oc_p05_o01 { get; set; }

        [DisplayName("Oc_p05_o02")]
        public override string Oc_p05_o02 { get; set; }

        [DisplayName("Oc_p07_o01")]
        public override string Oc_p07_o01 { get; set; }

        [DisplayName("Oc_p10_o01")]
        public override string Oc_p10_o01 { get; set; }

        [DisplayName("Oc_p10_o02")]
        public override string Oc_p10_o02 { get; set; }

        [DisplayName("Oc_p10_o03")]
        public override string Oc_p10_o03 { get; set; }

        /// <summary>
        /// The p12 group is the only one here that starts at o00. It runs through o05, giving six
        /// consecutive columns.
        /// </summary>
        [DisplayName("Oc_p12_o00")]
        public override string Oc_p12_o00 { get; set; }

        [DisplayName("Oc_p12_o01")]
        public override string Oc_p12_o01 { get; set; }

        [DisplayName("Oc_p12_o02")]
        public override string Oc_p12_o02 { get; set; }

        [DisplayName("Oc_p12_o03")]
        public override string Oc_p12_o03 { get; set; }

        [DisplayName("Oc_p12_o04")]
        public override string Oc_p12_o04 { get; set; }

        [DisplayName("Oc_p12_o05")]
        public override string Oc_p12_o05 { get; set; }

        /// <summary>
        /// The p13 group has four columns, o01 through o04, with no o00.
        /// </summary>
        [DisplayName("Oc_p13_o01")]
        public override string Oc_p13_o01 { get; set; }

        [DisplayName("Oc_p13_o02")]
        public override string Oc_p13_o02 { get; set; }

        [DisplayName("Oc_p13_o03")]
        public override string Oc_p13_o03 { get; set; }

        [DisplayName("Oc_p13_o04")]
        public override string Oc_p13_o04 { get; set; }

        [DisplayName("Oc_p14_o01")]
        public override string Oc_p14_o01 { get; set; }

        [DisplayName("Oc_p15_o01")]
        public override string Oc_p15_o01 { get; set; }

        [DisplayName("Oc_p15_o02")]
        public override string Oc_p15_o02 { get; set; }

        /// <summary>
        /// Named string columns begin here, after the numbered block. Each display label matches
        /// its property name exactly.
        /// </summary>
        [DisplayName("Actuator")]
        public override string Actuator { get; set; }

        [DisplayName("Analogue")]
        public override string Analogue { get; set; }

        [DisplayName("Digital")]
        public override string Digital { get; set; }

        [DisplayName("Medium")]
        public override string Medium { get; set; }

        [DisplayName("Variant_configurable")]
        public override string Variant_configurable { get; set; }

        /// <summary>
        /// The property keeps the lowercase first letter of its column, so lookups by name must use
        /// this exact casing.
        /// </summary>
        [DisplayName("qvRangeGroup")]
        public override string qvRangeGroup { get; set; }

        [DisplayName("Transducer")]
        public override string Transducer { get; set; }

        [DisplayName("Characteristic")]
        public override string Characteristic { get; set; }

        [DisplayName("EM_supply")]
        public override string EM_supply { get; set; }

        [DisplayName("EM_comm")]
        public override string EM_comm { get; set; }

        [DisplayName("EM_zero")]
        public override string EM_zero { get; set; }

        /// <summary>
        /// Held as a string, not as binary data, so only text is stored in this column.
        /// </summary>
        [DisplayName("Attachment_image")]
        public override string Attachment_image { get; set; }

        /// <summary>
        /// Last of the string columns. Like the others, it is stored without length or format
        /// checks.
        /// </summary>
        [DisplayName("Oc_text")]
        public override string Oc_text { get; set; }

    }
}
