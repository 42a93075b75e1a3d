/*
 * Maps one row of the Filter_MF table onto the inherited base type, overriding its decimal
 * dimension and Gewicht columns only to attach display names; nothing is derived.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("Filter_MF")]
    public class Filter_MF : Filter_MFLegacy
    {
        [DisplayName("Breite")]
        public override decimal Breite { get; set; }

        [DisplayName("Hoehe")]
        public override decimal Hoehe { get; set; }

        [DisplayName("Tiefe")]
        public override decimal Tiefe { get; set; }

        [DisplayName("Gewicht")]
        public override decimal Gewicht { get; set; }
    }
}
