/*
 * Maps one row of the Filter_TFM table onto the inherited base type, overriding its decimal
 * columns only to attach display names. No member is derived and no code here relates the columns
 * to one another, so each value, the two TiefeFilter ones included, is read and written
 * independently.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Filter_TFM")]
    public class Filter_TFM : Filter_TFMLegacy
    {
        [DisplayName("Breite")]
        public override decimal Breite { get; set; }

        [DisplayName("Hoehe")]
        public override decimal Hoehe { get; set; }

        [DisplayName("BreiteFilter")]
        public override decimal BreiteFilter { get; set; }

        [DisplayName("HoeheFilter")]
        public override decimal HoeheFilter { get; set; }

        /// <summary>
        /// The names are used as they stand; each display name repeats its one letter.
        /// </summary>
        [DisplayName("A")]
        public override decimal A { get; set; }

        [DisplayName("B")]
        public override decimal B { get; set; }

        [DisplayName("L")]
        public override decimal L { get; set; }

        [DisplayName("M")]
        public override decimal M { get; set; }

        [DisplayName("Durchmesser")]
        public override decimal Durchmesser { get; set; }

        [DisplayName("Gewicht")]
        public override decimal Gewicht { get; set; }

        [DisplayName("TiefeFilter1")]
        public override decimal TiefeFilter1 { get; set; }

        [DisplayName("TiefeFilter2")]
        public override decimal TiefeFilter2 { get; set; }
    }
}
