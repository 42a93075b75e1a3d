/*
 * Maps one row of the Filter_MP table, overriding the inherited decimal columns, AnzahlPatronen
 * among them, to attach display names; the class adds no computed members and no logic.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Filter_MP")]
    public class Filter_MP : Filter_MPLegacy
    {
        [DisplayName("Breite")]
        public override decimal Breite { get; set; }

        [DisplayName("Hoehe")]
        public override decimal Hoehe { get; set; }

        [DisplayName("Tiefe")]
        public override decimal Tiefe { get; set; }

        [DisplayName("AnzahlPatronen")]
        public override decimal AnzahlPatronen { get; set; }

        [DisplayName("Gewicht")]
        public override decimal Gewicht { get; set; }
    }
}
