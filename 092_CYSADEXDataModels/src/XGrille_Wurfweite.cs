/*
 * Maps the XGrille_Wurfweite table, pairing integer L and H values with a double WurfweiteMin and
 * WurfweiteMax; every member overrides XGrille_WurfweiteLegacy and adds only a display label that
 * repeats its name.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("XGrille_Wurfweite")]
    public class XGrille_Wurfweite : XGrille_WurfweiteLegacy
    {

        [DisplayName("L")]
        public override int L { get; set; }

        [DisplayName("H")]
        public override int H { get; set; }

        [DisplayName("WurfweiteMin")]
        public override double WurfweiteMin { get; set; }

        [DisplayName("WurfweiteMax")]
        public override double WurfweiteMax { get; set; }

    }
}
