/*
 * Maps each row of the ProductWizardSearchOptions table onto an entity. Every property overrides a
 * base class member and adds only data-annotation attributes for the table, the key, value
 * generation and display labels. No logic runs here, so values pass through the auto-properties
 * unchanged.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

using CYSADEX.Data;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.Models
{
    /// <summary>Represents the table [ProductWizardSearchOptions].</summary>
    [Table("ProductWizardSearchOptions")]
    public class ProductWizardSearchOptions : ProductWizardSearchOptionsLegacy
    {
        /// <summary>
        /// Primary key that the database assigns on insert, so the caller does not choose it.
        /// </summary>
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("Id")]
        public override int Id { get; set; }

        [DisplayName("ProductSubsegment")]
        public override string ProductSubsegment { get; set; }

        [DisplayName("MyKey")]
        public override string MyKey { get; set; }

        [DisplayName("OC_part")]
        public override string OC_part { get; set; }

        [DisplayName("OC_option")]
        public override string OC_option { get; set; }

        [DisplayName("Option")]
        public override string Option { get; set; }

        /// <summary>
        /// Plain int with no range check. Rows may share a value, so code that sorts by it must
        /// decide how to break ties.
        /// </summary>
        [DisplayName("SearchOrder")]
        public override int SearchOrder { get; set; }

    }
}
