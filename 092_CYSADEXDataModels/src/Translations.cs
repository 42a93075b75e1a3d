/*
 * Maps the Translations table as text triples of UI_ID, Language and Text, with no key property
 * marked.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Translations")]
    public class Translations : TranslationsLegacy
    {
        [DisplayName("UI_ID")]
        public override string UI_ID { get; set; }

        [DisplayName("Language")]
        public override string Language { get; set; }

        [DisplayName("Text")]
        public override string Text { get; set; }
    }
}
