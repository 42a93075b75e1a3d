/*
 * Maps each row of the ProductWizardSelectionCriteria table onto an entity. Its overriding
 * properties add key, generation and display-label attributes. ProductSubsegment, Part, Option and
 * OmitSignature are stored as free strings, and SearchOrder is stored as an int.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

using CYSADEX.Data;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.Models
{
    /// <summary>Represents the table [ProductWizardSelectionCriteria].</summary>
    [Table("ProductWizardSelectionCriteria")]
    public class ProductWizardSelectionCriteria : ProductWizardSelectionCriteriaLegacy
    {
        /// <summary>
        /// Identity key assigned by the database on insert.
        /// </summary>
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("Id")]
        public override int Id { get; set; }

        [DisplayName("ProductSubsegment")]
        public override string ProductSubsegment { get; set; }

        [DisplayName("Part")]
        public override string Part { get; set; }

        [DisplayName("Option")]
        public override string Option { get; set; }

        /// <summary>
        /// A string column, not a flag. Any text can be stored here.
        /// </summary>
        [DisplayName("OmitSignature")]
        public override string OmitSignature { get; set; }

        [DisplayName("SearchOrder")]
        public override int SearchOrder { get; set; }

    }
}
