/*
 * Maps each row of the Separator table onto an entity with an identity key and one text column.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

using CYSADEX.Data;
using CYSADEX.Data.Models;

namespace CYSADEX.Data.Models
{
    /// <summary>Represents the table [Separator].</summary>
    [Table("Separator")]
    public class Separator : SeparatorLegacy
    {
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("SeparatorID")]
        public override int SeparatorID { get; set; }

        /// <summary>
        /// A member cannot share its enclosing type's name, so the Separator column is exposed as
        /// SeparatorText.
        /// </summary>
        [DisplayName("SeparatorText")]
        [Column("Separator")]
        public override string SeparatorText { get; set; }

    }
}
