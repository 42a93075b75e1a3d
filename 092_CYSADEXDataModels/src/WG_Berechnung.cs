/*
 * Maps rows of the WG_Berechnung table, keyed by the string Variante. Each row carries five
 * non-nullable doubles, a, b, K1, K2 and X, which override members of WG_BerechnungLegacy.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("WG_Berechnung")]
    public class WG_Berechnung : WG_BerechnungLegacy
    {
        [Key]
        [DisplayName("Variante")]
        public override string Variante { get; set; }

        [DisplayName("a")]
        public override double a { get; set; }

        [DisplayName("b")]
        public override double b { get; set; }

        [DisplayName("K1")]
        public override double K1 { get; set; }

        [DisplayName("K2")]
        public override double K2 { get; set; }

        [DisplayName("X")]
        public override double X { get; set; }
    }
}
