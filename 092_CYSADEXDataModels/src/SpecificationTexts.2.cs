/*
 * Maps the SpecificationTexts table onto its legacy model: an identity ID, a Valid flag, Language
 * and Serie keys, a text body and a change timestamp.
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
        public override int ID { get; set; }

        [DisplayName("Valid")]
        public override bool Valid { get; set; }

        [DisplayName("Language")]
        public override string Language { get; set; }

        [DisplayName("Serie")]
        public override string Serie { get; set; }

        /// <summary>
        /// Held as a plain string; nothing here parses or validates the XML.
        /// </summary>
        [DisplayName("XMLText")]
        public override string XMLText { get; set; }

        /// <summary>
        /// Non-nullable, so an unset value on a new object is DateTime.MinValue.
        /// </summary>
        [DisplayName("DateChanged")]
        public override DateTime DateChanged { get; set; }
    }
}
