/*
 * Maps each row of the ProductWizardSearchResultingListStructure table onto an entity. Its
 * overriding properties carry annotation attributes for the key, value generation and display
 * labels. Reads and writes go straight through the auto-properties with no checks.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

using CYSADEX.Data;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.Models
{
    /// <summary>Represents the table [ProductWizardSearchResultingListStructure].</summary>
    [Table("ProductWizardSearchResultingListStructure")]
    public class ProductWizardSearchResultingListStructure : ProductWizardSearchResultingListStructureLegacy
    {
        /// <summary>
        /// Database-generated identity key, filled in when the row is inserted.
        /// </summary>
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("Id")]
        public override int Id { get; set; }

        [DisplayName("List_Type")]
        public override string List_Type { get; set; }

        [DisplayName("Column_Name")]
        public override string Column_Name { get; set; }

        [DisplayName("Column_Alias")]
        public override string Column_Alias { get; set; }

        /// <summary>
        /// Stored as given. Nothing here keeps it positive or within a limit.
        /// </summary>
        [DisplayName("Column_Width")]
        public override int Column_Width { get; set; }

        [DisplayName("SearchOrder")]
        public override int SearchOrder { get; set; }

    }
}
