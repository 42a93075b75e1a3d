/*
 * Maps WG_TechnischeDaten rows that hold a Variante string plus integer Hoehe, Breite and Gewicht.
 * It shares the Variante name with the WG_Berechnung key, but no navigation property links the two
 * here.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("WG_TechnischeDaten")]
    public class WG_TechnischeDaten : WG_TechnischeDatenLegacy
    {
        [DisplayName("Variante")]
        public override string Variante { get; set; }

        [DisplayName("Hoehe")]
        public override int Hoehe { get; set; }

        [DisplayName("Breite")]
        public override int Breite { get; set; }

        [DisplayName("Gewicht")]
        public override int Gewicht { get; set; }
    }
}
