/*
 * Entity for table SpecificationTexts, storing per Serie and Language a text held as XML together
 * with a Valid flag and a change timestamp.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("SpecificationTexts")]
    public class SpecificationTexts : SpecificationTextsLegacy
    {
        [Key]
        [DatabaseGenerated(DatabaseGeneratedOption.Identity)]
        [DisplayName("ID")]
        public override Int32 ID { get; set; }
        [DisplayName("Valid")]
        public override Boolean Valid { get; set; }
        [DisplayName("Language")]
        public override String Language { get; set; }
        [DisplayName("Serie")]
        public override String Serie { get; set; }
        /// <summary>
        /// The XML arrives as a plain string; this class does not parse or validate it.
        /// </summary>
        [DisplayName("XMLText")]
        public override String XMLText { get; set; }
        /// <summary>
        /// Non-nullable DateTime, so a new instance holds DateTime.MinValue until the property is
        /// set.
        /// </summary>
        [DisplayName("DateChanged")]
        public override DateTime DateChanged { get; set; }
    }
}
