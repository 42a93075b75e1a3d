/*
 * Entity for table Serie holding text, alias, comment, product type and plug-in name, an OnlyWeb
 * flag, and an optional link to a ProductDefinition through a nullable Guid.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Serie")]
    public class Serie : SerieLegacy
    {
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("SerieID")]
        public override Int32 SerieID { get; set; }
        /// <summary>
        /// The column is named Serie, which cannot also be a member name inside class Serie, so
        /// Column maps it to SerieText.
        /// </summary>
        [DisplayName("SerieText")]
        [Column("Serie")]
        public override String SerieText { get; set; }
        [DisplayName("SerieAlias")]
        public override String SerieAlias { get; set; }
        [DisplayName("Comment")]
        public override String Comment { get; set; }
        [DisplayName("ProductType")]
        public override String ProductType { get; set; }

        [DisplayName("PlugInName")]
        public override String PlugInName { get; set; }

        /// <summary>
        /// Guid? lets a row exist with no product definition.
        /// </summary>
        [DisplayName("ProductDefinitionId")]
        public override Guid? ProductDefinitionId { get; set; }

        public ProductDefinition ProductDefinition { get; set; }

        /// <summary>
        /// Unlike its neighbours, PimWebId carries no DisplayName attribute.
        /// </summary>
        public override string PimWebId { get; set; }

        [DisplayName("OnlyWeb")]
        public override Boolean OnlyWeb { get; set; }
    }
}
