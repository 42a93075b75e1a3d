/*
 * Maps one row of the Filter_SCF table onto the inherited base type, overriding its decimal
 * dimension, Spanntiefe and Gewicht columns and the Variante text only to attach display names;
 * there is no derived logic.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Filter_SCF")]
    public class Filter_SCF : Filter_SCFLegacy
    {
        [DisplayName("Hoehe")]
        public override decimal Hoehe { get; set; }

        [DisplayName("Breite")]
        public override decimal Breite { get; set; }

        [DisplayName("Tiefe")]
        public override decimal Tiefe { get; set; }

        [DisplayName("Variante")]
        public override string Variante { get; set; }

        [DisplayName("Spanntiefe")]
        public override decimal Spanntiefe { get; set; }

        [DisplayName("Gewicht")]
        public override decimal Gewicht { get; set; }
    }
}
