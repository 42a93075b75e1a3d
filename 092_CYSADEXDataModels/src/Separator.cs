/*
 * Entity for table Separator, a database-generated SeparatorID with one text value.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Separator")]
    public class Separator : SeparatorLegacy
    {
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("SeparatorID")]
        public override Int32 SeparatorID { get; set; }
        /// <summary>
        /// C# does not allow a member named like its enclosing class, so the Separator column is
        /// exposed as SeparatorText.
        /// </summary>
        [DisplayName("SeparatorText")]
        [Column("Separator")]
        public override String SeparatorText { get; set; }
    }
}
