/*
 * Maps the TechnicalDataMapping table onto its legacy model: an identity MappingID, the Mapping
 * text and a required link to an OrderCode through OrderCodeID.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("TechnicalDataMapping")]
    public class TechnicalDataMapping : TechnicalDataMappingLegacy
    {
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("MappingID")]
        public override int MappingID { get; set; }

        [DisplayName("Mapping")]
        public override string Mapping { get; set; }

        /// <summary>
        /// Obsolete with error set to true, so any code that references Comment on this type fails
        /// to compile.
        /// </summary>
        [DisplayName("Comment")]
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        public override string Comment { get; set; }

        [DisplayName("OrderCodeID")]
        public override int OrderCodeID { get; set; }
        /// <summary>
        /// OrderCodeID is a non-nullable int, so every mapping points to an order code.
        /// </summary>
        public OrderCode OrderCode { get; set; }
    }
}
