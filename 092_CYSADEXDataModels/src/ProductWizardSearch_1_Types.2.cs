/*
 * Maps each row of the ProductWizardSearch_1_Types table onto an entity. Every property overrides
 * a base class member, adding key, generation and display-label attributes. The columns are a Type
 * string, a run of numbered Oc_ string columns, a Vmin/Vmax pair of doubles and several silencer
 * identifiers. None of these values is validated here.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

using CYSADEX.Data;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.Models
{
    /// <summary>Represents the table [ProductWizardSearch_1_Types].</summary>
    [Table("ProductWizardSearch_1_Types")]
    public class ProductWizardSearch_1_Types : ProductWizardSearch_1_TypesLegacy
    {
        /// <summary>
        /// Identity key generated by the database on insert.
        /// </summary>
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("Id")]
        public override int Id { get; set; }

        [DisplayName("Type")]
        public override string Type { get; set; }

        /// <summary>
        /// The string columns from here to Oc_p04_o01 follow the Oc_pNN_oNN naming pattern.
        /// Oc_p04_o01 also appears on ProductWizardSearch_3_ControlComponents.
        /// </summary>
        [DisplayName("Oc_p01_o00")]
        public override string Oc_p01_o00 { get; set; }

        [DisplayName("Oc_p01_o01")]
        public override string Oc_p01_o01 { get; set; }

        [DisplayName("Oc_p02_o01")]
        public override string Oc_p02_o01 { get; set; }

        [DisplayName("Oc_p02_o02")]
        public override string Oc_p02_o02 { get; set; }

        [DisplayName("Oc_p02_o03")]
        public override string Oc_p02_o03 { get; set; }

        [DisplayName("Oc_p04_o01")]
        public override string Oc_p04_o01 { get; set; }

        /// <summary>
        /// Vmin and Vmax are stored exactly as given, and no check here keeps Vmin at or below
        /// Vmax.
        /// </summary>
        [DisplayName("Vmin")]
        public override double Vmin { get; set; }

        [DisplayName("Vmax")]
        public override double Vmax { get; set; }

        [DisplayName("Silencer_category")]
        public override string Silencer_category { get; set; }

        /// <summary>
        /// Both Guid columns are non-nullable, so an unset value reads as Guid.Empty rather than
        /// null.
        /// </summary>
        [DisplayName("Silencer_group_id")]
        public override Guid Silencer_group_id { get; set; }

        [DisplayName("Silencer_id")]
        public override Guid Silencer_id { get; set; }

        [DisplayName("Silencer_serie_id")]
        public override int Silencer_serie_id { get; set; }

    }
}
