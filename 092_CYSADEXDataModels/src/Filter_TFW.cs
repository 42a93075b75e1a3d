/*
 * Maps one row of the Filter_TFW table, overriding the inherited columns (a Frontdurchlass text
 * plus decimal dimension and Gewicht values) to attach display names; it holds no derived values
 * or logic.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Filter_TFW")]
    public class Filter_TFW : Filter_TFWLegacy
    {
        /// <summary>
        /// Frontdurchlass is the only text column; the rest are decimal.
        /// </summary>
        [DisplayName("Frontdurchlass")]
        public override string Frontdurchlass { get; set; }

        [DisplayName("Breite")]
        public override decimal Breite { get; set; }

        [DisplayName("Hoehe")]
        public override decimal Hoehe { get; set; }

        [DisplayName("Tiefe")]
        public override decimal Tiefe { get; set; }

        [DisplayName("BreiteFilter")]
        public override decimal BreiteFilter { get; set; }

        [DisplayName("HoeheFilter")]
        public override decimal HoeheFilter { get; set; }

        [DisplayName("TiefeFilter")]
        public override decimal TiefeFilter { get; set; }

        [DisplayName("Gewicht")] public override decimal Gewicht { get; set; }
    }
}
