/*
 * Maps the Serie table onto its legacy model and adds a link to a ProductDefinition. The identity
 * key SerieID, the text, alias, comment, product type and plug-in name are plain column overrides.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;
using CYSADEX.Core.Extensions;
namespace CYSADEX.Data.Models
{
    [Table("Serie")]
    public class Serie : SerieLegacy
    {
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("SerieID")]
        public override int SerieID { get; set; }

        /// <summary>
        /// C# does not allow a member to share its enclosing type's name, so the Serie column is
        /// exposed as SerieText through the Column attribute.
        /// </summary>
        [DisplayName("SerieText")]
        [Column("Serie")]
        public override string SerieText { get; set; }

        [DisplayName("SerieAlias")]
        public override string SerieAlias { get; set; }

        [DisplayName("Comment")]
        public override string Comment { get; set; }

        [DisplayName("ProductType")]
        public override string ProductType { get; set; }

        [DisplayName("PlugInName")]
        public override string PlugInName { get; set; }

        /// <summary>
        /// Nullable, so a series can exist without a product definition.
        /// </summary>
        [DisplayName("ProductDefinitionId")]
        public override Guid? ProductDefinitionId { get; set; }

        /// <summary>
        /// Navigation to the definition that ProductDefinitionId points to, paired with it by name.
        /// </summary>
        public ProductDefinition ProductDefinition { get; set; }
        public override string PimWebId { get; set; }
    }
}
