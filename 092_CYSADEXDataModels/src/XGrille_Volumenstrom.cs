/*
 * Overrides the L, H, VMin and VMax members of XGrille_VolumenstromLegacy to attach display
 * labels, and declares no table or key of its own.
 */
using System.ComponentModel;

namespace CYSADEX.Data.Models
{
    public class XGrille_Volumenstrom : XGrille_VolumenstromLegacy
    {

        [DisplayName("L")]
        public override int L { get; set; }

        [DisplayName("H")]
        public override int H { get; set; }

        [DisplayName("VMin")]
        public override double VMin { get; set; }

        [DisplayName("VMax")]
        public override double VMax { get; set; }

    }
}
