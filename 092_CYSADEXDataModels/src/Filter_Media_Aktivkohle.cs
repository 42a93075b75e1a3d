/*
 * Maps one row of the Filter_Media_Aktivkohle table keyed by Serie, overriding the inherited
 * columns only to attach display names; it holds no derived values or logic. The nullable members
 * can be null when a row lacks them. Druckdifferenz, Volumenstrom, Filtergewicht and the three
 * Koeffizient values are non-nullable and hold their type's default until set.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Filter_Media_Aktivkohle")]
    public class Filter_Media_Aktivkohle : Filter_Media_AktivkohleLegacy
    {
        /// <summary>
        /// Serie is the primary key, so each row needs a distinct one.
        /// </summary>
        [Key]
        [DisplayName("Serie")] public override string Serie { get; set; }

        [DisplayName("Variante")] public override string Variante { get; set; }

        [DisplayName("Abmessung")] public override string Abmessung { get; set; }

        [DisplayName("Filterklasse")] public override string Filterklasse { get; set; }

        [DisplayName("Volumenstrom")] public override double Volumenstrom { get; set; }

        [DisplayName("Druckdifferenz")] public override int Druckdifferenz { get; set; }

        [DisplayName("DruckdifferenzMitVorfilter")] public override int? DruckdifferenzMitVorfilter { get; set; }

        [DisplayName("DruckdifferenzOhneVorfilter")] public override int? DruckdifferenzOhneVorfilter { get; set; }

        [DisplayName("BetriebstemperaturMax")] public override int? BetriebstemperaturMax { get; set; }

        [DisplayName("RelativeFeuchteMax")] public override int? RelativeFeuchteMax { get; set; }

        [DisplayName("Filtergewicht")] public override decimal Filtergewicht { get; set; }

        [DisplayName("Aktivkohlegewicht")] public override decimal? Aktivkohlegewicht { get; set; }

        /// <summary>
        /// The three coefficients are stored alongside PolynomTyp; nothing in this class combines
        /// them.
        /// </summary>
        [DisplayName("Koeffizient_a")] public override double Koeffizient_a { get; set; }

        [DisplayName("Koeffizient_b")] public override double Koeffizient_b { get; set; }

        [DisplayName("Koeffizient_c")] public override double Koeffizient_c { get; set; }

        [DisplayName("PolynomTyp")] public override string PolynomTyp { get; set; }
    }
}
