/*
 * Entity for table TechnicalDataMapping, a database-generated MappingID with Mapping text and a
 * required OrderCodeID that goes with an OrderCode navigation.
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
        public override Int32 MappingID { get; set; }

        [DisplayName("Mapping")]
        public override String Mapping { get; set; }

        /// <summary>
        /// With the error flag set to true, any code that reads or writes Comment fails to compile.
        /// </summary>
        [DisplayName("Comment")]
        [Obsolete("DATAOBJECTCREATOR: This is obsolete.", true)]
        public override String Comment { get; set; }

        [DisplayName("OrderCodeID")]
        public override Int32 OrderCodeID { get; set; }

        /// <summary>
        /// Reference-typed entity property, which Entity Framework treats as a navigation rather
        /// than a column.
        /// </summary>
        public OrderCode OrderCode { get; set; }
    }

}
