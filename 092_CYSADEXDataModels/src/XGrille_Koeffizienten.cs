/*
 * Maps the XGrille_Koeffizienten table to an entity keyed by the integer XGrilleID, holding a
 * Koeffizient, a Material string and separate double values for Zuluft and Abluft; every member
 * overrides XGrille_KoeffizientenLegacy and gains only a display label.
 */
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.ComponentModel.DataAnnotations.Schema;

namespace CYSADEX.Data.Models
{
    [Table("XGrille_Koeffizienten")]
    public class XGrille_Koeffizienten : XGrille_KoeffizientenLegacy
    {

        [Key, DisplayName("XGrilleID")]
        public override int XGrilleID { get; set; }

        [DisplayName("Koeffizient")]
        public override int Koeffizient { get; set; }
        [DisplayName("Material")]
        public override string Material { get; set; }
        [DisplayName("Zuluft")]
        public override double Zuluft { get; set; }
        [DisplayName("Abluft")]
        public override double Abluft { get; set; }

    }
}
